' Validates the rows of an imported budget worksheet and copies each valid row into an output
' DataTable. The budget routine walks every input row in order. It first requires an exact
' template code and description match in the template setup table, with a data source of "200" or
' "220". It then calls the common routine for duplicate checks, and finally checks the budget plan
' and the two Jr actual fields. Each failure is written to the error log with a column letter, the
' row index plus one and a numeric message code. A row is appended to dtblDEEBudget only if
' blnContinue survived every step, and later rows are checked against the rows appended earlier,
' so the sheet order decides which of two clashing rows is kept.
Imports FMergeBusiness
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports RalviRel.GlobalModule
Imports RalviRel.clsExcelAutomation

Partial Public Class clsAutomationDEETemptSetup : Inherits clsData
#Region "Declaration"

#End Region

#Region " Protected Methods "
#Region " ValidatedImportDEETemptSetupExcelCommon "
    Private Function gf_ValidatedImportDEETemptSetupExcelCommon(ByRef lExcelDataset As DataSet _
                                      , ByRef iRowIndex As Integer _
                                      , ByRef blnContinue As Boolean _
                                      , ByRef sFin_DataExtractExport_Tempt_Code As String _
                                      , ByRef tblErrorLog As DataTable _
                                      , ByRef sOriWsName As String _
                                      , ByRef dtblDEETemptSetup As DataTable _
                                      , ByRef blnAllowOneSetupRecordRowOnly As Boolean _
                                      ) As Boolean
        ' The method validates only the row at iRowIndex in the first table of lExcelDataset. The
        ' checks are chained through blnContinue, so after the first failure the rest are skipped
        ' and only one error is logged for the row. blnContinue is passed ByRef, so the caller
        ' sees that stop, and the return value reports the same outcome.
        Try
            ' The result starts True, and every failing check below sets both it and blnContinue
            ' to False.
            gf_ValidatedImportDEETemptSetupExcelCommon = True

            With lExcelDataset
                Dim dtblInput As DataTable
                ' With no tables, or a first table with no rows, nothing is checked or logged and
                ' the function returns True.
                If .Tables.Count > 0 Then '1
                    dtblInput = .Tables(0)

                    If dtblInput.Rows.Count > 0 Then '2
                        ' iRowIndex must be a valid index into dtblInput.Rows. An out-of-range
                        ' index throws, and the Catch below then makes the function return False.
                        ' The call is given sFin_DataExtractExport_Tempt_Code, and every duplicate
                        ' check below except the one-record check runs only while that value is
                        ' still empty afterwards.
                        gf_ValidatedDEETemptSetupCode(VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupCode")), VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupDesc")), sFin_DataExtractExport_Tempt_Code)

                        ' This check is not gated by blnContinue, so it runs even when the caller
                        ' passes blnContinue already False.
                        If sFin_DataExtractExport_Tempt_Code = "" Then
                            If gf_ValidatedDEETemptSetupCodeDuplicated(VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupCode")), VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupDesc"))) Then
                                ' A duplicated code is logged against column A with message code
                                ' 12.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, CStr(12), "DEnE Template Setup")
                                gf_ValidatedImportDEETemptSetupExcelCommon = False
                                blnContinue = False
                            End If
                        End If

                        If blnContinue Then
                            If sFin_DataExtractExport_Tempt_Code = "" Then
                                If gf_ValidatedDEETemptSetupCodeDescDuplicated(VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupCode")), VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupDesc"))) Then
                                    ' A duplicated code and description pair from this check is
                                    ' logged against column B with message code 13.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, CStr(13), "DEnE Template Setup")
                                    gf_ValidatedImportDEETemptSetupExcelCommon = False
                                    blnContinue = False
                                End If
                            End If
                        End If

                        If blnContinue Then    'Same code with a different description
                            If sFin_DataExtractExport_Tempt_Code = "" Then
                                If dtblDEETemptSetup.Rows.Count > 0 Then
                                    Dim sTemptSetupCode As String = VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupCode"))
                                    ' Single quotes are doubled so the value stays inside the
                                    ' quoted literal of the DataTable.Select filter. For example,
                                    ' O'Neil becomes 'O''Neil' in the expression.
                                    sTemptSetupCode = sTemptSetupCode.Replace("'", "''")
                                    Dim sTemptSetupDesc As String = VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupDesc"))
                                    sTemptSetupDesc = sTemptSetupDesc.Replace("'", "''")
                                    ' Example: if dtblDEETemptSetup already holds code T1 with
                                    ' description Sales, an input row T1/Costs matches here and is
                                    ' logged against column A with code 14.
                                    Dim rowsCodeDuplicated() As DataRow = dtblDEETemptSetup.Select("TemptSetupCode = '" & sTemptSetupCode & "' AND TemptSetupDesc <> '" & sTemptSetupDesc & "'")
                                    If rowsCodeDuplicated.Length > 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, CStr(14), "DEnE Template Setup")
                                        gf_ValidatedImportDEETemptSetupExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If
                        End If

                        If blnContinue Then    'Same description with a different code
                            If sFin_DataExtractExport_Tempt_Code = "" Then
                                If dtblDEETemptSetup.Rows.Count > 0 Then
                                    Dim sTemptSetupCode As String = VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupCode"))
                                    sTemptSetupCode = sTemptSetupCode.Replace("'", "''")
                                    Dim sTemptSetupDesc As String = VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupDesc"))
                                    sTemptSetupDesc = sTemptSetupDesc.Replace("'", "''")
                                    ' The mirror of the previous check. If the table holds
                                    ' T1/Sales, an input row T2/Sales matches here and is logged
                                    ' against column B with code 15.
                                    Dim rowsDescDuplicated() As DataRow = dtblDEETemptSetup.Select("TemptSetupCode <> '" & sTemptSetupCode & "' AND TemptSetupDesc = '" & sTemptSetupDesc & "'")
                                    If rowsDescDuplicated.Length > 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, CStr(15), "DEnE Template Setup")
                                        gf_ValidatedImportDEETemptSetupExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If
                        End If

                        ' Unlike the checks above, this one does not depend on
                        ' sFin_DataExtractExport_Tempt_Code being empty. When the flag is True, an
                        ' exact code and description pair already in the table rejects the row
                        ' with code 5, so each pair can appear only once.
                        If blnAllowOneSetupRecordRowOnly Then
                            If blnContinue Then
                                If dtblDEETemptSetup.Rows.Count > 0 Then
                                    Dim sTemptSetupCode As String = VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupCode"))
                                    sTemptSetupCode = sTemptSetupCode.Replace("'", "''")
                                    Dim sTemptSetupDesc As String = VB.Trim(dtblInput.Rows(iRowIndex).Item("TemptSetupDesc"))
                                    sTemptSetupDesc = sTemptSetupDesc.Replace("'", "''")
                                    Dim rowsExisting() As DataRow = dtblDEETemptSetup.Select("TemptSetupCode = '" & sTemptSetupCode & "' AND TemptSetupDesc = '" & sTemptSetupDesc & "'")
                                    If rowsExisting.Length > 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, CStr(5), "DEnE Template Setup Code")
                                        gf_ValidatedImportDEETemptSetupExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If
                        End If
                    End If '2
                    dtblInput = Nothing
                End If '1
            End With
        Catch ex As Exception
            ' Any exception goes to the shared error handler and the function returns False.
            ' blnContinue keeps whatever value it had when the exception was thrown.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEETemptSetupExcelCommon = False
        End Try
    End Function
