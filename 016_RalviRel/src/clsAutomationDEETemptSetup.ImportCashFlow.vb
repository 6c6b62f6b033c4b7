' Validates rows of an imported spreadsheet and turns each valid one into a row of the cash-flow
' template table that the caller passes in. For each row it first finds the matching template
' setup in dtblDEETemptSetup and requires its data source to be "500". It then runs the shared
' template checks, the Cash Flow Method check and the nine primary intercompany checks, which
' depend on the setup's data format. Failures are written to tblErrorLog through
' pclsAutomationEntReference, and the loop goes on to the next row. Only rows that pass every
' check are added to dtblDEECF.
Imports FMergeControl
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when every spreadsheet row passes. A failing row sets the result to False,
    ''' but the loop keeps going, so each bad row is logged and the good rows are still added to
    ''' dtblDEECF. The caller gets a partly filled table together with a False result.
    ''' </summary>
    Private Function gf_ValidatedImportDEECFExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, _
                                       ByRef strDEETemptSetupWSName As String, _
                                       ByRef dtblDEETemptSetup As DataTable, ByRef dtblDEECF As DataTable) As Boolean
        ' Any exception, such as a missing column in the sheet, jumps to the Catch. The rows after
        ' the failing one are then never checked or added.
        Try
            ' Zero-based index into the sheet's first table. It is reported to the error log as
            ' lRowCount + 1, so index 0 is logged as row 1.
            Dim lRowCount As Integer
            ' Per-row pass flag, separate from the function result. Once it turns False, every
            ' later check for that row is skipped, so a row only reports errors from its first
            ' failing check.
            Dim bValidatedResult As Boolean

            Dim strDEETemptSetupCodeSel As String
            Dim strDEETemptSetupDescSel As String

            Dim sDataSource As String
            Dim sDataSourceDesc As String
            Dim sDataFormat As String
            Dim sDataFormatDesc As String
            Dim sTempCode As String
            Dim strCFMethod As String

            'Details Field
            Dim strPrimaryIntercoCF1 As String
            Dim strPrimaryIntercoCF2 As String
            Dim strPrimaryIntercoCF3 As String
            Dim strPrimaryIntercoCF4 As String
            Dim strPrimaryIntercoCF5 As String
            Dim strPrimaryIntercoCF6 As String
            Dim strPrimaryIntercoCF7 As String
            Dim strPrimaryIntercoCF8 As String
            Dim strPrimaryIntercoCF9 As String

            Dim drDEETemptSetup() As DataRow
            Dim sDEETemptSetupSelect As String

            Dim strErrMsg As String
            Dim newDEECFMaster As DataRow

            'default the validation flag to true
            gf_ValidatedImportDEECFExcel = True

            ' Only the dataset's first table is read. An empty dataset or a table with no rows
            ' leaves the result True and adds nothing.
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lRowCount = 0 To .Rows.Count - 1
                                'default the validation flag to true
                                bValidatedResult = True

                                ' Reset every captured value for each row, so a row that skips a
                                ' branch never inherits the data source, format or flags of the
                                ' row before it.
                                sDataSource = ""
                                sDataSourceDesc = ""
                                sDataFormat = ""
                                sDataFormatDesc = ""
                                sTempCode = ""
                                strCFMethod = ""
                                strPrimaryIntercoCF1 = ""
                                strPrimaryIntercoCF2 = ""
                                strPrimaryIntercoCF3 = ""
                                strPrimaryIntercoCF4 = ""
                                strPrimaryIntercoCF5 = ""
                                strPrimaryIntercoCF6 = ""
                                strPrimaryIntercoCF7 = ""
                                strPrimaryIntercoCF8 = ""
                                strPrimaryIntercoCF9 = ""

                                ' When the setup table is empty, the lookup is skipped entirely.
                                ' sDataFormat then stays empty, so the later checks take their
                                ' "other format" branches and the output row gets an empty data
                                ' source.
                                If dtblDEETemptSetup.Rows.Count > 0 Then
                                    strDEETemptSetupCodeSel = Trim(.Rows(lRowCount)("TemptSetupCode"))
                                    ' Single quotes are doubled so the values can sit inside
                                    ' quoted literals in the DataTable.Select filter. For example,
                                    ' Bob's becomes Bob''s, which the filter reads back as Bob's.
                                    strDEETemptSetupCodeSel = strDEETemptSetupCodeSel.Replace("'", "''")
                                    strDEETemptSetupDescSel = Trim(.Rows(lRowCount)("TemptSetupDesc"))
                                    strDEETemptSetupDescSel = strDEETemptSetupDescSel.Replace("'", "''")

                                    sDEETemptSetupSelect = "TemptSetupCode = '" & strDEETemptSetupCodeSel & "' AND TemptSetupDesc = " & _
                                            "'" & strDEETemptSetupDescSel & "'"
                                    ' Both code and description must match the same setup row; a
                                    ' matching code with a different description still finds
                                    ' nothing.
                                    drDEETemptSetup = dtblDEETemptSetup.Select("TemptSetupCode = '" & strDEETemptSetupCodeSel & "' AND TemptSetupDesc = " & _
                                        "'" & strDEETemptSetupDescSel & "'")

                                    ' No matching setup: the same message is logged twice, once
                                    ' with letter "A" and once with "B", both with code 16,
                                    ' against the one row.
                                    If drDEETemptSetup.Length = 0 Then
                                        'return error
                                        gf_ValidatedImportDEECFExcel = False
                                        bValidatedResult = False
                                        strErrMsg = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet"
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", lRowCount + 1, _
                                                    sOriWsName, 16, strErrMsg)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", lRowCount + 1, _
                                                    sOriWsName, 16, strErrMsg)
                                    Else
                                        ' Only the first match is used if several setup rows share
                                        ' the same code and description.
                                        sDataSource = drDEETemptSetup(0).Item("DataSource")

                                        ' The data source must be exactly the string "500". Any
                                        ' other value rejects the row with the "A" and "B"
                                        ' entries, and format details are not read.
                                        If sDataSource = "500" Then
                                            sDataSourceDesc = drDEETemptSetup(0).Item("DataSourceDesc")
                                            sDataFormat = drDEETemptSetup(0).Item("DataFormat")
                                            sDataFormatDesc = drDEETemptSetup(0).Item("DataFormatDesc")
                                        Else
                                            'return error
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                            strErrMsg = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet and it Data Source is Cash Flow"
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", lRowCount + 1, _
                                                        sOriWsName, 16, strErrMsg)
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", lRowCount + 1, _
                                                        sOriWsName, 16, strErrMsg)
                                        End If

                                    End If
                                End If

                                If bValidatedResult Then
                                    ' Shared template checks run only after the setup lookup
                                    ' passes. sTempCode is handed to them and later stored as the
                                    ' template code column, and any failure there only flips the
                                    ' flags here.
                                    If gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, lRowCount, bValidatedResult, sTempCode,
                                                                tblErrorLog, sOriWsName, dtblDEECF, True) = False Then
                                        gf_ValidatedImportDEECFExcel = False
                                        bValidatedResult = False
                                    End If
                                End If

                                If bValidatedResult Then
                                    ' Four format codes (5200, 5500, 5620, 5630) make Cash Flow
                                    ' Method required and make the intercompany columns become
                                    ' Yes/No flags. Every other format, including an empty one,
                                    ' forbids those columns.
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then
                                        ' An empty or whitespace-only cell is reported under
                                        ' letter "C" with code 0 and the text "Cash Flow Method".
                                        If Trim(IsDBStrNull(.Rows(lRowCount)("CFMethod"))).Length = 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", lRowCount + 1, sOriWsName, 0, _
                                                    "Cash Flow Method")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        Else
                                            ' Mode 0 checks the cell text and delivers the
                                            ' accepted method into strCFMethod, which is later
                                            ' stored in the output row.
                                            If Not gf_ValidatedCFMethod(0, Trim(.Rows(lRowCount)("CFMethod")), strCFMethod) Then
                                                Dim strErrorMessage As String = ""
                                                ' When the first call rejects the value, a second
                                                ' call in mode 1 fills strErrorMessage. The row is
                                                ' rejected, with that text under "C" and code 16,
                                                ' only when this second call also returns something
                                                ' other than True.
                                                If Not gf_ValidatedCFMethod(1, "", strErrorMessage) = True Then
                                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", lRowCount + 1, sOriWsName, _
                                                                    16, strErrorMessage)
                                                    gf_ValidatedImportDEECFExcel = False
                                                    bValidatedResult = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' For the other formats any text in Cash Flow Method is an
                                        ' error ("C", code 30). strCFMethod stays empty, so the
                                        ' output row stores an empty method.
                                        If Trim(IsDBStrNull(.Rows(lRowCount)("CFMethod"))).Length <> 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If

                                'Primary IC Account 1-9
                                ' Condition for Primary IC
                                If bValidatedResult Then
                                    ' Column PrimaryIntercoCF1 maps to letter "D". The eight
                                    ' blocks below repeat this pattern for columns 2 to 9 with
                                    ' letters "E" through "L", each gated by the row flag.
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        ' Any non-empty text counts as set: "x" or "No" typed in
                                        ' the cell both give "Yes", and only an empty cell gives
                                        ' "No".
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF1")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF1 = "Yes"
                                        Else
                                            strPrimaryIntercoCF1 = "No"
                                        End If


                                    Else
                                        ' For formats outside the four, a filled cell is rejected
                                        ' with letter "D" and code 30. An empty cell leaves the
                                        ' flag as an empty string rather than "No".
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF1")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If

                                ' Same rule as column 1, for PrimaryIntercoCF2 and letter "E".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF2")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF2 = "Yes"
                                        Else
                                            strPrimaryIntercoCF2 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF2")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF3, letter "F".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF3")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF3 = "Yes"
                                        Else
                                            strPrimaryIntercoCF3 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF3")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF4, letter "G".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF4")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF4 = "Yes"
                                        Else
                                            strPrimaryIntercoCF4 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF4")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF5, letter "H".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF5")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF5 = "Yes"
                                        Else
                                            strPrimaryIntercoCF5 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF5")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF6, letter "I".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF6")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF6 = "Yes"
                                        Else
                                            strPrimaryIntercoCF6 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF6")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF7, letter "J".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF7")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF7 = "Yes"
                                        Else
                                            strPrimaryIntercoCF7 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF7")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF8, letter "K".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF8")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF8 = "Yes"
                                        Else
                                            strPrimaryIntercoCF8 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF8")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Same rule for PrimaryIntercoCF9, letter "L".
                                If bValidatedResult Then
                                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then


                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF9")) = "" Then
                                            'Primary IC Account
                                            strPrimaryIntercoCF9 = "Yes"
                                        Else
                                            strPrimaryIntercoCF9 = "No"
                                        End If


                                    Else
                                        If Not IsDBStrNull(.Rows(lRowCount)("PrimaryIntercoCF9")) = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", lRowCount + 1, sOriWsName, 30, "")
                                            gf_ValidatedImportDEECFExcel = False
                                            bValidatedResult = False
                                        End If
                                    End If
                                End If


                                ' Reached only when every earlier check for this row passed.
                                ' dtblDEECF must already define all the columns assigned below, or
                                ' the assignment throws and the Catch ends the import.
                                If bValidatedResult Then
                                    newDEECFMaster = dtblDEECF.NewRow

                                    newDEECFMaster("Fin_DataExtractExport_Tempt_Code") = sTempCode
                                    ' Code and description are stored trimmed but without the
                                    ' doubled quotes, because the escaped copies were only needed
                                    ' for the Select filter.
                                    newDEECFMaster("TemptSetupCode") = Trim(.Rows(lRowCount)("TemptSetupCode"))
                                    newDEECFMaster("TemptSetupDesc") = Trim(.Rows(lRowCount)("TemptSetupDesc"))

                                    ' Source and format values come from the matched setup row,
                                    ' not from the spreadsheet, so the output always agrees with
                                    ' the setup table.
                                    newDEECFMaster("DataSource") = sDataSource
                                    newDEECFMaster("DataSourceDesc") = sDataSourceDesc

                                    newDEECFMaster("DataFormat") = sDataFormat
                                    newDEECFMaster("DataFormatDesc") = sDataFormatDesc

                                    newDEECFMaster("CFMethod") = strCFMethod

                                    ' With one of the four formats these are "Yes" or "No". With
                                    ' any other format they stay empty strings, because a filled
                                    ' cell would already have rejected the row.
                                    newDEECFMaster("PrimaryIntercoCF1") = strPrimaryIntercoCF1
                                    newDEECFMaster("PrimaryIntercoCF2") = strPrimaryIntercoCF2
                                    newDEECFMaster("PrimaryIntercoCF3") = strPrimaryIntercoCF3
                                    newDEECFMaster("PrimaryIntercoCF4") = strPrimaryIntercoCF4
                                    newDEECFMaster("PrimaryIntercoCF5") = strPrimaryIntercoCF5
                                    newDEECFMaster("PrimaryIntercoCF6") = strPrimaryIntercoCF6
                                    newDEECFMaster("PrimaryIntercoCF7") = strPrimaryIntercoCF7
                                    newDEECFMaster("PrimaryIntercoCF8") = strPrimaryIntercoCF8
                                    newDEECFMaster("PrimaryIntercoCF9") = strPrimaryIntercoCF9

                                    ' Rows are added to the caller's table as soon as they pass,
                                    ' so earlier valid rows stay in dtblDEECF even if a later row
                                    ' fails or throws.
                                    dtblDEECF.Rows.Add(newDEECFMaster)
                                End If

                            Next lRowCount
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The error is passed to the shared handler with False, and the function reports
            ' failure. Rows added before the exception remain in dtblDEECF.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEECFExcel = False
        End Try
    End Function

End Class
