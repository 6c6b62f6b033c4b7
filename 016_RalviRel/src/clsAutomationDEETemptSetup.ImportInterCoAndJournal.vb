' Checks the rows of an imported Excel sheet and copies the rows that pass into an output
' DataTable: one routine handles intercompany rows and the other handles journal rows. Each
' routine walks the first table of the dataset and looks up the row's template setup code and
' description in the setup table the caller passes in. It requires a specific data source for that
' sheet and then sends the row to the shared gf_ValidatedImportDEETemptSetupExcelCommon check.
' After that, it turns the flag cells into "Yes" or "No". Failures go to the error log through
' pclsAutomationEntReference, and the failing row is left out of the output. The Boolean result is
' False once any row fails or an exception is raised, so every row's errors are gathered in one
' pass.
Imports FMergeBusiness
Imports FMergeControl.clsUsefulFunc
Imports Microsoft.Office.Interop
Imports EXCEL = Microsoft.Office.Interop.Excel
Partial Public Class clsAutomationDEETemptSetup
    Inherits clsData

    ''' <summary>
    ''' Intercompany routine: a row must match a setup entry whose DataSource is "600". The output
    ''' row then carries that entry's source and format fields plus InterCoExcludeGrpJr as "Yes" or
    ''' "No". A dataset with no tables or no rows returns True and adds nothing, because the loop
    ''' never runs.
    ''' </summary>
    Private Function gf_ValidatedImportDEEInterCoExcel(ByRef lExcelDataset As DataSet, _
                                    ByRef tblErrorLog As DataTable, _
                                    ByRef sOriWsName As String, _
                                    ByRef strDEETemptSetupWSName As String, _
                                    ByRef dtblDEETemptSetup As DataTable, _
                                    ByRef dtblDEEInterCo As DataTable) As Boolean

        ' Result for the whole sheet: it starts True, is only ever set to False and never goes
        ' back. The per-row flag below is reset each row, so one bad row does not stop later rows
        ' from being checked and logged.
        Dim bValidated As Boolean
        Try
            Dim lDtRow As DataRow
            Dim lDtTable As DataTable, lRowCnt As Integer
            Dim lRow As Integer
            Dim bPassValidate As Boolean
            Dim strDEETemptCode As String


            bValidated = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDtTable = .Tables(0)
                    'Added on 14 Sep 2011 (To take into account that deleted all rows)
                    If lDtTable.Rows.Count > 0 Then
                        'Added on 14 Sep 2011 (To take into account that deleted all rows)

                        For lRow = 0 To lDtTable.Rows.Count - 1
                            ' Each later stage runs only while this is still True, so a row stops
                            ' at its first failing stage.
                            bPassValidate = True

                            ' Reset to empty for every row. This method only hands it to the
                            ' shared check, so whatever it holds after that call is what is
                            ' written to Fin_DataExtractExport_Tempt_Code.
                            strDEETemptCode = ""
                            Dim strDataSource As String
                            Dim strDataSourceDesc As String
                            Dim strDataFormat As String
                            Dim strDataFormatDesc As String
                            Dim strExcludeFromInterCo As String
                            ' Cleared each row so values from the previous row's setup match
                            ' cannot carry over. If the setup lookup is skipped, these stay empty
                            ' and are written as blanks.
                            strDataSource = "" : strDataSourceDesc = "" : strDataFormat = "" : strDataFormatDesc = "" : strExcludeFromInterCo = ""


                            ' When the setup table has no rows, the lookup and the data source
                            ' rule are skipped entirely. The row goes straight to the shared check
                            ' with blank source and format fields.
                            If dtblDEETemptSetup.Rows.Count > 0 Then
                                'DEnE Template Setup Code and Template Setup Description
                                Dim strDEETemptSetupCode As String = Trim(lDtTable.Rows(lRow).Item("TemptSetupCode"))
                                ' Single quotes are doubled because the values sit inside quoted
                                ' literals in a DataTable.Select filter. For example, AB'C becomes
                                ' AB''C, which matches a stored AB'C instead of ending the literal
                                ' early.
                                strDEETemptSetupCode = strDEETemptSetupCode.Replace("'", "''")
                                Dim strDEETemptSetupDesc As String = Trim(lDtTable.Rows(lRow).Item("TemptSetupDesc"))
                                strDEETemptSetupDesc = strDEETemptSetupDesc.Replace("'", "''")
                                Dim lstrFilterDEETemptSetupCodeAndDesc As String = "TemptSetupCode = '" & strDEETemptSetupCode & "' AND TemptSetupDesc = '" & strDEETemptSetupDesc & "'"

                                ' Code and description must both match the same setup row, so a
                                ' correct code with a different description counts as not found.
                                ' If several rows match, only the first is used.
                                Dim drDEETemptCode() As DataRow = dtblDEETemptSetup.Select("TemptSetupCode = '" & strDEETemptSetupCode & "' AND TemptSetupDesc = '" & strDEETemptSetupDesc & "'")

                                ' The same message is logged against both column A and column B of
                                ' this row. lRow + 1 turns the zero-based index into a one-based
                                ' number, so index 0 is reported as "1".
                                If drDEETemptCode.Length = 0 Then
                                    bValidated = False : bPassValidate = False
                                    Dim strBlankMessage As String
                                    strBlankMessage = "Please select DEnE Template Setup Code and Description within " & Chr(34) & strDEETemptSetupWSName & Chr(34) & " worksheet"
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)
                                Else
                                    ' Source and format values are taken from the matched setup
                                    ' row, not from the sheet, so the sheet only has to name the
                                    ' setup entry.
                                    strDataSource = drDEETemptCode(0).Item("DataSource")
                                    ' Any setup entry whose source is not "600" is rejected on
                                    ' this sheet and logged against columns A and B, with a
                                    ' message naming the data source this sheet needs.
                                    If strDataSource = "600" Then
                                        'Consol Interco Balance
                                        strDataSourceDesc = drDEETemptCode(0).Item("DataSourceDesc")
                                        strDataFormat = drDEETemptCode(0).Item("DataFormat")
                                        strDataFormatDesc = drDEETemptCode(0).Item("DataFormatDesc")

                                    Else
                                        'Others (Not yet allow for DEnE Review Automation)
                                        bValidated = False : bPassValidate = False
                                        Dim strBlankMessage As String
                                        strBlankMessage = "Please select DEnE Template Setup Code and Description within " & Chr(34) & strDEETemptSetupWSName & Chr(34) & " worksheet and it Data Source is Interco Balances/Transactions"
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)


                                    End If
                                End If

                            End If


                            ' Skipped when the setup lookup already failed. The shared check gets
                            ' the whole dataset and the row index rather than the row itself, plus
                            ' this routine's output table.
                            If bPassValidate = True Then
                                If gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, _
                                                              lRow, _
                                                              bPassValidate, _
                                                              strDEETemptCode, _
                                                              tblErrorLog, _
                                                              sOriWsName, _
                                                              dtblDEEInterCo, _
                                                              True) = False Then
                                    ' A False return also clears bPassValidate here, so the row is
                                    ' dropped whatever the shared check did with the flag.
                                    bValidated = False : bPassValidate = False

                                End If


                            End If

                            If bPassValidate = True Then

                                ' The flag is "Yes" when IsDBStrNull returns any non-empty text
                                ' for the cell, whatever that text is, and "No" otherwise. Only
                                ' these two words reach the output table.
                                If IsDBStrNull(lDtTable.Rows(lRow).Item("InterCoExcludeGrpJr")) <> "" Then
                                    strExcludeFromInterCo = "Yes"
                                Else
                                    strExcludeFromInterCo = "No"
                                End If
                            End If


                            If bPassValidate = True Then
                                ' Only rows that passed every stage get here. Code and description
                                ' are re-read and trimmed from the sheet rather than taken from
                                ' the quote-doubled filter copies, so the output holds them as
                                ' typed.
                                lDtRow = dtblDEEInterCo.NewRow()
                                lDtRow.Item("Fin_DataExtractExport_Tempt_Code") = strDEETemptCode
                                lDtRow.Item("TemptSetupCode") = Trim(lDtTable.Rows(lRow).Item("TemptSetupCode"))
                                lDtRow.Item("TemptSetupDesc") = Trim(lDtTable.Rows(lRow).Item("TemptSetupDesc"))
                                lDtRow.Item("DataSource") = strDataSource
                                lDtRow.Item("DataSourceDesc") = strDataSourceDesc
                                lDtRow.Item("DataFormat") = strDataFormat
                                lDtRow.Item("DataFormatDesc") = strDataFormatDesc
                                lDtRow.Item("InterCoExcludeGrpJr") = strExcludeFromInterCo

                                ' Passing rows are appended in sheet order.
                                dtblDEEInterCo.Rows.Add(lDtRow)
                            End If



                        Next
                    End If
                End If

            End With
        Catch ex As Exception
            ' Any exception ends the loop at once, for example a DBNull cell converted to String
            ' by Trim or by an assignment from the setup row. Rows already added stay in the
            ' output table, later rows are not checked, and the method returns False.
            gclsError.gf_ErrorHandler(ex, False)
            bValidated = False
        End Try


        ' Single exit point: True only when every row passed and no exception occurred.
        Return bValidated

    End Function


    ''' <summary>
    ''' Journal routine with the same flow as the intercompany one, with three differences. The
    ''' setup match must have DataSource "130", two flag cells are converted instead of one, and any
    ''' row whose matched setup has DataFormat "1420" is rejected.
    ''' </summary>
    Private Function gf_ValidatedImportDEEJrExcel(ByRef lExcelDataset As DataSet, _
                               ByRef tblErrorLog As DataTable, _
                               ByRef sOriWsName As String, _
                               ByRef strDEETemptSetupWSName As String, _
                               ByRef dtblDEETemptSetup As DataTable, _
                               ByRef dtblDEEJr As DataTable) As Boolean

        ' Whole-sheet result: starts True, is only ever turned False, and is separate from the
        ' per-row flag.
        Dim bValidated As Boolean
        Try
            Dim lDtRow As DataRow
            Dim lDtTable As DataTable, lRowCnt As Integer
            Dim lRow As Integer
            Dim bPassValidate As Boolean
            Dim strDEETemptCode As String
            bValidated = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDtTable = .Tables(0)
                    'Added on 14 Sep 2011 (To take into account that deleted all rows)
                    If lDtTable.Rows.Count > 0 Then
                        'Added on 14 Sep 2011 (To take into account that deleted all rows)

                        For lRow = 0 To lDtTable.Rows.Count - 1
                            ' Reset per row so each row is checked on its own and its failure does
                            ' not hide the next row's errors.
                            bPassValidate = True
                            ' As in the intercompany routine, this gets its value only through the
                            ' shared check call and is written to
                            ' Fin_DataExtractExport_Tempt_Code.
                            strDEETemptCode = ""
                            Dim strDataSource As String
                            Dim strDataSourceDesc As String
                            Dim strDataFormat As String
                            Dim strDataFormatDesc As String
                            Dim strExcludeAutoReversal As String
                            Dim strChgPLToRE As String
                            ' All six values are cleared each row, so an empty setup table leaves
                            ' them blank, and the format rule below cannot fire on a stale format.
                            strDataSource = "" : strDataSourceDesc = "" : strDataFormat = "" : strDataFormatDesc = "" : strExcludeAutoReversal = "" : strChgPLToRE = ""


                            ' An empty setup table skips the lookup, so the row goes on to the
                            ' shared check with blank source and format.
                            If dtblDEETemptSetup.Rows.Count > 0 Then
                                'DEnE Template Setup Code and Template Setup Description
                                Dim strDEETemptSetupCode As String = Trim(lDtTable.Rows(lRow).Item("TemptSetupCode"))
                                ' Quotes are doubled for the Select filter literal, the same way
                                ' as in the intercompany routine.
                                strDEETemptSetupCode = strDEETemptSetupCode.Replace("'", "''")
                                Dim strDEETemptSetupDesc As String = Trim(lDtTable.Rows(lRow).Item("TemptSetupDesc"))
                                strDEETemptSetupDesc = strDEETemptSetupDesc.Replace("'", "''")
                                Dim lstrFilterDEETemptSetupCodeAndDesc As String = "TemptSetupCode = '" & strDEETemptSetupCode & "' AND TemptSetupDesc = '" & strDEETemptSetupDesc & "'"

                                ' Both code and description must match, and only the first
                                ' matching setup row is used.
                                Dim drDEETemptCode() As DataRow = dtblDEETemptSetup.Select("TemptSetupCode = '" & strDEETemptSetupCode & "' AND TemptSetupDesc = '" & strDEETemptSetupDesc & "'")

                                ' Logged against columns A and B, using the one-based row number
                                ' lRow + 1.
                                If drDEETemptCode.Length = 0 Then
                                    bValidated = False : bPassValidate = False
                                    Dim strBlankMessage As String
                                    strBlankMessage = "Please select DEnE Template Setup Code and Description within " & Chr(34) & strDEETemptSetupWSName & Chr(34) & " worksheet"
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)
                                Else
                                    strDataSource = drDEETemptCode(0).Item("DataSource")
                                    ' Any setup entry whose source is not "130" is rejected here,
                                    ' even if it would pass on the intercompany sheet.
                                    If strDataSource = "130" Then
                                        'Consol Journals
                                        strDataSourceDesc = drDEETemptCode(0).Item("DataSourceDesc")
                                        strDataFormat = drDEETemptCode(0).Item("DataFormat")
                                        strDataFormatDesc = drDEETemptCode(0).Item("DataFormatDesc")

                                    Else
                                        'Others
                                        bValidated = False : bPassValidate = False
                                        Dim strBlankMessage As String
                                        strBlankMessage = "Please select DEnE Template Setup Code and Description within " & Chr(34) & strDEETemptSetupWSName & Chr(34) & " worksheet and it Data Source is Consol Journal"
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (lRow + 1).ToString, sOriWsName, 16, strBlankMessage)


                                    End If
                                End If

                            End If


                            If bPassValidate = True Then
                                ' Same shared check as the intercompany routine, but it is given
                                ' dtblDEEJr as the output table.
                                If gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, _
                                                              lRow, _
                                                              bPassValidate, _
                                                              strDEETemptCode, _
                                                              tblErrorLog, _
                                                              sOriWsName, _
                                                              dtblDEEJr, _
                                                              True) = False Then
                                    bValidated = False : bPassValidate = False

                                End If


                            End If
                            If bPassValidate = True Then

                                ' Each flag is worked out separately in the same way: any
                                ' non-empty IsDBStrNull result gives "Yes".
                                If IsDBStrNull(lDtTable.Rows(lRow).Item("JrExcludeAutoReversal")) <> "" Then
                                    strExcludeAutoReversal = "Yes"
                                Else
                                    strExcludeAutoReversal = "No"
                                End If
                            End If
                            If bPassValidate = True Then

                                ' Second flag, same rule: a non-empty cell gives "Yes" and an
                                ' empty one gives "No".
                                If IsDBStrNull(lDtTable.Rows(lRow).Item("JrChangePLDivtoRE")) <> "" Then
                                    strChgPLToRE = "Yes"
                                Else
                                    strChgPLToRE = "No"
                                End If
                            End If
                            'Added on 23 Mar 2015
                            'Normal template can not allow to define "Exclude Journal from Auto Reversal: Yes" and "Change Profit & Loss to Retained Earnings: Yes"
                            If bPassValidate = True Then

                                ' Tests only strDataFormat from the matched setup row and runs
                                ' after the flags are set. It is logged against column A only,
                                ' unlike the lookup errors, which mark A and B. With an empty
                                ' setup table, strDataFormat is "" and this rule never fires.
                                If strDataFormat = "1420" Then
                                    bValidated = False : bPassValidate = False
                                    Dim strInvalidMessage As String
                                    strInvalidMessage = "You are not allowed to define any record for this DEnE Template Setup Code and Description. This DEnE Template Setup Code and Description within " & Chr(34) & strDEETemptSetupWSName & Chr(34) & " worksheet it data format is " & Chr(34) & strDataFormatDesc & Chr(34) & ". Kindly remove this rows on this worksheet"

                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (lRow + 1).ToString, sOriWsName, 16, strInvalidMessage)

                                End If
                            End If

                            If bPassValidate = True Then
                                ' Reached only by rows that passed the lookup, the shared check
                                ' and the format rule. Code and description are re-read unescaped
                                ' from the sheet.
                                lDtRow = dtblDEEJr.NewRow()
                                lDtRow.Item("Fin_DataExtractExport_Tempt_Code") = strDEETemptCode
                                lDtRow.Item("TemptSetupCode") = Trim(lDtTable.Rows(lRow).Item("TemptSetupCode"))
                                lDtRow.Item("TemptSetupDesc") = Trim(lDtTable.Rows(lRow).Item("TemptSetupDesc"))
                                lDtRow.Item("DataSource") = strDataSource
                                lDtRow.Item("DataSourceDesc") = strDataSourceDesc
                                lDtRow.Item("DataFormat") = strDataFormat
                                lDtRow.Item("DataFormatDesc") = strDataFormatDesc
                                lDtRow.Item("JrChangePLDivtoRE") = strChgPLToRE
                                lDtRow.Item("JrExcludeAutoReversal") = strExcludeAutoReversal


                                ' Appended in sheet order after all checks for this row.
                                dtblDEEJr.Rows.Add(lDtRow)
                            End If

                        Next
                    End If
                End If

            End With
        Catch ex As Exception
            ' Any exception stops further rows. Rows already added remain in dtblDEEJr, and the
            ' result is False.
            gclsError.gf_ErrorHandler(ex, False)
            bValidated = False
        End Try


        ' True only when every row passed and nothing threw.
        Return bValidated

    End Function


End Class