#End Region

#Region " ValidatedImportDEEBudgetExcel "
    '<Valicated> Validated Template Setup Code
    '<Valicated> Validated DEnE Template Setup Code and Description duplicated
    '<Valicated> Validated Budget Plan
    '<Valicated> Validated DEnE Actual Line Jr Ent Code
    '<Valicated> gf_ValidatedImportDEETemptSetupExcelCommon
    Private Function gf_ValidatedImportDEEBudgetExcel(ByRef lExcelDataset As DataSet _
                                      , ByRef tblErrorLog As DataTable _
                                      , ByRef sOriWsName As String _
                                      , ByRef strDEETemptSetupWSName As String _
                                      , ByRef dtblDEETemptSetup As DataTable _
                                      , ByRef dtblDEEBudget As DataTable _
                                      ) As Boolean
        ' Unlike the common routine, this method loops over every input row. It does not stop at a
        ' failing row, so all row errors are logged in one pass. It returns True only if no row
        ' failed and no exception occurred.
        Try
            gf_ValidatedImportDEEBudgetExcel = True

            With lExcelDataset
                Dim dtblInput As DataTable
                If .Tables.Count > 0 Then '1
                    dtblInput = .Tables(0)

                    If dtblInput.Rows.Count > 0 Then '2
                        For i As Integer = 0 To dtblInput.Rows.Count - 1 Step 1 '1
                            ' All per-row values are declared inside the loop, so each row starts
                            ' with blnContinue True and empty strings, and nothing carries over
                            ' from the previous row.
                            Dim blnContinue As Boolean = True

                            Dim sFin_DataExtractExport_Tempt_Code As String = ""
                            Dim sDataSource As String = ""
                            Dim sDataSourceDesc As String = ""
                            Dim sDataFormat As String = ""
                            Dim sDataFormatDesc As String = ""
                            Dim sFin_BudgetPlan_Code As String = ""
                            Dim sBudgetJrActual1 As String = ""
                            Dim sBudgetJrActual2 As String = ""

                            ' When the template setup table is empty, this lookup is skipped
                            ' entirely. The row then continues with empty data source and format
                            ' values, and the Actual 2 rules below treat it as a non-matching
                            ' format.
                            If dtblDEETemptSetup.Rows.Count > 0 Then '2
                                Dim sTemptSetupCode As String = VB.Trim(dtblInput.Rows(i).Item("TemptSetupCode"))
                                'QA20161123-21:Updated validation for DEnE Template Setup Code & Description
                                sTemptSetupCode = sTemptSetupCode.Replace("'", "''")
                                Dim sTemptSetupDesc As String = VB.Trim(dtblInput.Rows(i).Item("TemptSetupDesc"))
                                'QA20161123-21:Updated validation for DEnE Template Setup Code & Description
                                sTemptSetupDesc = sTemptSetupDesc.Replace("'", "''")
                                ' Both the code and the description must match exactly after
                                ' trimming, so a row whose code exists but whose description
                                ' differs fails here.
                                Dim sFilter As String = "TemptSetupCode = '" & sTemptSetupCode & "' AND TemptSetupDesc = '" & sTemptSetupDesc & "'"

                                Dim rowsDEETemptSetup() As DataRow = dtblDEETemptSetup.Select(sFilter)
                                If rowsDEETemptSetup.Length = 0 Then
                                    gf_ValidatedImportDEEBudgetExcel = False
                                    blnContinue = False
                                    Dim sErrorDesc1 As String = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet"
                                    'QA20161202-633
                                    With pclsAutomationEntReference
                                        ' A missing template is logged twice under code 16, once
                                        ' for column A and once for column B, with a message
                                        ' naming the template setup worksheet.
                                        .ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(i + 1), sOriWsName, CStr(16), sErrorDesc1)
                                        .ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWsName, CStr(16), sErrorDesc1)
                                    End With
                                Else
                                    ' If several setup rows match the filter, only the first one
                                    ' supplies the data source and format values.
                                    sDataSource = rowsDEETemptSetup(0).Item("DataSource")

                                    ' Only data sources "200" and "220" are accepted. Any other
                                    ' value is rejected the same way as a missing template, but
                                    ' with a message that adds the data source condition.
                                    If sDataSource = "200" Or sDataSource = "220" Then

                                        sDataSourceDesc = rowsDEETemptSetup(0).Item("DataSourceDesc")
                                        sDataFormat = rowsDEETemptSetup(0).Item("DataFormat")
                                        sDataFormatDesc = rowsDEETemptSetup(0).Item("DataFormatDesc")

                                    Else
                                        gf_ValidatedImportDEEBudgetExcel = False
                                        blnContinue = False
                                        Dim sErrorDesc1 As String = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet and it Data Source is Budget Type"
                                        'QA20161202-633
                                        With pclsAutomationEntReference
                                            .ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(i + 1), sOriWsName, CStr(16), sErrorDesc1)
                                            .ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWsName, CStr(16), sErrorDesc1)
                                        End With
                                    End If
                                End If '3
                            End If '2

                            If blnContinue Then    'Validated DEnE Template Setup Code and Description duplicated
                                'QA20161123-1063:Revised validation DEnE Template Setup is applicable for DEnE Budget Type data source only
                                If Not gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, i, blnContinue, sFin_DataExtractExport_Tempt_Code _
                                        , tblErrorLog, sOriWsName, dtblDEEBudget, True) Then
                                    gf_ValidatedImportDEEBudgetExcel = False
                                    blnContinue = False
                                End If
                            End If

                            If blnContinue Then    'Validated Budget Plan
                                ' The trimmed plan text is validated, and gf_ValidatedBudgetPlan
                                ' returns the matching code through sFin_BudgetPlan_Code. A
                                ' failure is logged against column C with code 51.
                                Dim sBudgetPlan As String = VB.Trim(dtblInput.Rows(i).Item("BudgetPlan"))
                                If Not gf_ValidatedBudgetPlan(sBudgetPlan, sFin_BudgetPlan_Code) Then
                                    'Added "sFin_BudgetPlan_Code" due to return to Budget alphanumeric code in excel later
                                    'QA20161123-301
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWsName, CStr(51), "Budget Plan")
                                    gf_ValidatedImportDEEBudgetExcel = False
                                    blnContinue = False
                                End If
                            End If

                            If blnContinue Then    'Validated DEnE Actual Line Jr Ent Code ' Validate Budget (Actual result 1) data 
                                ' The first call, with 0, validates the trimmed value and fills
                                ' sBudgetJrActual1. If it fails, a second call with 1 and an empty
                                ' value supplies the message text in sErrorDesc1. The row is
                                ' rejected, against column D with code 16, only when that second
                                ' call also returns False.
                                If Not gf_ValidatedBudgetJrActual(0, VB.Trim(dtblInput.Rows(i).Item("BudgetJrActual1")), sBudgetJrActual1) Then
                                    Dim sErrorDesc1 As String = ""
                                    If Not gf_ValidatedBudgetJrActual(1, "", sErrorDesc1) Then
                                        'QA20161202-633
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(i + 1), sOriWsName, CStr(16), sErrorDesc1)
                                        gf_ValidatedImportDEEBudgetExcel = False
                                        blnContinue = False
                                    End If
                                End If

                            End If

                            If blnContinue Then    'Validated DEnE Actual Line Jr Ent Code
                                ' Data formats "2160" and "2170" require a Budget Jr Actual 2
                                ' value. A blank value is logged against column E with code 0. A
                                ' filled value is checked like Actual 1, and its failure is logged
                                ' against column F. For every other format, including the empty
                                ' format left when no setup table exists, any non-blank Actual 2
                                ' value is rejected against column E with code 30.
                                If sDataFormat = "2160" Or sDataFormat = "2170" Then ' Validate Budget (Actual result 2) data extract form
                                    If VB.Trim(clsExtended.IsDBStrNull(dtblInput.Rows(i).Item("BudgetJrActual2"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(i + 1), sOriWsName, CStr(0), "Jr for Actual Result 2")
                                        gf_ValidatedImportDEEBudgetExcel = False
                                        blnContinue = False
                                    Else
                                        If Not gf_ValidatedBudgetJrActual(0, VB.Trim(dtblInput.Rows(i).Item("BudgetJrActual2")), sBudgetJrActual2) Then
                                            Dim sErrorDesc As String = ""
                                            If Not gf_ValidatedBudgetJrActual(1, "", sErrorDesc) Then
                                                'QA20161202-633
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(i + 1), sOriWsName, CStr(16), sErrorDesc)
                                                gf_ValidatedImportDEEBudgetExcel = False
                                                blnContinue = False
                                            End If
                                        End If
                                    End If
                                Else
                                    If VB.Trim(clsExtended.IsDBStrNull(dtblInput.Rows(i).Item("BudgetJrActual2"))).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(i + 1), sOriWsName, CStr(30), "")
                                        gf_ValidatedImportDEEBudgetExcel = False
                                        blnContinue = False
                                    End If
                                End If

                            End If

                            If blnContinue Then
                                ' The new row takes the trimmed sheet values plus the values
                                ' looked up or returned above. The columns named here must already
                                ' exist in dtblDEEBudget, or the assignment throws and the Catch
                                ' ends the loop.
                                Dim nrDEEBudget As DataRow = dtblDEEBudget.NewRow
                                nrDEEBudget.Item("Fin_DataExtractExport_Tempt_Code") = sFin_DataExtractExport_Tempt_Code
                                nrDEEBudget.Item("TemptSetupCode") = VB.Trim(dtblInput.Rows(i).Item("TemptSetupCode"))
                                nrDEEBudget.Item("TemptSetupDesc") = VB.Trim(dtblInput.Rows(i).Item("TemptSetupDesc"))
                                nrDEEBudget.Item("DataSource") = sDataSource
                                nrDEEBudget.Item("DataSourceDesc") = sDataSourceDesc
                                nrDEEBudget.Item("DataFormat") = sDataFormat
                                nrDEEBudget.Item("DataFormatDesc") = sDataFormatDesc
                                nrDEEBudget.Item("Fin_BudgetPlan_Code") = sFin_BudgetPlan_Code
                                nrDEEBudget.Item("BudgetPlan") = VB.Trim(dtblInput.Rows(i).Item("BudgetPlan"))
                                nrDEEBudget.Item("BudgetJrActual1") = sBudgetJrActual1
                                'QA20170117-134:Validation on blank data format
                                'Validation on DEnE Budget sheet, column I: Budget (Actual Result 2) is blank for all rows but Budget (Actual Result 2) has entry on the DEnE Template Setup sheet
                                nrDEEBudget.Item("BudgetJrActual2") = sBudgetJrActual2
                                ' Adding the row now makes it visible to the duplicate checks on
                                ' every later row in this loop.
                                dtblDEEBudget.Rows.Add(nrDEEBudget)
                            End If
                        Next '1
                    End If '2
                    dtblInput = Nothing
                End If '1
            End With
        Catch ex As Exception
            ' An exception stops the loop: the remaining rows are not validated and the function
            ' returns False. Rows added to dtblDEEBudget before the exception stay in the table.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEEBudgetExcel = False
        End Try
    End Function


#End Region



#End Region
End Class
