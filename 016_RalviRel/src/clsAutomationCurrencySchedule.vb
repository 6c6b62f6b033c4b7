' Moves an exchange-rate schedule for one fiscal period between an Excel workbook and the
' database, with an actual-rate and a budget variant chosen by a Boolean flag. On export,
' gf_ExportTemplate works out the file name, gf_ClearDatatable and gf_InitializeExportDataTable
' refill the two tables of the shared lDSExport from a stored procedure, a report renderer writes
' the .xls, and gf_ChangeWorksheetName renames its sheets to the names the import looks for. On
' import, gf_ImportCurrencySchedule checks the workbook through Excel interop and reads the sheet
' into a DataSet. It then runs a header check, a per-cell check and a match against the group's
' currencies, and any failure is written back as an error worksheet. Rows are saved only when
' every check passes, inside one transaction together with an audit record.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms

Public Class clsAutomationCurrencySchedule
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helper instances used by the export and import paths: pclsConvertingRuleSetupBatch renders
    ''' the export, pclsAutomationCOA supplies the last-row lookup, the workbook read, error logging
    ''' and error-sheet output, and pclsAutomationCFTranDesc lays out the error table.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc

    ''' <summary>
    ''' Passed as the table-type argument when the error table is built at the start of an import.
    ''' </summary>
    Dim strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that lists cell errors after a failed import; the same name is passed
    ''' to gf_DeleteErrorWs before each new import reads the file.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' Worksheet names shared by both directions: gf_ChangeWorksheetName gives Sheet1 one of these
    ''' names on export, and the import searches for the same name case-insensitively, so an
    ''' exported template can be filled in and imported back unchanged.
    ''' </summary>
    Private strAddCurrencyCatName As String = "ExRateSchedule"
    Private strAddBudgetCurrencyCatName As String = "Budget_ExRateSchedule"

    ''' <summary>
    ''' Export dataset kept for the life of the object. Its two tables are created once here;
    ''' gf_ClearDatatable rebuilds their columns before every export, and
    ''' gf_InitializeExportDataTable finds them again by these exact table names.
    ''' </summary>
    Private lDSExport As DataSet = New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportCurrency As DataTable = lDSExport.Tables.Add("dtExportCurrency")

    ''' <summary>
    ''' Filled from TransactionYearType by gf_IntializeForm and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Fills the period lookup with an empty filter and copies the year type into the label. Any
    ''' exception is caught and ignored, so the form still opens.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        Try
            pgTransactionYearType = TransactionYearType
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so at most one error icon is
    ''' shown at a time: the period must be chosen, then the location must be filled. The file name
    ''' is required only for an export whose default-name box is unchecked, and the year lock is
    ''' checked only for an import. For example, an import into a locked year fails on the period
    ''' lookup even when the location is valid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            ''''''''''''''''''' Validate Period''''''''''''''''''''''''
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ''''''''''''''''''' Validate txtDefaultLoc''''''''''''''''''''''
            If gf_Validate(ErrorProvider, txtDefaultLoc) = False Then
                gf_Validate = False
                Exit Function
            End If

            ''''''''''''''''''' Validate txtFileName''''''''''''''''''''''
            If blnImport = False Then
                ' An export with the default-name box checked may leave the file name blank
                ' because gf_ExportTemplate then builds the name itself.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ''''''''''''''''''' Validate Lock Year'''''''''''''''''''''''
            If blnImport = True Then
                ' The period code comes from the lookup's Fin_Period_Code column.
                If gf_IsYearLock(cboPeriod.Text("Fin_Period_Code")) = True Then
                    ErrorProvider.SetError(cboPeriod, resourcesError.GetString("YearLockPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' The only check is that the trimmed text is not blank. Whether the path exists is not tested
    ''' here; the import and export steps find that out later.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' The import needs a full workbook path in txtDefaultLoc, whereas the export treats the same
    ''' box as a folder. Steps run in order: the interop check for the sheet and its last row, a
    ''' read through a data connection, a header check, per-cell checks, matching against the
    ''' database, and then one transaction for the audit row and the save. The progress bar climbs
    ''' by 10, 5, 30, 30 and 5 (80 in all) and jumps to 100 only on commit.
    ''' </summary>
    Public Function gf_ImportCurrencySchedule(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnIsBudget As Boolean, ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef sFormName As String) As Boolean
        ' The Excel instance is created when it is declared, before the Try, so every early exit
        ' below hands oExcel and oBook to gf_KillExcelProcess.
        Dim oExcel As New Excel.Application
        Dim oBook As Excel.Workbook
        Dim oSheet As Excel.Worksheet
        Dim dsExcelDataset As DataSet

        Try
            ' Starts as True; each failure path below sets False or returns False explicitly.
            gf_ImportCurrencySchedule = True

            Dim blnImportFlag As Boolean = True
            dsExcelDataset = New DataSet
            Dim sOriWorksheetName As String = ""
            Dim lngRowCount As Integer
            Dim sFinYearCode As String = ""
            Dim sFiscalYear As String = ""
            Dim sFin_Quater_Code As String = ""
            Dim sFiscalPeriod As String = ""

            ' The fiscal year, quarter and period are looked up first because the audit entry and
            ' the save both need them.
            gs_RetrievePeriodInfo(cboPeriod, sFinYearCode, sFiscalYear, sFin_Quater_Code, sFiscalPeriod)

            ' The budget flag picks which worksheet name must be present, matching the name the
            ' export gave Sheet1.
            If blnIsBudget = False Then
                sOriWorksheetName = strAddCurrencyCatName
            Else
                sOriWorksheetName = strAddBudgetCurrencyCatName
            End If

            Dim blnWsFlag As Boolean = False
            Dim lngWorkSheetIndex As Integer
            Dim dtblExcelEntry As New DataTable
            Dim dtblCurrencyschedule As New DataTable
            Dim strMsg As String = ""

            '*********Start code to open excel file and check is exist Currency Worksheet or not
            Dim sFilePath = txtDefaultLoc.Text.Trim()

            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' The table is emptied of rows and columns before gf_BuildDatatable adds columns, so
            ' repeated calls never add the same columns twice.
            dtblExcelEntry.Rows.Clear()
            dtblExcelEntry.Columns.Clear()
            pclsAutomationCFTranDesc.gf_BuildDatatable(dtblExcelEntry, strDataTableTypeError)
            gf_BuildImportDataTable(dtblCurrencyschedule)

            lngWorkSheetIndex = 0

            ' When user key in file path without .xls extension, System will add it automatic
            lngWorkSheetIndex = sFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If lngWorkSheetIndex = -1 Then
                sFilePath = sFilePath & ".xls"
            End If

            ' Runs before Excel opens the file, so a workbook the user still has open gives a
            ' readable message instead of an interop error.
            If gf_ValidateExcelFileIsOpen(sFilePath, strMsg) = False Then '...To salve testing issues when file is opened, should throw a readable error message
                gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(oExcel, oBook)
                Return False
            End If
            oExcel.IgnoreRemoteRequests = True
            oBook = oExcel.Workbooks.Open(sFilePath)
            ' On Exit For, oSheet is left pointing at the matching sheet, and that sheet is the
            ' one passed to gf_FindLastRow below.
            For Each oSheet In oBook.Worksheets
                If oSheet.Name.ToLower = sOriWorksheetName.ToLower Then
                    blnWsFlag = True
                    Exit For
                End If
            Next
            If blnWsFlag = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcel, oBook)
                Return False
            End If

            '   ***********Start find last row
            lngRowCount = pclsAutomationCOA.gf_FindLastRow(oExcel, oBook, oSheet, sOriWorksheetName)
            If lngRowCount = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportCurrencySchedule = False
                gf_KillExcelProcess(oExcel, oBook)
                Exit Function
            End If
            '   ***********End find last row
            '*********End code to open excel file and check is exist Currency Worksheet or not

            pclsAutomationCOA.gf_DeleteErrorWs(oExcel, oBook, oSheet, sFilePath, strErrorWsNme)

            ' The interop objects are handed off here, before the data connection reads the same
            ' file by path.
            gf_KillExcelProcess(oExcel, oBook)
            ProgressBar.Increment(10)
            Application.DoEvents()


            ' The "$" suffix follows the OLE DB convention for addressing a worksheet as a table.
            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, sOriWorksheetName & "$", dsExcelDataset, lngRowCount, "D") = True Then

                ' *********** Check Column Header
                If gf_ValidateExcelColumnName(dsExcelDataset) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
                ProgressBar.Increment(5)
                Application.DoEvents()


                '****** Start Validate Import Excel Data
                If pf_ImportCurrencyExcelValidation(dsExcelDataset, dtblExcelEntry) = False Then
                    ' Show Error when validate data
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sFilePath, dtblExcelEntry, sOriWorksheetName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If
                ProgressBar.Increment(30)
                Application.DoEvents()
                'End Validate Import Excel Data

                '*********Start Validation on Excel Data
                dtblExcelEntry.Rows.Clear()

                ' Second pass: each code and description pair must match a currency used by the
                ' group. Rows that pass are added to dtblCurrencyschedule, which is what gets
                ' saved.
                If gf_ValidatedImportCurrencyExcel(dsExcelDataset, dtblExcelEntry, dtblCurrencyschedule, sOriWorksheetName, blnIsBudget) = False Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sFilePath, dtblExcelEntry, sOriWorksheetName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    gf_ImportCurrencySchedule = False

                    ProgressBar.Value = 0
                    Return False
                End If
                ProgressBar.Increment(30)
                Application.DoEvents()
                '*********End Validation on Excel Data

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' The transaction covers both the import audit row and every rate row, so a
                ' failure in either rolls back everything written by this import.
                gf_BeginTrans()

                If gf_AuditTrialInsert(sFormName, sFilePath, "", "", "", "", "", "", "", "", "", sFiscalYear, sFiscalPeriod, "", "Import", True, "") = False Then
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    gf_ImportCurrencySchedule = False
                    Exit Function
                End If

                ' gf_SaveCurrencySchedule reports its own exceptions; on failure the transaction
                ' is rolled back and no further message is shown here.
                If gf_SaveCurrencySchedule(dtblCurrencyschedule, cboPeriod, sFinYearCode, sFiscalYear, sFin_Quater_Code, sFiscalPeriod, blnIsBudget) = False Then
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    Return False
                Else
                    gf_CommitTrans()
                    ProgressBar.Value = 100
                    Application.DoEvents()
                End If
            Else
                ' Reached when the workbook read fails; False is returned without a message from
                ' this method.
                Return False
            End If

        Catch ex As Exception
            ' Exceptions are shown as their message text. oExcel and oBook are passed to
            ' gf_KillExcelProcess again, even if the failure came after they were already handed
            ' off above.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(oExcel, oBook)
            gf_ImportCurrencySchedule = False
        End Try
    End Function

    ''' <summary>
    ''' Layout of the rows to be saved. The rates are held as text here and turned back into numbers
    ''' by IsDBNumberNull when the stored procedure parameters are filled.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCurrencyschedule As DataTable)
        With dtblCurrencyschedule
            .Columns.Add("Fin_CurrencyCode", GetType(String))
            .Columns.Add("CurrencyCode", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("ClosingRate", Type.GetType("System.String"))
            .Columns.Add("AverageRate", Type.GetType("System.String"))
        End With
    End Sub

    ''' <summary>
    ''' Compares the captions of the first four columns case-insensitively with the expected headers
    ''' and renames each matching column to its internal name. All four are checked even after a
    ''' mismatch, but only one Boolean comes back. A table with no rows skips the checks and returns
    ''' True, leaving the "NoData" message to the next pass. A sheet with fewer than four columns
    ''' raises an index error, which the Catch turns into False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not (.Columns(0).Caption.ToString.ToLower = "currency code") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "CurrencyCode"
                            End If

                            If Not (.Columns(1).Caption.ToString.ToLower = "currency description") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If Not (.Columns(2).Caption.ToString.ToLower = "closing rate") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "ClosingRate"
                            End If

                            If Not (.Columns(3).Caption.ToString.ToLower = "average rate") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "AverageRate"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Row LngIndex + 1 and letters A to D locate each error for the error sheet. The rates are
    ''' checked only when both the code and the description are present. Each rate must be non-blank
    ''' and numeric. A numeric rate is then checked separately for being negative, being zero and
    ''' having more than 13 decimals, so "-0.5" logs only the negative error. Returns False if any
    ''' cell failed, and also on an exception.
    ''' </summary>
    Private Function pf_ImportCurrencyExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        Try
            pf_ImportCurrencyExcelValidation = True
            Dim LngIndex As Integer

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty data table shows "NoData" straight away and logs nothing to the
                        ' error table.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportCurrencyExcelValidation = False
                            Exit Function
                        Else
                            ' Index is base 0 and start at second row
                            For LngIndex = 0 To .Rows.Count - 1
                                ' Validate Currency Code is not null
                                Dim blnRequireField As Boolean = True

                                ' The code and description checks are independent, so a row
                                ' missing both logs two errors, one for column A and one for
                                ' column B.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(LngIndex)("CurrencyCode")).Length() = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", LngIndex + 1, enumCOAValidation.IsMissing, "Currency Code", "", "") ' used to validate combined fields
                                    pf_ImportCurrencyExcelValidation = False
                                    blnRequireField = False
                                End If

                                ' Validate Currency Description is not null
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(LngIndex)("Description")).Length() = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", LngIndex + 1, enumCOAValidation.IsMissing, "Currency Description", "", "") ' used to validate combined fields
                                    pf_ImportCurrencyExcelValidation = False
                                    blnRequireField = False
                                End If

                                If blnRequireField = True Then
                                    'Validate Closing Rate is not number
                                    If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(LngIndex)("ClosingRate")) = "" Then

                                        If Not IsNumeric(.Rows(LngIndex)("ClosingRate")) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", LngIndex + 1, enumCOAValidation.NotNumeric, "", "", "")
                                            pf_ImportCurrencyExcelValidation = False
                                            blnRequireField = False
                                        Else
                                            'Closing rate has negative number
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(LngIndex)("ClosingRate")) < 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", LngIndex + 1, enumCOAValidation.OnlyPositiveAmount, "", "", "")
                                                pf_ImportCurrencyExcelValidation = False
                                                blnRequireField = False
                                            End If

                                            'Closing rate has zero
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(LngIndex)("ClosingRate")) = 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", LngIndex + 1, enumCOAValidation.NOEXCHANGERATE0, "", "", "")
                                                pf_ImportCurrencyExcelValidation = False
                                                blnRequireField = False
                                            End If

                                            'Closing Rate can use 13 decimal places at most
                                            Dim strTransactionAmount As String() = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(LngIndex)("ClosingRate"))).Split(".")
                                            If strTransactionAmount.Length > 1 Then
                                                If strTransactionAmount(1).Length() > 13 Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", LngIndex + 1, enumCOAValidation.MAXNODECIMAL, "13", "", "")
                                                    pf_ImportCurrencyExcelValidation = False
                                                    blnRequireField = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Closing rate field is null
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", LngIndex + 1, enumCOAValidation.IsMissing, "Closing Rate", "", "") ' used to validate combined fields
                                        pf_ImportCurrencyExcelValidation = False
                                        blnRequireField = False
                                    End If

                                    'Validate Average Rate is not number
                                    If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(LngIndex)("AverageRate")) = "" Then
                                        If Not IsNumeric(.Rows(LngIndex)("AverageRate")) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", LngIndex + 1, enumCOAValidation.NotNumeric, "", "", "")
                                            pf_ImportCurrencyExcelValidation = False
                                            blnRequireField = False
                                        Else
                                            'Average rate has negative number
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(LngIndex)("AverageRate")) < 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", LngIndex + 1, enumCOAValidation.OnlyPositiveAmount, "", "", "")
                                                pf_ImportCurrencyExcelValidation = False
                                                blnRequireField = False
                                            End If

                                            'Average rate has zero
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(LngIndex)("AverageRate")) = 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", LngIndex + 1, enumCOAValidation.NOEXCHANGERATE0, "", "", "")
                                                pf_ImportCurrencyExcelValidation = False
                                                blnRequireField = False
                                            End If

                                            'Average Rate can use 13 decimal places at most
                                            Dim strTransactionAmount As String() = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(LngIndex)("AverageRate"))).Split(".")
                                            If strTransactionAmount.Length > 1 Then
                                                If strTransactionAmount(1).Length() > 13 Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", LngIndex + 1, enumCOAValidation.MAXNODECIMAL, "13", "", "")
                                                    pf_ImportCurrencyExcelValidation = False
                                                    blnRequireField = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Average rate field is null
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", LngIndex + 1, enumCOAValidation.IsMissing, "Average Rate", "", "") ' used to validate combined fields
                                        pf_ImportCurrencyExcelValidation = False
                                        blnRequireField = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportCurrencyExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Matches each row's trimmed code and description against the currencies found for GroupId and
    ''' builds the rows to save; the first pass has already rejected blank codes and descriptions.
    ''' The actual-rate list combines the currencies of main entities and reference entities, and
    ''' the outer DISTINCT removes duplicates that UNION ALL keeps. The budget list uses main
    ''' entities only, so a currency found only on entity references is refused for budget rates.
    ''' </summary>
    Private Function gf_ValidatedImportCurrencyExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblCurrencyschedule As DataTable, ByRef sOriWorksheetName As String, ByRef blnIsBudget As Boolean) As Boolean
        Try
            gf_ValidatedImportCurrencyExcel = True
            Dim dsExportCurrency As DataSet = New DataSet
            Dim sSQL As String
            Dim blnAllFieldFlag As Boolean
            Dim LngIndex As Integer


            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If blnIsBudget = False Then
                                sSQL = ";WITH tblTemp(Fin_CurrencyCode, CurrencyCode, Description) AS " _
                                 & "    ( " _
                                 & "        SELECT DISTINCT B.Fin_CurrencyCode, CurrencyCode, B.Description " _
                                 & "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                                 & "        WHERE B.GroupCode = '" & GroupId & "' AND Group_Code= '" & GroupId & "' " _
                                 & "        UNION ALL " _
                                 & "        SELECT DISTINCT B.Fin_CurrencyCode, CurrencyCode, B.Description " _
                                 & "        FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " _
                                 & "             A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                                 & "        WHERE B.GroupCode = '" & GroupId & "' AND A.GroupCode= '" & GroupId & "' " _
                                 & "    ) " _
                                 & "SELECT DISTINCT Fin_CurrencyCode, CurrencyCode, Description " _
                                 & "FROM tblTemp ORDER BY CurrencyCode"
                            Else
                                sSQL = ";WITH tblTemp(Fin_CurrencyCode, CurrencyCode, Description) AS " _
                                 & "    ( " _
                                 & "        SELECT DISTINCT B.Fin_CurrencyCode, CurrencyCode, B.Description " _
                                 & "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                                 & "        WHERE B.GroupCode = '" & GroupId & "' AND Group_Code= '" & GroupId & "' " _
                                  & "    ) " _
                                 & "SELECT DISTINCT Fin_CurrencyCode, CurrencyCode, Description " _
                                 & "FROM tblTemp ORDER BY CurrencyCode"
                            End If
                            ' One query serves every row; each row is then looked up in memory
                            ' through gf_ValidatedCurrency.
                            dsExportCurrency = gf_ExecuteDataset(sSQL)

                            For LngIndex = 0 To .Rows.Count - 1
                                blnAllFieldFlag = True

                                Dim sFin_CurrencyCode As String = ""
                                Dim sClosingRate As String = ""
                                Dim sAverageRate As String = ""

                                ' Type 0 succeeds only when the code and description are found
                                ' together, and it returns that row's Fin_CurrencyCode.
                                If gf_ValidatedCurrency(dsExportCurrency, Trim(.Rows(LngIndex)("CurrencyCode")), Trim(.Rows(LngIndex)("Description")), 0, sFin_CurrencyCode) = False Then
                                    Dim sReturnMsgError As String = ""

                                    ' Types 1 and 2 never return True, so a pair that fails the
                                    ' match always logs errors on both columns A and B. Each error
                                    ' carries a message listing the allowed codes or descriptions.
                                    If gf_ValidatedCurrency(dsExportCurrency, Trim(.Rows(LngIndex)("CurrencyCode")), Trim(.Rows(LngIndex)("Description")), 1, sReturnMsgError) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", LngIndex + 1, 9, sReturnMsgError, "", "")
                                        gf_ValidatedImportCurrencyExcel = False
                                        blnAllFieldFlag = False
                                    End If

                                    sReturnMsgError = ""
                                    If gf_ValidatedCurrency(dsExportCurrency, Trim(.Rows(LngIndex)("CurrencyCode")), Trim(.Rows(LngIndex)("Description")), 2, sReturnMsgError) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", LngIndex + 1, 9, sReturnMsgError, "", "")
                                        gf_ValidatedImportCurrencyExcel = False
                                        blnAllFieldFlag = False
                                    End If
                                End If

                                If blnAllFieldFlag = True Then
                                    ' The rates are converted by IsDBNumberNull and held as
                                    ' strings until the save converts them again.
                                    sClosingRate = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(LngIndex)("ClosingRate"))
                                    sAverageRate = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(LngIndex)("AverageRate"))
                                End If

                                If blnAllFieldFlag = True Then

                                    Dim dtrRow As DataRow

                                    dtrRow = dtblCurrencyschedule.NewRow()
                                    dtrRow.Item("Fin_CurrencyCode") = sFin_CurrencyCode
                                    dtrRow.Item("CurrencyCode") = Trim(.Rows(LngIndex)("CurrencyCode"))
                                    dtrRow.Item("Description") = Trim(.Rows(LngIndex)("Description"))
                                    dtrRow.Item("ClosingRate") = sClosingRate
                                    dtrRow.Item("AverageRate") = sAverageRate

                                    dtblCurrencyschedule.Rows.Add(dtrRow)
                                End If
                            Next

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCurrencyExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Works on the first table of dsCurrency. Single quotes are doubled so that a code such as O'X
    ''' cannot break the DataTable.Select filter. With iType 0, a match of both fields returns True
    ''' and puts Fin_CurrencyCode into sReturnMsg. Any other iType builds a message and returns
    ''' False. With codes USD and EUR, type 1 gives "You are just allowed to define ''USD'' or
    ''' ''EUR'' on this field": the final "or " is cut off and the suffix appended on the last row.
    ''' An empty table leaves sReturnMsg untouched.
    ''' </summary>
    Private Function gf_ValidatedCurrency(ByRef dsCurrency As DataSet, ByRef sCurrencyCode As String, ByRef sCurrencyDesc As String, ByRef iType As Integer, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedCurrency = False
            Dim strCurrencyCode As String = sCurrencyCode
            strCurrencyCode = strCurrencyCode.Replace("'", "''")
            Dim strCurrencyDesc As String = sCurrencyDesc
            strCurrencyDesc = strCurrencyDesc.Replace("'", "''")

            With dsCurrency
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                Dim drCurrency() As DataRow = .Select("CurrencyCode = '" & strCurrencyCode & "' AND Description = '" & strCurrencyDesc & "'")
                                If drCurrency.Length > 0 Then
                                    gf_ValidatedCurrency = True
                                    sReturnMsg = drCurrency(0).Item("Fin_CurrencyCode")
                                End If
                            Else
                                sReturnMsg = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    If iType = 1 Then
                                        sReturnMsg &= "''" & .Rows(i).Item("CurrencyCode") & "''" & " or "
                                    Else
                                        sReturnMsg &= "''" & .Rows(i).Item("Description") & "''" & " or "
                                    End If

                                    If i = .Rows.Count - 1 Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg &= "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCurrency = False
        End Try
    End Function

    Private Function gf_SaveCurrencySchedule(ByRef dtblCurrencyschedule As DataTable, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinYearCode As String, ByVal sFiscalYear As String, ByRef sFin_Quater_Code As String, ByRef sFiscalPeriod As String, ByRef blnIsBudget As Boolean) As Boolean
        Try
            gf_SaveCurrencySchedule = True
            Dim sCurrencySP As String = ""
            Dim sTempCurrencyMonthly As String = ""
            Dim sSQL As String
            Dim typeIsExistParameter As SqlClient.SqlParameter
            Dim typeParamFin_CurrencyCode As SqlClient.SqlParameter
            Dim typeParamFin_Period_Code As SqlClient.SqlParameter
            Dim typeParamClosingRate As SqlClient.SqlParameter
            Dim typeParamAverageRate As SqlClient.SqlParameter
            Dim sTempCurrencyDetail As String = ""
            Dim dsIsExistCurrencyDetail As New DataSet
            ' The period code is text assigned to an Int parameter and converted when the command
            ' runs.
            Dim strFin_Period_Code As String = cboPeriod.Text("Fin_Period_Code")

            If blnIsBudget = False Then
                sCurrencySP = "Finproc_M_CurrencyDetailInsert_Update"
                sTempCurrencyMonthly = "M_CurrencyMonthly"
                sTempCurrencyDetail = "M_CurrencyDetail"
            Else
                sCurrencySP = "Finproc_M_CurrencyDetail_BudgetInsert_Update"
                sTempCurrencyMonthly = "M_CurrencyMonthly_Budget"
                sTempCurrencyDetail = "M_CurrencyDetail_Budget"
            End If

            typeParamFin_CurrencyCode = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            typeParamFin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            typeParamAverageRate = New SqlClient.SqlParameter("@Average_Rate", SqlDbType.Float)
            typeParamClosingRate = New SqlClient.SqlParameter("@Closing_Rate", SqlDbType.Float)
            typeIsExistParameter = New SqlClient.SqlParameter("@Temp", SqlDbType.Int)

            If gf_AuditTrialInsert(sTempCurrencyMonthly, "", "", "", "", "", "", "", "", "", "", sFiscalYear, sFiscalPeriod, "", "Update", True, "") = False Then
                Return False
            End If

            With dtblCurrencyschedule
                If .Rows.Count > 0 Then
                    For lngIndex As Integer = 0 To .Rows.Count - 1
                        typeParamFin_CurrencyCode.Value = .Rows(lngIndex)("Fin_CurrencyCode")
                        typeParamFin_Period_Code.Value = strFin_Period_Code
                        typeParamAverageRate.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(lngIndex)("AverageRate"))
                        typeParamClosingRate.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(lngIndex)("ClosingRate"))

                        sSQL = "SELECT * FROM " & sTempCurrencyDetail & " WITH (NOLOCK) " _
                             & "WHERE Fin_CurrencyCode='" & typeParamFin_CurrencyCode.Value _
                             & "' AND Fin_Period_Code='" & Replace(strFin_Period_Code, "'", "''") & "'"

                        ' The previous row's dataset is disposed before the variable is reused; on
                        ' the first row there is no previous one.
                        If lngIndex > 0 Then
                            dsIsExistCurrencyDetail.Dispose()
                        End If
                        dsIsExistCurrencyDetail = gf_ExecuteDataset(sSQL)
                        If dsIsExistCurrencyDetail.Tables.Count > 0 Then
                            If dsIsExistCurrencyDetail.Tables(0).Rows.Count > 0 Then
                                typeIsExistParameter.Value = 1
                            Else
                                typeIsExistParameter.Value = 0
                            End If
                        Else
                            typeIsExistParameter.Value = 0
                        End If

                        ' Every parameter value has been set for this row before the call, because
                        ' the same parameter objects carry over from the previous row.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCurrencySP, typeParamFin_CurrencyCode, typeParamFin_Period_Code, typeParamAverageRate, typeParamClosingRate, typeIsExistParameter) = 0 Then
                            gf_SaveCurrencySchedule = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveCurrencySchedule = False
        End Try
    End Function

    ''' <summary>
    ''' Exports a blank template for the chosen period and budget flag. The steps run in order: work
    ''' out the file name, confirm any overwrite, fill lDSExport, render the .xls, rename the
    ''' worksheets and write an "Export" audit row. Any step that fails returns False, and the later
    ''' steps do not run.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef blnIsBudget As Boolean, ByRef sFormName As String) As Boolean
        Try
            gf_ExportTemplate = True
            Dim sPeriod As String = ""
            Dim sFiscalYear As String = ""
            Dim sFin_Quater_Code As String = ""
            Dim sFinPeriodCode As String = ""

            ' The outputs are positional, so sPeriod receives Fin_Year_Code and sFinPeriodCode
            ' receives the FiscalPeriod column.
            gs_RetrievePeriodInfo(cboPeriod, sPeriod, sFiscalYear, sFin_Quater_Code, sFinPeriodCode)
            Dim strExportPath As String = txtDefaultLoc.Text.Trim
            Dim sExportFileName As String = ""

            ' The default name is "Exchange Rate Schedule_", then GroupName, "_", CurrentYear and
            ' the fiscal period padded to two digits, with "Budget " in front for budget rates. A
            ' period of "3" becomes "03", while "12" is left as is. A blank file name box also
            ' falls back to the default.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                Dim strTemp As String = sFinPeriodCode
                If strTemp.Length = 1 Then
                    strTemp = "0" & strTemp
                End If
                If blnIsBudget = True Then
                    sExportFileName = "Budget "
                End If
                sExportFileName = sExportFileName & "Exchange Rate Schedule_" & GroupName & "_" & CurrentYear & strTemp
            Else
                sExportFileName = txtFileName.Text.Trim
            End If

            gs_ReplaceFileNameNotAllowSpecialChar(sExportFileName)

            ' The existence check adds ".xls" to the folder and name, which is the same path
            ' gf_ChangeWorksheetName later opens.
            If System.IO.File.Exists(strExportPath & "\" & sExportFileName & ".xls") Then
                Dim oMessage As DialogResult = gclsError.gf_DialogResult("OverWriteExcel")

                If oMessage <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If

            End If

            ' The columns are rebuilt before filling, so the shared tables always have the layout
            ' the report expects.
            gf_ClearDatatable()

            If gf_InitializeExportDataTable(cboPeriod, blnIsBudget) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            Dim sBusinessUnitCode As String = ""
            Dim oRptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sReportFileName As String = "CurrencySchedule.rdlc"
            Dim sDataSourceName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sAutomationType As String = "CurrencyScheduleAutomation"
            Dim strRuleName As String = "ABC"

            ' The two tables of lDSExport are rendered to an .xls in strExportPath under
            ' sExportFileName. The sheets are reworked afterwards by reopening that file.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, oRptViewer, lDSExport, sAutomationType, sDataSourceName, sReportFileName, sExportFileName, strRuleName, sBusinessUnitCode, strExportPath, "")

            If gf_ChangeWorksheetName(strExportPath, sExportFileName, blnIsBudget) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            ' The audit row is written only after the workbook has been saved with its final sheet
            ' names.
            If gf_AuditTrialInsert(sFormName, strExportPath, sExportFileName, "", "", "", "", "", "", "", "", sFiscalYear, sFinPeriodCode, "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' The system's file-lock wording is replaced with a shorter message saying the
            ' workbook is already open; any other message is shown as it is.
            Dim strMsg As String = ex.Message
            If (strMsg.Contains("The process cannot access the file") = True And strMsg.Contains("because it is being used by another process") = True) Then
                strMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties both shared export tables and re-adds their text columns: four on the main table and
    ''' two on the listing table. Exceptions are ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportCurrency.Rows.Clear()
            dtExportCurrency.Columns.Clear()

            With dtExportMain
                .Columns.Add("CurrencyCode", Type.GetType("System.String"))
                .Columns.Add("CurrencyDesc", Type.GetType("System.String"))
                .Columns.Add("ClosingRate", Type.GetType("System.String"))
                .Columns.Add("AverageRate", Type.GetType("System.String"))
            End With

            With dtExportCurrency
                .Columns.Add("CurrencyCode", Type.GetType("System.String"))
                .Columns.Add("CurrencyDesc", Type.GetType("System.String"))

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared export tables from a stored procedure that is given the group, the period
    ''' code and the budget flag. The result must have exactly two tables: the first is taken as the
    ''' schedule rows and the second as the currency listing. For example, a result with one table
    ''' shows the retrieval error and returns False. The source Description column is copied into
    ''' CurrencyDesc in both tables.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnIsBudget As Boolean) As Boolean
        Try
            gf_InitializeExportDataTable = True
            Dim sSP As String = "Movement_CurrencySchedule_Export"
            Dim dsExport As New DataSet
            Dim dtCurrency As New DataTable
            Dim dtCurrencyDetail As New DataTable
            Dim drNew As DataRow
            Dim drWMMNew As DataRow
            Dim intTable As Integer


            With lDSExport
                If .Tables.Count > 0 Then
                    ' Local names for the shared tables; rows added through them land in lDSExport
                    ' itself.
                    dtCurrency = .Tables(.Tables.IndexOf("dtExportMain"))
                    dtCurrencyDetail = .Tables(.Tables.IndexOf("dtExportCurrency"))
                End If
            End With

            dtCurrency.Rows.Clear()
            dtCurrencyDetail.Rows.Clear()

            '*****STORED PROCEDURE******
            Dim typeParamGroupId As SqlClient.SqlParameter
            Dim typeParamPeriod As SqlClient.SqlParameter
            Dim typeParamIsBudget As SqlClient.SqlParameter

            typeParamGroupId = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            typeParamPeriod = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            typeParamIsBudget = New SqlClient.SqlParameter("@IsBudget", SqlDbType.Bit)

            typeParamGroupId.Value = GroupId
            typeParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            typeParamIsBudget.Value = blnIsBudget

            dsExport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSP, typeParamGroupId, typeParamPeriod, typeParamIsBudget)
            With dsExport
                If .Tables.Count > 0 Then
                    ' The tables are renamed by position so that the copies below can find them by
                    ' name.
                    If .Tables.Count = 2 Then
                        For intTable = 0 To .Tables.Count - 1
                            If intTable = 0 Then
                                .Tables(intTable).TableName = "CurrencySchedule"
                            End If
                            If intTable = 1 Then
                                .Tables(intTable).TableName = "CurrencyListing"
                            End If
                        Next
                    Else
                        gclsError.gf_ErrorHandler("Error occur while rerieve export data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        gf_InitializeExportDataTable = False
                        Exit Function
                    End If
                Else
                    gclsError.gf_ErrorHandler("Error occur while rerieve export data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    gf_InitializeExportDataTable = False
                    Exit Function
                End If
            End With
            '*****END STORED PROCEDURE

            With dsExport
                If .Tables.Count > 0 Then
                    ' Each schedule row is copied with its rates so the template shows existing
                    ' values for the period.
                    With .Tables(.Tables.IndexOf("CurrencySchedule"))
                        If .Rows.Count > 0 Then
                            For intTable = 0 To .Rows.Count - 1
                                drNew = dtCurrency.NewRow()
                                drNew("CurrencyCode") = .Rows(intTable)("CurrencyCode")
                                drNew("CurrencyDesc") = .Rows(intTable)("Description")
                                drNew("ClosingRate") = .Rows(intTable)("ClosingRate")
                                drNew("AverageRate") = .Rows(intTable)("AverageRate")
                                dtCurrency.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            With dsExport
                If .Tables.Count > 0 Then
                    ' The listing carries only codes and descriptions, which is the reference list
                    ' on the second sheet.
                    With .Tables(.Tables.IndexOf("CurrencyListing"))
                        If .Rows.Count > 0 Then
                            For intTable = 0 To .Rows.Count - 1
                                drWMMNew = dtCurrencyDetail.NewRow()
                                drWMMNew("CurrencyCode") = .Rows(intTable)("CurrencyCode")
                                drWMMNew("CurrencyDesc") = .Rows(intTable)("Description")
                                dtCurrencyDetail.Rows.Add(drWMMNew)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Sheet1 is renamed to the import worksheet name so a filled-in template can be imported
    ''' without renaming it. On Sheet2, the first row is deleted, a title row is inserted at row 1,
    ''' and then a blank row is inserted at row 2, so the listing starts on row 3. Exceptions are
    ''' reported, end the Excel session and return False.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef blnIsBudget As Boolean) As Boolean
        ' The Excel instance starts when it is declared, before the Try, so both the normal path
        ' and the Catch pass it to gf_KillExcelProcess.
        Dim oExcel As New Excel.Application
        Dim oBook As Excel.Workbook
        Dim oSheet1 As Excel.Worksheet
        Dim oSheet2 As Excel.Worksheet
        Dim oSheet As Excel.Worksheet

        Try
            gf_ChangeWorksheetName = True
            oBook = oExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' Relies on the rendered workbook having sheets named Sheet1 and Sheet2; a missing
            ' name raises an exception and the Catch returns False.
            oSheet1 = oBook.Sheets.Item("Sheet1")
            If blnIsBudget = False Then
                oSheet1.Name = strAddCurrencyCatName
            Else
                oSheet1.Name = strAddBudgetCurrencyCatName
            End If
            oSheet1.Tab.ColorIndex = CType(6, Excel.XlColorIndex)

            oSheet2 = oBook.Sheets.Item("Sheet2")
            With oSheet2
                .Range("A1", "A1").EntireRow.Delete()
                ' The listing sheet gets a fixed name and a bold title of the same text in A1.
                .Name = "Currency Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Currency Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Each sheet is activated in turn because DisplayGridlines belongs to the window and
            ' applies only to the active sheet.
            For Each oSheet In oBook.Worksheets
                oSheet.Activate()
                oExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting the first sheet before saving makes the workbook open on the rates sheet.
            oSheet1.Select()

            ' Excel prompts are suppressed so that saving in the .xls format never waits for a
            ' user answer.
            oExcel.DisplayAlerts = False
            oBook.Save()
            gf_KillExcelProcess(oExcel, oBook)

        Catch ex As Exception
            oExcel.DisplayAlerts = False
            gf_KillExcelProcess(oExcel, oBook)
            gclsError.gf_ErrorHandler(ex)
            gf_ChangeWorksheetName = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up year code, fiscal year, quarter code and fiscal period for the selected period in
    ''' GroupId. If no row is found or an exception occurs, the outputs keep whatever the caller
    ''' passed in, which is "" at every call here.
    ''' </summary>
    Private Sub gs_RetrievePeriodInfo(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinYearCode As String, ByRef sFiscalYear As String, ByRef sFin_Quater_Code As String, ByRef sFiscalPeriod As String)
        Try
            Dim DS As New DataSet
            Dim strSQL As String

            strSQL = "SELECT A.Fin_Year_Code, FiscalYear, Fin_Quater_Code, FiscalPeriod " _
                & "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " _
                & "WHERE A.GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            DS = gf_ExecuteDataset(strSQL)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinYearCode = .Rows(0)("Fin_Year_Code")
                            sFiscalYear = .Rows(0)("FiscalYear")
                            sFin_Quater_Code = .Rows(0)("Fin_Quater_Code")
                            sFiscalPeriod = .Rows(0)("FiscalPeriod")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The initial True is always overwritten by the result of gf_ValidateAllowProcessForm for
    ''' "Currency" and UserGroupId; an exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("Currency", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
