' Validates each row of the first table of an imported template-setup spreadsheet and copies every
' row that passes into dtblDEETemptSetup. For each row a shared common check runs first, then the
' data source, data format, primary and secondary report group/entity, period count and two Yes/No
' flags are checked in that order, each step only while the row is still valid. Descriptions are
' turned into codes through gf_ValidatedDataSource, gf_ValidatedDataFormat and
' gf_ValidatedRptGrpEntity. The resolved data format code then decides which later fields are
' required, capped or must be blank. Failures go to tblErrorLog with a letter and a 1-based row
' number and make the function return False, but the remaining rows are still processed.
#Region "Imports"
Imports FMergeBusiness
Imports FMergeBusiness.clsDML
Imports FMergeBusiness.clsExtended

#End Region

Partial Public Class clsAutomationDEETemptSetup
    Inherits clsData


    ''' <summary>
    ''' Returns True only when every row passes and no exception occurs. Rows that pass are appended
    ''' to dtblDEETemptSetup even when other rows fail, so on False the caller gets a partly filled
    ''' table plus the entries in tblErrorLog. Only lExcelDataset.Tables(0) is read. dtblSource and
    ''' dtblSourceFormat are the lookup tables for the description-to-code checks, and sOriWsName is
    ''' passed through to every error entry.
    ''' </summary>
    Private Function gf_ValidatedImportDEETemptSetupExcel(ByRef lExcelDataset As DataSet,
                                            ByRef tblErrorLog As DataTable,
                                            ByRef sOriWsName As String,
                                            ByRef dtblDEETemptSetup As DataTable,
                                            ByRef dtblSource As DataTable,
                                            ByRef dtblSourceFormat As DataTable) As Boolean

        '***********************************************************************
        '** FUNCTION     : gf_ValidatedImportDEETemptSetupExcel
        '** PURPOSE      : To validate Import DEETemptSetup excel file before importing
        '***********************************************************************

        Dim lRowCnt As Integer
        ' Per-row flag. Each check after the common one runs only while it is True, so in most
        ' steps a row logs just its first failure. The negative, zero and decimal checks on
        ' NoOfYrQtrPeriod are the exception, because they do not test it.
        Dim bValid As Boolean


        ' Codes resolved from the row's descriptions. strDataFormatCode drives every
        ' format-dependent rule further down.
        Dim strSourceCode As String
        Dim strDataFormatCode As String


        ' Resolved entity codes compared against each other at the primary/secondary check. The
        ' secondary stays empty when the data format does not use it.
        Dim strPrimaryRptGrpEntity As String
        Dim strSecondaryRptGrpEntity As String
        ' Filled by the common validation call and written to Fin_DataExtractExport_Tempt_Code in
        ' the new row.
        Dim strTemptSetupCode As String
        ' End up as "Yes" or "No" for formats that use the flag, and stay empty for the rest.
        Dim strCurrentYrDataOnly As String
        Dim strLatestOnTheLeft As String
        ' Receives the message text from the second, mode-1 lookup call and is passed to the error
        ' log. It is cleared before each use, not at the start of the row.
        Dim strValidation As String

        ' Holds the trimmed period text split on "." so a decimal part can be detected.
        Dim strSplitValue() As String
        ' Assigned only after the period value has passed the numeric, sign, zero and decimal
        ' checks. It is then compared with the per-format maximum.
        Dim lNoOfYrQtrPeriod As Integer

        ' Row built from the resolved codes and trimmed sheet values, added only when bValid is
        ' still True after all checks.
        Dim lNewRow As DataRow

        ' Any exception ends the whole loop through the Catch below. Rows already added to
        ' dtblDEETemptSetup stay in it.
        Try
            ' Starts optimistic; each failing check below sets it to False, and nothing sets it
            ' back to True.
            gf_ValidatedImportDEETemptSetupExcel = True


            ' With a dataset that has no tables, or whose first table has no rows, no row is
            ' checked, nothing is added, and the function returns True.
            With lExcelDataset

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Rows are zero-based here. Every error is reported as lRowCnt + 1, so
                            ' the first data row is reported as row 1.
                            For lRowCnt = 0 To .Rows.Count - 1
                                bValid = True

                                ' Reset for each row so that codes and flags from the previous row
                                ' cannot leak into this row's new DataRow. This matters for fields
                                ' left untouched when a format does not use them, such as the
                                ' secondary entity or the Yes/No flags.
                                strTemptSetupCode = ""
                                strSourceCode = ""
                                strDataFormatCode = ""
                                strCurrentYrDataOnly = ""
                                strLatestOnTheLeft = ""
                                strPrimaryRptGrpEntity = ""
                                strSecondaryRptGrpEntity = ""


                                ' The shared check runs first. A False result makes the overall
                                ' result False. The steps below depend on bValid and
                                ' strTemptSetupCode as they stand after this call.
                                If gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, lRowCnt, bValid, strTemptSetupCode, tblErrorLog, sOriWsName, dtblDEETemptSetup, True) = False Then
                                    gf_ValidatedImportDEETemptSetupExcel = False
                                End If

                                'Validate datasource and it's description
                                If bValid Then
                                    ' Mode 0 looks the trimmed DataSourceDesc up in dtblSource and
                                    ' returns its code in strSourceCode. When that fails, a mode-1
                                    ' call with empty text supplies the message in strValidation.
                                    ' The error, under letter C, is recorded only when that second
                                    ' call also returns False.
                                    If gf_ValidatedDataSource(dtblSource, 0, Trim(.Rows(lRowCnt).Item("DataSourceDesc")), strSourceCode) = False Then
                                        strValidation = ""
                                        If gf_ValidatedDataSource(dtblSource, 1, "", strValidation) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.InvDBName), strValidation)
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If

                                'Validate DataFormat and it's description
                                If bValid Then
                                    ' The format lookup is given the source code resolved just
                                    ' above, so a format description is matched in the context of
                                    ' the chosen data source. The mode-0/mode-1 pattern is the
                                    ' same as for the data source, and errors are logged under
                                    ' letter D.
                                    If gf_ValidatedDataFormat(dtblSourceFormat, strSourceCode, 0, Trim(.Rows(lRowCnt).Item("DataFormatDesc")), strDataFormatCode) = False Then
                                        strValidation = ""
                                        If gf_ValidatedDataFormat(dtblSourceFormat, strSourceCode, 1, "", strValidation) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.InvDBName), strValidation)
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If


                                If bValid Then
                                    ' The primary report group/entity description is resolved
                                    ' without a lookup table argument, unlike the source and
                                    ' format checks. It uses the same two-call pattern, and errors
                                    ' are logged under letter E.
                                    If gf_ValidatedRptGrpEntity(0, Trim(.Rows(lRowCnt).Item("PrimaryRptGrpEntityDesc")), strPrimaryRptGrpEntity) = False Then
                                        strValidation = ""
                                        If gf_ValidatedRptGrpEntity(1, "", strValidation) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.InvDBName), strValidation)
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If
                                    End If


                                End If


                                If bValid Then
                                    ' These data formats need a secondary report group/entity. For
                                    ' every other format the column must be empty, and
                                    ' strSecondaryRptGrpEntity then stays "" in the stored row.
                                    If strDataFormatCode = "1160" Or strDataFormatCode = "1170" Or strDataFormatCode = "1180" Or _
                                        strDataFormatCode = "1760" Or strDataFormatCode = "1770" Or strDataFormatCode = "1780" Or _
                                        strDataFormatCode = "2160" Or strDataFormatCode = "2170" Or _
                                        strDataFormatCode = "5200" Or strDataFormatCode = "4100" Then
                                        ' A blank or whitespace-only cell counts as missing,
                                        ' because the text is trimmed before its length is
                                        ' checked.
                                        If Trim(IsDBStrNull(.Rows(lRowCnt).Item("SecondaryRptGrpEntityDesc"))).Length = 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.InvDBCode), "Secondary Rpt Grp/Entity")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        Else
                                            ' The secondary description uses the same two-call
                                            ' lookup as the primary. Failures are logged under
                                            ' letter F.
                                            If gf_ValidatedRptGrpEntity(0, Trim(.Rows(lRowCnt).Item("SecondaryRptGrpEntityDesc")), strSecondaryRptGrpEntity) = False Then
                                                strValidation = ""
                                                If gf_ValidatedRptGrpEntity(1, "", strValidation) = False Then
                                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.InvDBName), strValidation)
                                                    gf_ValidatedImportDEETemptSetupExcel = False
                                                    bValid = False
                                                End If
                                            End If

                                            'Entity cannot be the same as Report Group Code
                                            If bValid And strPrimaryRptGrpEntity = strSecondaryRptGrpEntity Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "PrimarySecondaryRptGrpEntitySame")
                                                gf_ValidatedImportDEETemptSetupExcel = False
                                                bValid = False
                                            End If
                                        End If
                                    Else
                                        ' For formats outside the list above, any non-blank
                                        ' secondary entity text is an error rather than being
                                        ' ignored.
                                        If Trim(IsDBStrNull(.Rows(lRowCnt).Item("SecondaryRptGrpEntityDesc"))).Length <> 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.FieldMustBeBlank), "")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If

                                    End If
                                End If

                                If bValid Then 'No Of Yr/Qtr/Period

                                    ' These formats need NoOfYrQtrPeriod. Each of them belongs to
                                    ' exactly one of the maximum groups below, so a valid count is
                                    ' always capped. For other formats the cell must be empty.
                                    If strDataFormatCode = "1250" Or strDataFormatCode = "1255" Or strDataFormatCode = "1259" Or strDataFormatCode = "1270" Or strDataFormatCode = "1276" _
                                                                   Or strDataFormatCode = "1278" Or strDataFormatCode = "1330" Or strDataFormatCode = "1360" Or strDataFormatCode = "1550" _
                                                                   Or strDataFormatCode = "1555" Or strDataFormatCode = "1559" _
                                                                   Or strDataFormatCode = "3100" Or strDataFormatCode = "3160" _
                                                                   Or strDataFormatCode = "3230" Or strDataFormatCode = "3250" Or strDataFormatCode = "3270" Or strDataFormatCode = "3320" _
                                                                   Or strDataFormatCode = "3350" Or strDataFormatCode = "3380" _
                                                                   Or strDataFormatCode = "2250" Or strDataFormatCode = "2255" Or strDataFormatCode = "2259" Or strDataFormatCode = "2270" Or strDataFormatCode = "2276" _
                                                                   Or strDataFormatCode = "2278" Or strDataFormatCode = "2330" Or strDataFormatCode = "2360" _
                                                                   Or strDataFormatCode = "5500" Or strDataFormatCode = "5700" Or strDataFormatCode = "5800" _
                                                                   Or strDataFormatCode = "4430" Or strDataFormatCode = "4460" Or strDataFormatCode = "4480" Or strDataFormatCode = "4525" _
                                                                   Or strDataFormatCode = "4545" Or strDataFormatCode = "4575" Or strDataFormatCode = "4620" Or strDataFormatCode = "4650" _
                                                                   Or strDataFormatCode = "4680" Or strDataFormatCode = "4715" Or strDataFormatCode = "4765" Or strDataFormatCode = "4785" _
                                                                   Or strDataFormatCode = "6120" Or strDataFormatCode = "6130" Or strDataFormatCode = "6250" Or strDataFormatCode = "6280" _
                                                                   Or strDataFormatCode = "1420" Then
                                        ' An empty cell is reported as a missing value, and a
                                        ' non-numeric one as a separate error. Only values that
                                        ' pass IsNumeric reach the range checks.
                                        If IsDBStrNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.InvDBCode), "No Of Yr/Qtr/Period")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        ElseIf Not IsNumeric(.Rows(lRowCnt).Item("NoOfYrQtrPeriod")) Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.NoOfPeriodMustBeNumberic), "")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        Else
                                            ' The negative, zero and decimal checks do not test
                                            ' bValid, so one value can log more than one error.
                                            ' For example, "-1.5" is logged both as below zero and
                                            ' as having a decimal part.
                                            If IsDBNumberNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod")) < 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.NoOfPeriodMustBeGreaterThanZero), "")
                                                gf_ValidatedImportDEETemptSetupExcel = False
                                                bValid = False
                                            End If
                                            If IsDBNumberNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod")) = 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.NoOfPeriodCannotBeZero), "")
                                                gf_ValidatedImportDEETemptSetupExcel = False
                                                bValid = False
                                            End If

                                            ' The decimal check works on the trimmed text, not on
                                            ' the number. "3" passes, while "3.0" and "2.5" both
                                            ' split into two parts and are rejected, even though
                                            ' 3.0 is a whole number.
                                            strSplitValue = Trim(IsDBStrNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod"))).Split("."c)
                                            If strSplitValue.Length > 1 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.NoOfPeriodNoDecimal), "")
                                                gf_ValidatedImportDEETemptSetupExcel = False
                                                bValid = False
                                            End If


                                            If bValid Then
                                                ' At this point the value is a positive whole
                                                ' number. CInt still throws for a value outside the
                                                ' Integer range, and the outer Catch then ends
                                                ' processing of all remaining rows.
                                                lNoOfYrQtrPeriod = CInt(IsDBNumberNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod")))

                                                ' Maximum of 60 for these formats. For example, 60
                                                ' passes, while 61 logs "MaxPeriodExced" under
                                                ' letter G.
                                                If strDataFormatCode = "1250" Or strDataFormatCode = "1259" Or strDataFormatCode = "1330" Or strDataFormatCode = "1550" Or strDataFormatCode = "1559" Or _
                                                                strDataFormatCode = "2250" Or strDataFormatCode = "2259" Or strDataFormatCode = "2330" Or strDataFormatCode = "6120" Or strDataFormatCode = "6130" Or _
                                                                strDataFormatCode = "6250" Or strDataFormatCode = "6280" Then
                                                    If lNoOfYrQtrPeriod > 60 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxPeriodExced")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' Maximum of 12, reported with the "MaxPeriodExced2"
                                                ' key.
                                                If strDataFormatCode = "3230" Or strDataFormatCode = "3250" Or strDataFormatCode = "3320" Or _
                                                       strDataFormatCode = "3350" Or strDataFormatCode = "3380" Then
                                                    If lNoOfYrQtrPeriod > 12 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxPeriodExced2")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' The same limit of 12, but format 3270 reports it
                                                ' with its own "MaxQuarterExced" key.
                                                If strDataFormatCode = "3270" Then
                                                    If lNoOfYrQtrPeriod > 12 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxQuarterExced")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If


                                                ' Maximum of 20. For example, 21 for format 1555
                                                ' logs "MaxQuarterExced2".
                                                If strDataFormatCode = "1255" Or strDataFormatCode = "1555" Or strDataFormatCode = "2255" Then
                                                    If lNoOfYrQtrPeriod > 20 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxQuarterExced2")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' Maximum of 10, reported as "MaxYearExced". Format
                                                ' 1420 is also in the required list above.
                                                If strDataFormatCode = "1270" Or strDataFormatCode = "1276" Or strDataFormatCode = "1278" Or _
                                                    strDataFormatCode = "1360" Or strDataFormatCode = "2270" Or strDataFormatCode = "2276" Or strDataFormatCode = "2278" Or _
                                                    strDataFormatCode = "2360" Or strDataFormatCode = "1420" Then
                                                    If lNoOfYrQtrPeriod > 10 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxYearExced")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' Maximum of 5. For example, 7 for format 3100 is
                                                ' over the limit and logs "MaxYearExced2".
                                                If strDataFormatCode = "3100" Or strDataFormatCode = "3160" Then
                                                    If lNoOfYrQtrPeriod > 5 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxYearExced2")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' Maximum of 24 for these three formats, reported as
                                                ' "MaxPeriodExced24".
                                                If strDataFormatCode = "5500" Or strDataFormatCode = "5700" Or strDataFormatCode = "5800" Then
                                                    If lNoOfYrQtrPeriod > 24 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxPeriodExced24")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If
                                                ' The next three blocks all use a limit of 6 and
                                                ' differ only in the message key. This one reports
                                                ' "MaxPeriodExced6".
                                                If strDataFormatCode = "4430" Or strDataFormatCode = "4480" Or strDataFormatCode = "4525" _
                                                             Or strDataFormatCode = "4575" Then
                                                    If lNoOfYrQtrPeriod > 6 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxPeriodExced6")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' The limit of 6 here is reported with
                                                ' "MaxQtrExced6".
                                                If strDataFormatCode = "4460" Or strDataFormatCode = "4545" Then
                                                    If lNoOfYrQtrPeriod > 6 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxQtrExced6")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                                ' The limit of 6 here is reported with
                                                ' "MaxYearExced6".
                                                If strDataFormatCode = "4620" Or strDataFormatCode = "4650" Or strDataFormatCode = "4680" Or _
                                                    strDataFormatCode = "4715" Or strDataFormatCode = "4765" Or strDataFormatCode = "4785" Then
                                                    If lNoOfYrQtrPeriod > 6 Then
                                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.MessageKey), "MaxYearExced6")
                                                        gf_ValidatedImportDEETemptSetupExcel = False
                                                        bValid = False
                                                    End If
                                                End If

                                            End If
                                        End If
                                    Else
                                        ' For formats that do not use a period count, any
                                        ' non-empty value is rejected. The stored row still
                                        ' receives IsDBNumberNull of the empty cell.
                                        If IsDBStrNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod")) <> "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.FieldMustBeBlank), "")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If  '' If bValid Then 'No Of Yr/Qtr/Period

                                If bValid Then

                                    ' For these formats, CurrentYrDataOnly becomes a flag based
                                    ' only on whether the cell holds text. Any non-empty content
                                    ' maps to "Yes", so even a cell reading "No" is stored as
                                    ' "Yes".
                                    If strDataFormatCode = "1250" Or strDataFormatCode = "1255" Or strDataFormatCode = "1259" Or strDataFormatCode = "1330" Or strDataFormatCode = "1550" _
                                                                      Or strDataFormatCode = "1555" Or strDataFormatCode = "1559" _
                                                                      Or strDataFormatCode = "3230" Or strDataFormatCode = "3250" _
                                                                    Or strDataFormatCode = "3270" Or strDataFormatCode = "3320" Or strDataFormatCode = "3350" Or strDataFormatCode = "3380" _
                                                                      Or strDataFormatCode = "2250" Or strDataFormatCode = "2255" Or strDataFormatCode = "2259" Or strDataFormatCode = "2330" _
                                                                      Or strDataFormatCode = "5500" Or strDataFormatCode = "5700" Or strDataFormatCode = "5800" _
                                                                      Or strDataFormatCode = "4430" Or strDataFormatCode = "4460" Or strDataFormatCode = "4480" Or strDataFormatCode = "4525" _
                                                                      Or strDataFormatCode = "4545" Or strDataFormatCode = "4575" _
                                                                      Or strDataFormatCode = "6120" Or strDataFormatCode = "6130" Or strDataFormatCode = "6250" Or strDataFormatCode = "6280" Then

                                        If IsDBStrNull(.Rows(lRowCnt).Item("CurrentYrDataOnly")) <> "" Then
                                            strCurrentYrDataOnly = "Yes"
                                        Else
                                            strCurrentYrDataOnly = "No"
                                        End If
                                    Else
                                        ' For other formats the cell must be empty, and
                                        ' strCurrentYrDataOnly stays "" in the stored row. Errors
                                        ' are logged under letter H.
                                        If IsDBStrNull(.Rows(lRowCnt).Item("CurrentYrDataOnly")) <> "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.FieldMustBeBlank), "")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If
                                    End If

                                End If

                                If bValid Then
                                    ' This list differs from the CurrentYrDataOnly list. It
                                    ' includes 1270, 1276, 1278, 1360, 3100, 3160 and the
                                    ' 227x/2360 formats, but of the 5xxx formats only 5500, and
                                    ' none of the 4xxx or 6xxx formats.
                                    If strDataFormatCode = "1250" Or strDataFormatCode = "1255" Or strDataFormatCode = "1259" Or strDataFormatCode = "1270" Or strDataFormatCode = "1276" _
                                                                  Or strDataFormatCode = "1278" Or strDataFormatCode = "1330" Or strDataFormatCode = "1360" Or strDataFormatCode = "1550" _
                                                                  Or strDataFormatCode = "1555" Or strDataFormatCode = "1559" Or strDataFormatCode = "3100" Or strDataFormatCode = "3160" _
                                                                  Or strDataFormatCode = "3230" Or strDataFormatCode = "3250" Or strDataFormatCode = "3270" Or strDataFormatCode = "3320" _
                                                                  Or strDataFormatCode = "3350" Or strDataFormatCode = "3380" _
                                                                  Or strDataFormatCode = "2250" Or strDataFormatCode = "2255" Or strDataFormatCode = "2259" Or strDataFormatCode = "2270" Or strDataFormatCode = "2276" _
                                                                  Or strDataFormatCode = "2278" Or strDataFormatCode = "2330" Or strDataFormatCode = "2360" _
                                                                  Or strDataFormatCode = "5500" Then


                                        ' The same rule applies as for CurrentYrDataOnly: any
                                        ' non-empty cell becomes "Yes" and an empty one becomes
                                        ' "No".
                                        If IsDBStrNull(.Rows(lRowCnt).Item("LatestOnTheLeft")) <> "" Then
                                            strLatestOnTheLeft = "Yes"
                                        Else
                                            strLatestOnTheLeft = "No"
                                        End If
                                    Else
                                        ' A value for a format that does not use this flag is
                                        ' rejected under letter I, and the stored flag stays "".
                                        If IsDBStrNull(.Rows(lRowCnt).Item("LatestOnTheLeft")) <> "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", CStr(lRowCnt + 1), sOriWsName, CStr(enumEntValErrorMsg.FieldMustBeBlank), "")
                                            gf_ValidatedImportDEETemptSetupExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If

                                ' Reached only when no check for this row failed. Resolved codes
                                ' are stored next to the trimmed descriptions the user typed.
                                If bValid Then

                                    ' The new row takes its schema from dtblDEETemptSetup, so
                                    ' these column names must exist in that table or the
                                    ' assignment throws into the Catch below.
                                    lNewRow = dtblDEETemptSetup.NewRow   'Assign Information into a new row
                                    lNewRow.Item("Fin_DataExtractExport_Tempt_Code") = strTemptSetupCode
                                    lNewRow.Item("TemptSetupCode") = Trim(.Rows(lRowCnt).Item("TemptSetupCode"))
                                    lNewRow.Item("TemptSetupDesc") = Trim(.Rows(lRowCnt).Item("TemptSetupDesc"))
                                    lNewRow.Item("DataSource") = strSourceCode
                                    lNewRow.Item("DataSourceDesc") = Trim(.Rows(lRowCnt).Item("DataSourceDesc"))
                                    lNewRow.Item("DataFormat") = strDataFormatCode
                                    lNewRow.Item("DataFormatDesc") = Trim(.Rows(lRowCnt).Item("DataFormatDesc"))
                                    lNewRow.Item("PrimaryRptGrpEntity") = strPrimaryRptGrpEntity
                                    lNewRow.Item("SecondaryRptGrpEntity") = strSecondaryRptGrpEntity
                                    ' The period is stored through IsDBNumberNull for every
                                    ' format, including those where the cell had to be blank.
                                    lNewRow.Item("NoOfYrQtrPeriod") = IsDBNumberNull(.Rows(lRowCnt).Item("NoOfYrQtrPeriod"))
                                    lNewRow.Item("CurrentYrDataOnly") = strCurrentYrDataOnly
                                    lNewRow.Item("LatestOnTheLeft") = strLatestOnTheLeft

                                    'To Add the row to the dataset  
                                    dtblDEETemptSetup.Rows.Add(lNewRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception is handed to the shared error handler and turns the result to False.
            ' Rows already validated stay in dtblDEETemptSetup.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEETemptSetupExcel = False
        End Try

    End Function

End Class
