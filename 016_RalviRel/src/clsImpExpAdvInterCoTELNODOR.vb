' Moves one period's TELNODOR figures between an Excel workbook and the database in both
' directions; gf_IntializeForm and gf_Validate serve the calling form's setup and input checks. On
' import, gf_ImportAdvInterCoTELNODOR opens the workbook through Excel interop only to find the
' sheet and its last row, closes it, reads the rows through ADO, and then runs them through
' gf_ValidateExcelColumnName, pf_ImportTELNODORExcelValidation and
' gf_ValidatedImportTELNODORExcel. Those steps fill five local staging tables, which gf_SaveRecord
' writes one TELNODOR per transaction before gf_BatchProcess reruns each schedule. Cell errors
' from either pass collect in one error table, which is written back into the same workbook as a
' separate sheet. On export, gf_ExportTemplate rebuilds and fills the two tables held in the
' class-level lDSExport, hands that data set to a report-based Excel writer, and
' gf_ChangeWorksheetName then renames the sheets to the names the import searches for.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports System.Data.SqlClient
Imports FMergeControl.clsExportData

''' <summary>
''' Imports and exports one period's intercompany TELNODOR figures. A workbook goes through two
''' validation passes before any database write, and each valid TELNODOR is saved in its own transaction
''' and then has its schedule rerun. The export writes the same layout, so an exported file can be
''' filled in and imported back in the same mode.
''' </summary>
Public Class clsImpExpAdvInterCoTELNODOR
    Inherits FMergeBusiness.clsData

#Region "Declaration & Initialization"

    '=*=*=*=*=*=*=*=*=*=*=*=*
    'declare class
    '=*=*=*=*=*=*=*=*=*=*=*=*

    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Builds the error log table's columns and appends one row for each bad cell, with the column
    ''' letter, the row number and an error type. Both validation passes write through it into the
    ''' same log.
    ''' </summary>
    Private pclsImportJournalTool As New clsImportJournalTool
    ''' <summary>
    ''' Supplies the workbook plumbing the import relies on: finding the last used row, deleting and
    ''' rewriting the error sheet, and the ADO read that turns a sheet into a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA

    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
    'declare string
    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*

    Public pgTransactionYearType As String

    ''' <summary>
    ''' Passed to gf_BuildDatatable to choose which column layout the error log gets; the same table
    ''' is later handed to gf_ExportErrorWorkSheet.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the sheet that lists bad cells. Each import deletes any sheet of this name before
    ''' validating, so errors from an earlier attempt do not linger in the file.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' The import searches for this sheet name and the export renames Sheet1 to it. In associate
    ''' mode both sides append "_Asso", so the two names stay in step.
    ''' </summary>
    Private strTELNODORTranxName As String = "TELNODOR_Tranx"
    ''' <summary>
    ''' Only the export uses this name, for the second sheet that lists setups; the import never
    ''' reads that sheet.
    ''' </summary>
    Private strTELNODORSetupName As String = "TELNODOR_Setup"

    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
    'declare dataset
    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
    Private lDSExport As New DataSet("DsExport")

    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
    'declare datatable
    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
    Private dtExportTELNODORTranx As DataTable = lDSExport.Tables.Add("dtExportTELNODORTranx")
    ''' <summary>
    ''' Both export tables live inside lDSExport, the data set that goes to the report writer.
    ''' gf_InitializeExcel finds them again by these exact names through Tables.IndexOf, so renaming
    ''' one here breaks the fill.
    ''' </summary>
    Private dtExportTELNODORSetup As DataTable = lDSExport.Tables.Add("dtExportTELNODORSetup")
#End Region

#Region "Inherite Function"

    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
    'Not used - Inherites from clsData
    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    ''' <summary>
    ''' These overrides satisfy clsData and do no work; each returns its type's default. The
    ''' overloads further down take parameters and carry the real form setup, validation, retrieval
    ''' and saving.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Import"

    ''' <summary>
    ''' Fills both period lookups the same way and labels each with the transaction year type.
    ''' Exceptions are caught and dropped, so a failed lookup leaves the controls as they were
    ''' without a message.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, ByRef lblFromPeriod As Label, ByRef cboFromPeriod As FMerge_LookUp) As Boolean
        '-------------------------------------------------------
        'PURPOSE: To retrieve the period lookups from database
        'PARAM:
        '   cboPeriod
        'RETURN:
        '   Boolean
        '---------------------------------------------------------
        Try
            ' Kept in the public field so both labels show the same value without reading
            ' TransactionYearType twice.
            pgTransactionYearType = TransactionYearType
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Checks the form before either direction runs. blnImport picks the rule set: export needs a
    ''' location, a file name unless the default name is ticked, and a from-period; import needs a
    ''' location and a period that passes the year-lock check. The first failure stops the checks,
    ''' so only one error icon shows at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, ByRef txtFileName As FMerge_TextBox, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef chkWithRecord As CheckBox, _
                                ByRef cboFromPeriod As FMerge_LookUp) As Boolean
        Dim blnOk As Boolean
        Try
            blnOk = True

            ' Clears icons from an earlier attempt, so only the failure found on this call stays
            ' visible.
            ErrorProvider.Clear()

            'Validate Default Location
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, resourcesError.GetString("LocationBlank"))
                blnOk = False
                ' Exit Function skips the final Return, but the unassigned result is False, so the
                ' caller still gets the same answer that blnOk holds.
                Exit Function
            End If
            ' File name and from-period matter only to the export, since the import takes its file
            ' from the location box alone.
            If Not blnImport Then
                'Validate file name
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    blnOk = False
                    Exit Function
                End If
                ' The from-period is the period the export procedure is asked for; a blank one is
                ' rejected before any query runs.
                If cboFromPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                    blnOk = False
                    Exit Function
                End If
            End If

            ' Only the import checks the year lock, because only the import writes figures into
            ' cboPeriod's period.
            If blnImport Then
                If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                    blnOk = False
                    Exit Function
                End If
            End If


        Catch ex As Exception
            ' Any exception during the checks turns into a failed validation after it has been
            ' reported.
            blnOk = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

        Return blnOk
    End Function
    ''' <summary>
    ''' This is the whole import: check the file and sheet, read the rows through ADO, run the
    ''' format pass, run the lookup pass, write the audit row, save each TELNODOR, then rerun each saved
    ''' TELNODOR's schedule. Exit Function returns the function's default value, False, so every early
    ''' exit reports failure; blnOk counts only at the final Return.
    ''' </summary>
    Public Function gf_ImportAdvInterCoTELNODOR(ByRef txtDefaultLoc As FMerge_TextBox, _
                                           ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                           ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                           ByRef cboPeriod As FMerge_LookUp, _
                                           ByRef sFormName As String, _
                                           ByRef blnIsAssociate As Boolean) As Boolean

        Dim blnOk As Boolean = True
        ' Excel is started at declaration, before the Try, and serves only the sheet check, the
        ' last-row search and the error-sheet removal. It is closed again before the ADO read, and
        ' the catch below also closes it.
        Dim lEXCEL As New Microsoft.Office.Interop.Excel.Application
        Dim lWorkbook As Microsoft.Office.Interop.Excel.Workbook
        Dim lWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim blnWorksheetFound As Boolean
        Dim blnValidate As Boolean = True
        Try
            Dim dtblImportTELNODORMain As DataTable
            Dim dtblImportTELNODORTranx As DataTable
            Dim dtblImportTELNODORSales As DataTable
            Dim dtblImportTELNODORCost As DataTable
            Dim dtblImportPDCDTA As DataTable
            Dim intEndofOrContains As Integer

            Dim dtsTELNODOR_Header As New DataSet
            Dim dstFinancialCycle As New DataSet

            ' The sheet name starts as the plain transaction name; the associate suffix is added
            ' below before any search.
            Dim sWorksheetName As String = strTELNODORTranxName

            'delcare sql statement to retrieve financial year code
            Dim sSQL As String

            'declare string that save the filename accept from user
            Dim ssPath As Object

            'declare fin_year_code and fin_period_code variable
            Dim sFinYearCode As String = "0"
            Dim sFinPeriodCode As String
            Dim sAuditFinYearCode As String
            Dim sAuditFinPeriodCode As String

            ' In associate mode the sheet looked for is "TELNODOR_Tranx_Asso", the name the associate
            ' export gives its first sheet.
            If blnIsAssociate = True Then sWorksheetName = sWorksheetName & "_Asso"
            blnWorksheetFound = False

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            'create new datatable of Validated_data
            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            Dim dtblErrorLog As New DataTable
            'Catch error from const
            Dim sErrorMsg As String

            dtblImportTELNODORMain = New DataTable
            dtblImportTELNODORTranx = New DataTable
            dtblImportTELNODORSales = New DataTable
            dtblImportTELNODORCost = New DataTable
            dtblImportPDCDTA = New DataTable

            sErrorMsg = ""
            ssPath = txtDefaultLoc.Text.Trim
            ' The lookup returns the named column of its selected row; this period code is what
            ' the figures are staged and saved under.
            sFinPeriodCode = cboPeriod.Text("Fin_Period_Code")

            ' Single quotes in the period code are doubled, so a code containing ' stays inside
            ' the literal. If no row comes back, sFinYearCode keeps its starting "0", and that
            ' value is staged into every row.
            sSQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & sFinPeriodCode.Replace("'", "''") & "'"

            dstFinancialCycle = clsConnection.gf_ExecuteDataset(sSQL)
            With dstFinancialCycle
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first returned row is used, even if the query returns more.
                        If .Rows.Count > 0 Then sFinYearCode = .Rows(0)("Fin_Year_Code")
                    End With
                End If
            End With

            ' The bar's steps add up to the maximum: 5 after the sheet checks, 5 after the column
            ' check, 20 after each validation pass, 20 after the save, and 30 spread over the
            ' schedule runs, which makes 100.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' The log is emptied of rows and columns so gf_BuildDatatable starts from a bare
            ' table.
            dtblErrorLog.Rows.Clear()
            dtblErrorLog.Columns.Clear()
            'Create Datatable
            pclsImportJournalTool.gf_BuildDatatable(dtblErrorLog, strDataTableTypeError)

            ' Gives the five staging tables their columns before the second pass adds rows to
            ' them.
            gf_BuildImportDataTable(dtblImportTELNODORMain, dtblImportTELNODORTranx, dtblImportTELNODORSales, dtblImportTELNODORCost, dtblImportPDCDTA)

            intEndofOrContains = 0
            ' The search ignores case and matches anywhere in the path. "C:\data\book" becomes
            ' "C:\data\book.xls", while "book.XLS" and "book.xlsx" are left as typed, because both
            ' already contain ".xls".
            intEndofOrContains = ssPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intEndofOrContains = -1 Then
                '.xls is not specified in the filename
                ssPath = ssPath & ".xls"
            End If
            ' The check puts its message into sErrorMsg, and that text is what the user sees.
            ' Excel is closed before returning, because the application object already exists.
            If gf_ValidateExcelFileIsOpen(ssPath, sErrorMsg) = False Then
                gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(lEXCEL, lWorkbook)
                blnOk = False
                Exit Function
            End If

            ' Tells this Excel instance to ignore requests from other applications while the
            ' workbook is open.
            lEXCEL.IgnoreRemoteRequests = True
            lWorkbook = lEXCEL.Workbooks.Open(ssPath)

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            'Validate worksheet structure
            '*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            For Each lWorksheet In lWorkbook.Worksheets
                ' Sheet names are compared without case, so "telnodor_tranx" matches too. The loop does
                ' not stop at the first match; it only records that one was found.
                If lWorksheet.Name.ToLower = sWorksheetName.ToLower Then
                    blnWorksheetFound = True
                End If
            Next

            ' A workbook without the expected sheet is rejected as the wrong file before any rows
            ' are read.
            If blnWorksheetFound = False Then                 'Worksheet not recognised
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(lEXCEL, lWorkbook)
                blnOk = False
                Exit Function
            End If

            Dim lngLastRow As Integer
            'use common function to find out last row
            lngLastRow = pclsAutomationCOA.gf_FindLastRow(lEXCEL, lWorkbook, lWorksheet, sWorksheetName)
            ' A last row of zero means the sheet holds nothing to import, so the run stops before
            ' the error sheet is touched.
            If lngLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                blnOk = False
                gf_KillExcelProcess(lEXCEL, lWorkbook)
                Exit Function
            End If

            'Delete Error Worksheet if it's existing
            pclsAutomationCOA.gf_DeleteErrorWs(lEXCEL, lWorkbook, lWorksheet, ssPath, strErrorWsNme)

            ' Excel is closed here, after the old error sheet has been removed and before the ADO
            ' connection reads the file.
            gf_KillExcelProcess(lEXCEL, lWorkbook)

            ' First 5 of the 100 steps: the file, sheet and last row have been checked.
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Use command that use ADO to extract EXCEL data into lExcelDataSet
            If pclsAutomationCOA.gf_ExcelConnection(ssPath, sWorksheetName & "$", dtsTELNODOR_Header, lngLastRow, "M") Then
                ' The ADO read puts the sheet's rows into table 0 of dtsTELNODOR_Header. Every
                ' later step reads that one table.
                If dtsTELNODOR_Header.Tables.Count > 0 Then
                    With dtsTELNODOR_Header.Tables(0)
                        ' Excel is already closed at this point, so this exit only reports and
                        ' returns.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            blnOk = False
                            Exit Function
                        End If
                    End With

                End If


                ' Besides checking the headers, this call renames the columns to the internal
                ' names, such as SalesAmt, that both passes look up, so it has to run before them.
                If gf_ValidateExcelColumnName(dtsTELNODOR_Header, blnIsAssociate) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    blnOk = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()


                'Validate All field with lValidationTable
                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                If pf_ImportTELNODORExcelValidation(dtsTELNODOR_Header, dtblErrorLog, sWorksheetName) = False Then
                    ' The error sheet is written into the same workbook at ssPath and lists every
                    ' cell this pass logged, because the pass checks all rows instead of stopping
                    ' at the first error.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(ssPath, dtblErrorLog, sWorksheetName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                              "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", _
                                              MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    blnOk = False
                    Exit Function

                End If
                ProgressBar.Increment(20)
                System.Windows.Forms.Application.DoEvents()

                ' Cleared before the second pass, so its error sheet lists only what that pass
                ' logs.
                dtblErrorLog.Rows.Clear()

                ' The second pass matches each row to a setup and fills the staging tables. It
                ' gets sFinYearCode from the query above and the period code from the combo.
                If gf_ValidatedImportTELNODORExcel(dtsTELNODOR_Header, dtblErrorLog, sFinYearCode, sFinPeriodCode, blnIsAssociate, dtblImportTELNODORMain, dtblImportTELNODORTranx, dtblImportTELNODORSales, dtblImportTELNODORCost, dtblImportPDCDTA, sWorksheetName) = False Then

                    pclsAutomationCOA.gf_ExportErrorWorkSheet(ssPath, dtblErrorLog, sWorksheetName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                              "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", _
                                              MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    blnOk = False
                    Exit Function
                End If
                ProgressBar.Increment(20)
                System.Windows.Forms.Application.DoEvents()
                dtblErrorLog.Rows.Clear()


                ' These codes exist only for the audit row and are read separately from
                ' sFinYearCode and sFinPeriodCode, which are the ones the figures are saved under.
                sAuditFinYearCode = ""
                sAuditFinPeriodCode = ""

                'Retrieve Year and Period Code
                gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sAuditFinYearCode, sAuditFinPeriodCode)


                ' The audit row is written only after both passes succeed, so a file rejected for
                ' cell errors leaves no import audit entry.
                If gf_AuditTrialInsert(sFormName, ssPath, "", "", "", "", "", "", "", "", "", sAuditFinYearCode, sAuditFinPeriodCode, "", "Import", False, "") = False Then
                    blnOk = False
                    Exit Function
                End If

                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                'save record
                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                If gf_SaveRecord(sFinYearCode, sFinPeriodCode, blnIsAssociate, dtblImportTELNODORMain, dtblImportTELNODORTranx, dtblImportTELNODORSales, dtblImportTELNODORCost, dtblImportPDCDTA) = False Then

                    ' By the time this message shows, the import audit row is already written, and
                    ' every TELNODOR before the failing one is committed.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOk = False
                    Exit Function
                End If


                ' Another 20 steps once every staged TELNODOR is committed.
                ProgressBar.Increment(20)
                System.Windows.Forms.Application.DoEvents()

                With dtblImportTELNODORMain
                    If .Rows.Count > 0 Then
                        Dim dblPercentage_Add As Double
                        Dim dblTotalPercentage As Double
                        Dim dblPreviousPercentage As Double
                        Dim lintRow As Integer
                        Dim sFin_InvTELNODORSetupCode As String

                        ' Spreads 30 steps over the rows. With 4 rows each step is 7.5: the totals
                        ' run 7.5, 15, 22.5 and 30, while the previous values run 0, 7.5, 15 and
                        ' 22.5.
                        dblPercentage_Add = (30 / .Rows.Count)
                        dblTotalPercentage = 0
                        dblPreviousPercentage = 0

                        For lintRow = 0 To .Rows.Count - 1

                            ' The codes are read from the main staging table, which has exactly
                            ' the TELNODORs that were saved. What the schedule run returns does
                            ' not change blnOk, and the loop moves on to the next TELNODOR either
                            ' way.
                            sFin_InvTELNODORSetupCode = Trim(IsDBStrNull(dtblImportTELNODORMain.Rows(lintRow).Item("Fin_InvTELNODORSetupCode")))

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
                            'Process Schedule
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
                            gf_BatchProcess(sFin_InvTELNODORSetupCode)

                            ' The previous total lags one step behind the running total. Because
                            ' it stays at 0 on the first row, the first increment is the whole
                            ' first step.
                            dblTotalPercentage = dblTotalPercentage + dblPercentage_Add
                            If Not lintRow = 0 Then
                                dblPreviousPercentage = dblPreviousPercentage + dblPercentage_Add
                            End If

                            ' Taking the difference of the rounded values keeps the sum at exactly
                            ' 30. For the 4-row case Math.Round rounds halves to even, so the
                            ' increments are 8-0, 15-8, 22-15 and 30-22, which are 8, 7, 7 and 8.
                            ProgressBar.Increment(CInt(Math.Round(dblTotalPercentage) - Math.Round(dblPreviousPercentage)))
                            System.Windows.Forms.Application.DoEvents()
                        Next
                    Else
                        ' With no staged rows the 30 schedule steps are added in one go, so the
                        ' bar still reaches 100.
                        ProgressBar.Increment(30)
                        System.Windows.Forms.Application.DoEvents()
                    End If


                End With

                ' Setting 100 outright covers any shortfall left by the increments above.
                ProgressBar.Value = 100
                System.Windows.Forms.Application.DoEvents()

            Else
                ' A failed ADO read ends the import as a failure without its own message here.
                blnOk = False
            End If
        Catch ex As Exception
            ' Any unexpected error is shown with its message and Excel is closed, in case the
            ' failure happened while the workbook was still open.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(lEXCEL, lWorkbook)
            blnOk = False
        End Try

        Return blnOk
    End Function

    ''' <summary>
    ''' Staging tables are filled by the second pass and read by the save. Main has one row per TELNODOR
    ''' and drives both the save loop and the schedule loop. Tranx and DTA get a row for every TELNODOR;
    ''' sales and cost only for unlinked PDCs. Amounts are held as Double here and sent as Decimal
    ''' parameters.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblTELNODORMain As DataTable, ByRef dtblTELNODORTranx As DataTable, ByRef dtblTELNODORSales As DataTable, ByRef dtblTELNODORCost As DataTable, ByRef dtblPDCDTA As DataTable)
        ' The main table pairs each TELNODOR's internal code with its link code, where "0" marks a
        ' TELNODOR that is not linked.
        With dtblTELNODORMain
            .Columns.Add("Fin_InvTELNODORSetupCode", GetType(String))
            .Columns.Add("Fin_LinkInvTELNODORSetupCode", GetType(String))
        End With

        With dtblTELNODORTranx
            ' Year and period are stored as text, matching the strings the import carries them in.
            .Columns.Add("Fin_InvTELNODORSetupCode", GetType(String))
            .Columns.Add("Fin_Year_Code", GetType(String))
            .Columns.Add("Fin_Period_Code", GetType(String))
            .Columns.Add("SalesAmt", GetType(Double))
            .Columns.Add("COSAmt", GetType(Double))
            .Columns.Add("AdjAmt", GetType(Double))
        End With

        ' Sales rows keep the three sales-side columns F, G and H of the sheet.
        With dtblTELNODORSales
            .Columns.Add("Fin_InvTELNODORSetupCode", GetType(String))
            .Columns.Add("Fin_Year_Code", GetType(String))
            .Columns.Add("Fin_Period_Code", GetType(String))
            .Columns.Add("EstProjectValueAdj", GetType(Double))
            .Columns.Add("AccProjectSalesAdj", GetType(Double))
            .Columns.Add("RecognisedAmt", GetType(Double))
        End With

        With dtblTELNODORCost
            .Columns.Add("Fin_InvTELNODORSetupCode", GetType(String))
            .Columns.Add("Fin_Year_Code", GetType(String))
            .Columns.Add("Fin_Period_Code", GetType(String))
            .Columns.Add("EstProjectCostAdj", GetType(Double))
            .Columns.Add("AccCostAdj", GetType(Double))
            .Columns.Add("CostIncurred", GetType(Double))
        End With

        ' One DTA row per staged TELNODOR holds the figure from column L.
        With dtblPDCDTA
            .Columns.Add("Fin_InvTELNODORSetupCode", GetType(String))
            .Columns.Add("Fin_Year_Code", GetType(String))
            .Columns.Add("Fin_Period_Code", GetType(String))
            .Columns.Add("DTAAdj", GetType(Double))

        End With
    End Sub

    ''' <summary>
    ''' Checks that the twelve header captions, in this order, match the expected text and renames
    ''' each matching column to its internal name. Every column is checked even after a mismatch,
    ''' and the result is True unless one fails. A sheet with fewer than twelve columns raises an
    ''' exception, which is caught here and returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet, ByRef blnIsAssociate As Boolean) As Boolean

        Try
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The caption is lower-cased and compared with lower-case text, so
                            ' header case does not matter, but spacing and punctuation must match
                            ' exactly.
                            If Not .Columns(0).Caption.ToString.ToLower = "adv interco telnodor code" Then
                                'Not this column
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "TELNODORCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "adv interco telnodor description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "TELNODORDescription"
                            End If

                            ' In associate mode the three transaction headers carry the suffix, so
                            ' "Interco Tranx - Sales (Amt x Asso %)" matches there and fails in
                            ' plain mode.
                            If .Columns(2).Caption.ToString.ToLower <> "interco tranx - sales" & IIf(blnIsAssociate = True, " (amt x asso %)", "") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "SalesAmt"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "interco tranx - cos" & IIf(blnIsAssociate = True, " (amt x asso %)", "") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "COSAmt"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "interco tranx - adj" & IIf(blnIsAssociate = True, " (amt x asso %)", "") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "AdjAmt"
                            End If



                            ' The sales and cost headers in columns F to K are the same in both
                            ' modes.
                            If Not .Columns(5).Caption.ToString.ToLower = "est proj value adj" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "EstProjectValueAdj"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "accum project sales adj" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "AccProjectSalesAdj"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "sales recognised" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "RecognisedAmt"
                            End If

                            If Not .Columns(8).Caption.ToString.ToLower = "est proj cost adj" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "EstProjectCostAdj"
                            End If

                            If Not .Columns(9).Caption.ToString.ToLower = "accum project incurred adj" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "AccCostAdj"
                            End If

                            If Not .Columns(10).Caption.ToString.ToLower = "cost incurred" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = "CostIncurred"
                            End If

                            ' DTA Adj takes the associate suffix just like the three transaction
                            ' columns.
                            If .Columns(11).Caption.ToString.ToLower <> "dta adj" & IIf(blnIsAssociate = True, " (amt x asso %)", "") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = "DTAAdj"
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception, such as a missing column index, counts as a wrong header.
            gf_ValidateExcelColumnName = False
        End Try

    End Function

    ''' <summary>
    ''' First pass, format only: it checks each row's cells without touching the database, logs
    ''' every problem against its column letter, and returns False if anything was logged. The row
    ''' passed to the log is i + 1, the row's position among the data rows counting from 1.
    ''' </summary>
    Private Function pf_ImportTELNODORExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Try
            Dim i As Integer
            Dim lblnOk As Boolean
            Dim arrAmt1() As String
            Dim arrAmt2() As String
            Dim arrAmt3() As String
            Dim arrAmt6() As String
            Dim arrAmt7() As String
            Dim arrAmt8() As String
            Dim arrAmt9() As String
            Dim arrAmt10() As String
            Dim arrAmt11() As String
            Dim arrAmt12() As String

            pf_ImportTELNODORExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For i = 0 To .Rows.Count - 1
                            ' lblnOk only tracks blank code or description. When either is blank,
                            ' every amount check for that row is skipped, so such a row logs only
                            ' its A or B errors.
                            lblnOk = True
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
                            ' Check Adv InterCo TELNODOR Code is not null or empty
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If IsDBStrNull(.Rows(i).Item("TELNODORCode")).Length = 0 Then
                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "A", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_BLANK), _
                                                    "Adv InterCo TELNODOR Code", sOrWorksheetName, "")
                                pf_ImportTELNODORExcelValidation = False
                                lblnOk = False
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
                            ' Check Adv InterCo TELNODOR Description is not null or empty
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
                            If IsDBStrNull(.Rows(i).Item("TELNODORDescription")).Length = 0 Then
                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "B", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_BLANK), _
                                                    "Adv InterCo TELNODOR Description", sOrWorksheetName, "")
                                pf_ImportTELNODORExcelValidation = False
                                lblnOk = False
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Sales amount rules are:
                            ' 1. Must be numeric
                            ' 2. Not allow negative
                            ' 3. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' A blank amount is not an error; the second pass stages it as 0.
                                If IsDBStrNull(.Rows(i).Item("SalesAmt")) <> "" Then
                                    ' Anything that IsNumeric rejects is logged as ET_NUMERIC and
                                    ' the sign and decimal checks are skipped for that cell.
                                    If Not IsNumeric(.Rows(i).Item("SalesAmt")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "C", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False

                                    Else
                                        ' Sales may not be negative, so -5 logs ET_POSITIVE
                                        ' against column C.
                                        If IsDBNumberNull(.Rows(i).Item("SalesAmt")) < 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "C", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_POSITIVE), "", sOrWorksheetName, "")
                                            pf_ImportTELNODORExcelValidation = False
                                        End If

                                        ' Decimals are found by splitting the cell's text on ".":
                                        ' "1200" gives one part and passes, "1200.5" gives two and
                                        ' logs ET_DECIMAL_PLACE. A value of zero skips the split,
                                        ' so "0.00" passes, and -3.5 logs both the sign and the
                                        ' decimal error.
                                        If IsDBNumberNull(.Rows(i).Item("SalesAmt")) <> 0 Then
                                            arrAmt1 = Trim(IsDBStrNull(.Rows(i).Item("SalesAmt"))).Split(".")
                                            If arrAmt1.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "C", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' COS amount rules are:
                            ' 1. Must be numeric
                            ' 2. Not allow negative
                            ' 3. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Same three rules as sales, logged against column D.
                                If IsDBStrNull(.Rows(i).Item("COSAmt")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("COSAmt")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "D", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("COSAmt")) < 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "D", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_POSITIVE), "", sOrWorksheetName, "")
                                            pf_ImportTELNODORExcelValidation = False
                                        End If

                                        If IsDBNumberNull(.Rows(i).Item("COSAmt")) <> 0 Then
                                            arrAmt2 = Trim(IsDBStrNull(.Rows(i).Item("COSAmt"))).Split(".")

                                            If arrAmt2.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "D", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Adj amount rules are:
                            ' 1. Must be numeric - can be +ve and -ve
                            ' 2. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Column E takes a sign, so -500 passes and -500.5 fails only the
                                ' decimal check.
                                If IsDBStrNull(.Rows(i).Item("AdjAmt")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("AdjAmt")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "E", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False

                                    Else
                                        ' The decimal check runs only for a non-zero value, as it
                                        ' does in every column here.
                                        If IsDBNumberNull(.Rows(i).Item("AdjAmt")) <> 0 Then
                                            arrAmt3 = Trim(IsDBStrNull(.Rows(i).Item("AdjAmt"))).Split(".")
                                            If arrAmt3.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "E", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If

                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Est Project Value Adj amount rules are:
                            ' 1. Must be numeric - can be +ve and -ve
                            ' 2. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Column F follows the same signed rules as E: numeric and whole,
                                ' with either sign.
                                If IsDBStrNull(.Rows(i).Item("EstProjectValueAdj")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("EstProjectValueAdj")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "F", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("EstProjectValueAdj")) <> 0 Then

                                            arrAmt6 = Trim(IsDBStrNull(.Rows(i).Item("EstProjectValueAdj"))).Split(".")
                                            If arrAmt6.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "F", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Accum Project Sales Adj amount rules are:
                            ' 1. Must be numeric - can be +ve and -ve
                            ' 2. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Column G is signed as well, so only non-numeric text or a
                                ' fractional part is logged.
                                If IsDBStrNull(.Rows(i).Item("AccProjectSalesAdj")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("AccProjectSalesAdj")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "G", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("AccProjectSalesAdj")) <> 0 Then
                                            arrAmt7 = Trim(IsDBStrNull(.Rows(i).Item("AccProjectSalesAdj"))).Split(".")
                                            If arrAmt7.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "G", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Sales recognised amount rules are:
                            ' 1. Must be numeric
                            ' 2. Not allow negative
                            ' 3. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Recognised sales in column H follow the unsigned rules, so a
                                ' negative figure logs ET_POSITIVE.
                                If IsDBStrNull(.Rows(i).Item("RecognisedAmt")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("RecognisedAmt")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "H", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("RecognisedAmt")) < 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "H", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_POSITIVE), "", sOrWorksheetName, "")
                                            pf_ImportTELNODORExcelValidation = False
                                        End If

                                        If IsDBNumberNull(.Rows(i).Item("RecognisedAmt")) <> 0 Then
                                            arrAmt8 = Trim(IsDBStrNull(.Rows(i).Item("RecognisedAmt"))).Split(".")
                                            If arrAmt8.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "H", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Est Project Cost Adj amount rules are:
                            ' 1. Must be numeric - can be +ve and -ve
                            ' 2. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                If IsDBStrNull(.Rows(i).Item("EstProjectCostAdj")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("EstProjectCostAdj")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "I", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("EstProjectCostAdj")) <> 0 Then
                                            arrAmt9 = Trim(IsDBStrNull(.Rows(i).Item("EstProjectCostAdj"))).Split(".")
                                            If arrAmt9.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "I", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Accum Project Incurred Adj amount rules are:
                            ' 1. Must be numeric - can be +ve and -ve
                            ' 2. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Column J is signed; only the numeric and whole-number checks
                                ' apply.
                                If IsDBStrNull(.Rows(i).Item("AccCostAdj")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("AccCostAdj")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "J", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("AccCostAdj")) <> 0 Then
                                            arrAmt10 = Trim(IsDBStrNull(.Rows(i).Item("AccCostAdj"))).Split(".")
                                            If arrAmt10.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "J", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Cost incurred amount rules are:
                            ' 1. Must be numeric
                            ' 2. Not allow negative
                            ' 3. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' Cost incurred in column K follows the unsigned rules, like sales
                                ' and recognised sales.
                                If IsDBStrNull(.Rows(i).Item("CostIncurred")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("CostIncurred")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "K", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("CostIncurred")) < 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "K", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_POSITIVE), "", sOrWorksheetName, "")
                                            pf_ImportTELNODORExcelValidation = False
                                        End If

                                        If IsDBNumberNull(.Rows(i).Item("CostIncurred")) <> 0 Then
                                            arrAmt11 = Trim(IsDBStrNull(.Rows(i).Item("CostIncurred"))).Split(".")
                                            If arrAmt11.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "K", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            ' Dta Adj amount rules are:
                            ' 1. Must be numeric - can be +ve and -ve
                            ' 2. Cannot have decimal places
                            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                            If lblnOk = True Then
                                ' DTA in column L is signed, the last of the twelve columns
                                ' checked.
                                If IsDBStrNull(.Rows(i).Item("DTAAdj")) <> "" Then
                                    If Not IsNumeric(.Rows(i).Item("DTAAdj")) Then
                                        'Not numeric
                                        pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(i + 1), _
                                                                                              CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_NUMERIC), "", sOrWorksheetName, "")
                                        pf_ImportTELNODORExcelValidation = False
                                    Else

                                        If IsDBNumberNull(.Rows(i).Item("DTAAdj")) <> 0 Then
                                            arrAmt12 = Trim(IsDBStrNull(.Rows(i).Item("DTAAdj"))).Split(".")
                                            If arrAmt12.Length > 1 Then
                                                pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(i + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DECIMAL_PLACE), "", sOrWorksheetName, "")
                                                pf_ImportTELNODORExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception ends the pass with False; the caller then writes out whatever the log
            ' holds so far.
            pf_ImportTELNODORExcelValidation = False
        End Try

    End Function

    'Validate the excel records and move them into the staging datatables
    Private Function gf_ValidatedImportTELNODORExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef blnIsAssociate As Boolean, _
                                                ByRef dtblTELNODORMain As DataTable, ByRef dtblTELNODORTranx As DataTable, ByRef dtblTELNODORSales As DataTable, ByRef dtblTELNODORCost As DataTable, ByRef dtblPDCDTA As DataTable, ByRef sOrWorksheetName As String) As Boolean




        ' This is the second pass. For each row it checks that the code and description match one
        ' setup row, that the code is not repeated in the file, that the TELNODOR's associate flag
        ' matches the mode, and that a linked TELNODOR has no sales or cost figures. Rows that pass go
        ' into the staging tables; rows that fail are logged and skipped. Any failure returns
        ' False, and the caller then saves nothing, even though the staging tables may hold the
        ' rows that passed.
        Dim drinsertrowmain As DataRow
        Dim drinsertrowtranx As DataRow
        Dim drinsertrowsales As DataRow
        Dim drinsertrowcost As DataRow
        Dim drinsertrowdta As DataRow
        Dim tmpDr() As DataRow

        Try

            ' Starts True and is cleared by any logged error; rows that pass keep going into
            ' staging either way.
            gf_ValidatedImportTELNODORExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            Dim lintI As Integer
                            Dim blnOk As Boolean
                            Dim sFin_InvTELNODORSetupCode As String
                            Dim sFin_LinkInvTELNODORSetupCode As String

                            Dim dblRetrieveIsAssociate As Double
                            Dim dblSalesAmt As Double
                            Dim dblCOSAmt As Double
                            Dim dblAdjAmt As Double
                            Dim dblRecognisedAmt As Double
                            Dim dblEstProjectValueAdj As Double
                            Dim dblAccProjectSalesAdj As Double
                            Dim dblEstProjectCostAdj As Double
                            Dim dblAccCostAdj As Double
                            Dim dblCostIncurred As Double
                            Dim dblDTAAdj As Double


                            For lintI = 0 To .Rows.Count - 1
                                ' Each check below runs only while blnOk holds, so a row that is
                                ' not found in setup logs only ET_NOT_EXIST and reaches no later
                                ' checks.
                                blnOk = True

                                ' "0" stands for "no code". For the link code it keeps meaning
                                ' "not linked" when the lookup fails or the TELNODOR has no link, and
                                ' that is what the checks below and the save rely on.
                                sFin_InvTELNODORSetupCode = "0"
                                sFin_LinkInvTELNODORSetupCode = "0"
                                dblRetrieveIsAssociate = 0
                                dblSalesAmt = 0
                                dblCOSAmt = 0
                                dblAdjAmt = 0
                                dblEstProjectValueAdj = 0
                                dblAccProjectSalesAdj = 0
                                dblRecognisedAmt = 0
                                dblEstProjectCostAdj = 0
                                dblAccCostAdj = 0
                                dblCostIncurred = 0
                                dblDTAAdj = 0

                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                ' Check Code exist in m_InvTELNODORSetup_Main (if exist - blnOK = True else 
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                If Not gf_ValidatedTELNODOR(Trim(.Rows(lintI).Item("TELNODORCode")), Trim(.Rows(lintI).Item("TELNODORDescription")), sFin_InvTELNODORSetupCode, sFin_LinkInvTELNODORSetupCode, dblRetrieveIsAssociate) Then
                                    ' Code and description must both match one setup row in the
                                    ' current group, so a correct code with an edited description
                                    ' fails here. They are not null at this point, because the
                                    ' first pass rejected blanks and the caller stops when that
                                    ' pass fails.
                                    pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "A", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_EXIST_TYPE.ET_NOT_EXIST), "Adv InterCo TELNODOR", sOrWorksheetName, "")
                                    gf_ValidatedImportTELNODORExcel = False
                                    blnOk = False                                      'record not ready to import as it fail the validation
                                End If

                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                ' If Blnok = True then Check if primary key had been inserted before (in Datatable)
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                If blnOk = True Then
                                    ' The first row has nothing staged yet, so it skips the
                                    ' duplicate search.
                                    If dtblTELNODORMain.Rows.Count > 0 Then
                                        ' Duplicates are judged by the internal setup code. If the
                                        ' same TELNODOR is on rows 2 and 5, row 2 is staged and
                                        ' row 5 is logged as ET_DUPLICATE against column A.
                                        tmpDr = dtblTELNODORMain.Select("Fin_InvTELNODORSetupCode = '" & sFin_InvTELNODORSetupCode & "'")
                                        If tmpDr.Length > 0 Then
                                            'won't save if already existed in inserting staging datatable
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "A", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_DUPLICATE), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If
                                    End If
                                End If

                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                'To make sure the TELNODOR matches the associate type being imported
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                If blnOk = True Then

                                    ' dblRetrieveIsAssociate is a Double, but gf_ValidatedTELNODOR
                                    ' takes it as a ByRef Boolean. The value is copied back into
                                    ' the Double on return, so True arrives as -1 and False as 0.
                                    ' In this comparison blnIsAssociate is widened to Double the
                                    ' same way (True becomes -1), so a matching flag compares
                                    ' equal in both modes: -1 with -1, or 0 with 0.
                                    If blnIsAssociate <> dblRetrieveIsAssociate Then
                                        ' The error type depends on which mode is running. A plain
                                        ' import that meets an associate TELNODOR logs
                                        ' ET_ADJ_TELNODOR_NO_SALES. An associate import that meets a
                                        ' non-associate TELNODOR logs ET_ASSO_TELNODOR_NO_SALES. Both go
                                        ' against column A of that row.
                                        If Not blnIsAssociate Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "A", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_TELNODOR_NO_SALES), "", sOrWorksheetName, "")
                                        Else
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "A", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ASSO_TELNODOR_NO_SALES), "", sOrWorksheetName, "")
                                        End If

                                        gf_ValidatedImportTELNODORExcel = False
                                        blnOk = False
                                    End If

                                End If


                                ' Amounts are read only for rows that are still valid; blank cells
                                ' keep the 0 set at the top of the loop.
                                If blnOk = True Then

                                    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                    'Check and pass data to dblXX
                                    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                    If IsDBStrNull(.Rows(lintI).Item("SalesAmt")) <> "" Then
                                        dblSalesAmt = IsDBNumberNull(.Rows(lintI).Item("SalesAmt"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("COSAmt")) <> "" Then
                                        dblCOSAmt = IsDBNumberNull(.Rows(lintI).Item("COSAmt"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("AdjAmt")) <> "" Then
                                        dblAdjAmt = IsDBNumberNull(.Rows(lintI).Item("AdjAmt"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("EstProjectValueAdj")) <> "" Then
                                        dblEstProjectValueAdj = IsDBNumberNull(.Rows(lintI).Item("EstProjectValueAdj"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("AccProjectSalesAdj")) <> "" Then
                                        dblAccProjectSalesAdj = IsDBNumberNull(.Rows(lintI).Item("AccProjectSalesAdj"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("RecognisedAmt")) <> "" Then
                                        dblRecognisedAmt = IsDBNumberNull(.Rows(lintI).Item("RecognisedAmt"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("EstProjectCostAdj")) <> "" Then
                                        dblEstProjectCostAdj = IsDBNumberNull(.Rows(lintI).Item("EstProjectCostAdj"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("AccCostAdj")) <> "" Then
                                        dblAccCostAdj = IsDBNumberNull(.Rows(lintI).Item("AccCostAdj"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("CostIncurred")) <> "" Then
                                        dblCostIncurred = IsDBNumberNull(.Rows(lintI).Item("CostIncurred"))
                                    End If

                                    If IsDBStrNull(.Rows(lintI).Item("DTAAdj")) <> "" Then
                                        dblDTAAdj = IsDBNumberNull(.Rows(lintI).Item("DTAAdj"))
                                    End If

                                End If

                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                'To make sure no Sales & Cost adjustment is keyed in for a linked TELNODOR
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                If blnOk = True Then
                                    ' A linked TELNODOR may carry transaction and DTA amounts, but the
                                    ' sales and cost columns F to K must be blank or zero. Each
                                    ' non-zero one is logged against its own column.
                                    If sFin_LinkInvTELNODORSetupCode <> "0" Then
                                        ' For example, a linked TELNODOR with 1000 in H and 0 in K
                                        ' logs one ET_ADJ_MISSING against H, and nothing from that
                                        ' row is staged.
                                        If dblEstProjectValueAdj <> 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "F", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If

                                        If dblAccProjectSalesAdj <> 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "G", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If

                                        If dblRecognisedAmt <> 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "H", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If

                                        If dblEstProjectCostAdj <> 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "I", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If

                                        If dblAccCostAdj <> 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "J", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If

                                        If dblCostIncurred <> 0 Then
                                            pclsImportJournalTool.ps_ImportJournalExcelValidation(tblErrorLog, "K", CStr(lintI + 1), CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", sOrWorksheetName, "")
                                            gf_ValidatedImportTELNODORExcel = False
                                            blnOk = False
                                        End If
                                    End If
                                End If

                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                'Insert into datatable 
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                If blnOk = True Then

                                    'Insert a datarow from vardatacode
                                    drinsertrowmain = dtblTELNODORMain.NewRow
                                    ' Main gets one row per accepted TELNODOR, and both the save
                                    ' loop and the schedule loop walk it in this order.
                                    drinsertrowmain.Item("Fin_InvTELNODORSetupCode") = sFin_InvTELNODORSetupCode
                                    drinsertrowmain.Item("Fin_LinkInvTELNODORSetupCode") = sFin_LinkInvTELNODORSetupCode
                                    dtblTELNODORMain.Rows.Add(drinsertrowmain)

                                    'Insert a datarow from vardatacode
                                    drinsertrowtranx = dtblTELNODORTranx.NewRow
                                    ' The year and period staged here are the import's; the save
                                    ' passes its own arguments for them again.
                                    drinsertrowtranx.Item("Fin_InvTELNODORSetupCode") = sFin_InvTELNODORSetupCode
                                    drinsertrowtranx.Item("Fin_Year_Code") = sFinYearCode
                                    drinsertrowtranx.Item("Fin_Period_Code") = sFinPeriodCode
                                    drinsertrowtranx.Item("SalesAmt") = dblSalesAmt
                                    drinsertrowtranx.Item("COSAmt") = dblCOSAmt
                                    drinsertrowtranx.Item("AdjAmt") = dblAdjAmt
                                    dtblTELNODORTranx.Rows.Add(drinsertrowtranx)

                                    'Insert a datarow from vardatacode
                                    If sFin_LinkInvTELNODORSetupCode = "0" Then
                                        ' Sales and cost rows are staged only for unlinked
                                        ' TELNODORs, the same test the save uses before writing
                                        ' them, so the saver finds a row whenever it looks.
                                        drinsertrowsales = dtblTELNODORSales.NewRow
                                        drinsertrowsales.Item("Fin_InvTELNODORSetupCode") = sFin_InvTELNODORSetupCode
                                        drinsertrowsales.Item("Fin_Year_Code") = sFinYearCode
                                        drinsertrowsales.Item("Fin_Period_Code") = sFinPeriodCode
                                        drinsertrowsales.Item("EstProjectValueAdj") = dblEstProjectValueAdj
                                        drinsertrowsales.Item("AccProjectSalesAdj") = dblAccProjectSalesAdj
                                        drinsertrowsales.Item("RecognisedAmt") = dblRecognisedAmt
                                        dtblTELNODORSales.Rows.Add(drinsertrowsales)

                                        'Insert a datarow from vardatacode
                                        drinsertrowcost = dtblTELNODORCost.NewRow
                                        drinsertrowcost.Item("Fin_InvTELNODORSetupCode") = sFin_InvTELNODORSetupCode
                                        drinsertrowcost.Item("Fin_Year_Code") = sFinYearCode
                                        drinsertrowcost.Item("Fin_Period_Code") = sFinPeriodCode
                                        drinsertrowcost.Item("EstProjectCostAdj") = dblEstProjectCostAdj
                                        drinsertrowcost.Item("AccCostAdj") = dblAccCostAdj
                                        drinsertrowcost.Item("CostIncurred") = dblCostIncurred
                                        dtblTELNODORCost.Rows.Add(drinsertrowcost)

                                    End If

                                    ' DTA is staged for every accepted TELNODOR, linked or not.
                                    drinsertrowdta = dtblPDCDTA.NewRow
                                    drinsertrowdta.Item("Fin_InvTELNODORSetupCode") = sFin_InvTELNODORSetupCode
                                    drinsertrowdta.Item("Fin_Year_Code") = sFinYearCode
                                    drinsertrowdta.Item("Fin_Period_Code") = sFinPeriodCode
                                    drinsertrowdta.Item("DTAAdj") = dblDTAAdj
                                    dtblPDCDTA.Rows.Add(drinsertrowdta)

                                End If

                            Next
                        End If


                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception is reported and the pass fails; any rows already staged stay there, but
            ' the caller saves nothing.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportTELNODORExcel = False

        End Try
    End Function

    ''' <summary>
    ''' Looks up one setup by group, code and description and returns True when a row exists. When
    ''' no row matches, the ByRef outputs are left untouched, so the caller's "0" defaults and its 0
    ''' associate flag remain.
    ''' </summary>
    Private Function gf_ValidatedTELNODOR(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_InvTELNODORSetupCode As String, ByRef sFin_LinkInvTELNODORSetupCode As String, ByRef blnRetrieveRecordIsAssociate As Boolean) As Boolean

        Try
            Dim sSQL As String
            Dim ds As DataSet
            gf_ValidatedTELNODOR = False
            sSQL = ""
            ds = New DataSet
            Dim sCodeTemp As String
            Dim sDescTemp As String

            ' Quotes are doubled in copies, so the ByRef arguments the caller passed stay as they
            ' were.
            sCodeTemp = sCode
            sCodeTemp = sCodeTemp.Replace("'", "''")

            sDescTemp = sDesc
            sDescTemp = sDescTemp.Replace("'", "''")

            ' Code and description must match exactly as stored, after the caller's Trim.
            sSQL = "SELECT Fin_InvTELNODORSetupCode, Fin_LinkInvTELNODORSetupCode, IsAssociate FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Code = '" & sCodeTemp & "' AND Description = '" & sDescTemp & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first matching row is used if several share the same code and
                        ' description.
                        If .Rows.Count > 0 Then
                            sFin_InvTELNODORSetupCode = .Rows(0)("Fin_InvTELNODORSetupCode")
                            sFin_LinkInvTELNODORSetupCode = .Rows(0)("Fin_LinkInvTELNODORSetupCode")
                            blnRetrieveRecordIsAssociate = .Rows(0)("IsAssociate")

                            gf_ValidatedTELNODOR = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' A failed query or conversion counts as not found, and the caller logs it as
            ' ET_NOT_EXIST.
            gf_ValidatedTELNODOR = False
        End Try

    End Function

    ''' <summary>
    ''' Saves the staged PDCs one by one, each in its own transaction. It returns False as soon as
    ''' one TELNODOR fails, and leaves the PDCs already committed in place.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef blnIsAssociate As Boolean, ByRef dtblTELNODORMain As DataTable, ByRef dtblTELNODORTranx As DataTable, ByRef dtblTELNODORSales As DataTable, ByRef dtblTELNODORCost As DataTable, ByRef dtblPDCDTA As DataTable) As Boolean
        Try
            gf_SaveRecord = True

            Dim lintI As Integer
            Dim sFinCode As String
            Dim sFin_LinkInvTELNODORSetupCode As String

            With dtblTELNODORMain
                'Extract record by row
                For lintI = 0 To .Rows.Count - 1

                    ' Both codes are read back from the staging row, where the second pass stored
                    ' them as text.
                    sFinCode = Trim(IsDBStrNull(.Rows(lintI).Item("Fin_InvTELNODORSetupCode")))

                    sFin_LinkInvTELNODORSetupCode = Trim(IsDBStrNull(.Rows(lintI).Item("Fin_LinkInvTELNODORSetupCode")))
                    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                    ' Save Record
                    '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                    clsConnection.gf_BeginTrans()

                    ' Each TELNODOR is saved in its own transaction, opened just before this call. If
                    ' one TELNODOR fails, only that TELNODOR is rolled back and the loop stops. PDCs earlier
                    ' in the table stay committed, and PDCs after it are not attempted.
                    If gf_SaveRecord(sFinCode, blnIsAssociate, sFinYearCode, sFinPeriodCode, sFin_LinkInvTELNODORSetupCode, dtblTELNODORTranx, dtblTELNODORSales, dtblTELNODORCost, dtblPDCDTA) = False Then
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                        ' After a False here the caller exits before the schedule loop, so no TELNODOR
                        ' from this file is recalculated, including the ones already committed
                        ' above.
                        Exit For
                    End If
                    ' Commits only after every write for this TELNODOR has succeeded.
                    clsConnection.gf_CommitTrans()

                Next
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' This saves one TELNODOR inside the caller's transaction. It first removes the TELNODOR's rows for this
    ''' period, then writes the audit row, then inserts the transaction row, the sales and cost rows
    ''' (unlinked PDCs only), and the DTA row. Deleting first means importing the same period again
    ''' replaces the figures instead of adding a second set. Any False makes the caller roll back.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef blnIsAssociate As Boolean, ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef sFin_LinkInvTELNODORSetupCode As String, _
                                    ByRef dtblTELNODORTranx As DataTable, ByRef dtblTELNODORSales As DataTable, _
                                    ByRef dtblTELNODORCost As DataTable, ByRef dtblPDCDTA As DataTable) As Boolean

        Try
            gf_SaveRecord = True

            Dim sTableName As String
            Dim sActionType As String
            Dim sExistingCode As String
            Dim sColumnAry As String

            sTableName = ""
            sActionType = ""
            sColumnAry = ""

            sExistingCode = ""
            ' Fetches the setup's Code for the audit row. Its result is not checked, and
            ' sExistingCode stays "" when no row is found.
            gf_RetrieveRecord(sFinCode, sExistingCode)

            'Delete transaction
            If gf_DeleteRecord(sFinCode, sFinPeriodCode) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' Recorded as "Update" because the period's rows for an existing setup are replaced.
            sActionType = "Update"
            ' The audit table name follows the import mode, while the code above is always read
            ' from M_InvTELNODORSetup_Main.
            If blnIsAssociate = False Then
                sTableName = "M_InvTELNODORSetup_Main"
            Else
                sTableName = "M_InvTELNODORSetup_Asso"
            End If

            ' The table name goes where the import's audit call puts the form name, the TELNODOR's
            ' Code goes in the fifth argument, and True marks this call as different from the
            ' file-level audit call.
            If gf_AuditTrialInsert(sTableName, "", "", "", sExistingCode, "", "", "", "", "", "", "", "", sColumnAry, sActionType, True, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The transaction row goes first and is written for every TELNODOR.
            If gf_SaveTranxRecord(sFinCode, sFinYearCode, sFinPeriodCode, dtblTELNODORTranx) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The same "0" test as the staging step, so linked TELNODORs skip both sales and cost.
            If sFin_LinkInvTELNODORSetupCode = "0" Then

                If gf_SaveSalesRecord(sFinCode, sFinYearCode, sFinPeriodCode, dtblTELNODORSales) = False Then
                    gf_SaveRecord = False
                    Exit Function
                End If

                If gf_SaveCostRecord(sFinCode, sFinYearCode, sFinPeriodCode, dtblTELNODORCost) = False Then
                    gf_SaveRecord = False
                    Exit Function
                End If


            End If

            ' DTA comes last and is written whether or not the TELNODOR is linked.
            If gf_SaveDTARecord(sFinCode, sFinYearCode, sFinPeriodCode, dtblPDCDTA) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception is rolled back and reported here before the False reaches the caller.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Reads the setup's Code for a given internal code. The ByRef sExistingCode keeps whatever it
    ''' held when no row comes back or the query throws, because exceptions are dropped here.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sExistingCode As String) As Boolean
        Try
            Dim sSQL As String
            Dim ds As DataSet
            ds = New DataSet


            ' Looks the code up in M_InvTELNODORSetup_Main only, whichever mode the import runs
            ' in.
            sSQL = "SELECT Code FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_InvTELNODORSetupCode = '" & sFinCode.Replace("'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingCode = Trim(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Removes one setup's detail rows for one period through a stored procedure and returns True
    ''' once it has run. A code of "0" or "" leaves through Exit Function with the default False, so
    ''' the caller rolls back that TELNODOR.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinPeriodCode As String) As Boolean

        Try
            Dim paramFin_InvTELNODORSetupCode As SqlParameter
            Dim paramFin_Period_Code As SqlParameter
            Dim sSearchType As String

            ' "0" is the no-code marker set during the second pass, so nothing is deleted for it.
            If sFinCode = "0" Then Exit Function
            If sFinCode = "" Then Exit Function

            sSearchType = ""
            sSearchType = "Finproc_M_InvTELNODORSetup_DetailDelete_ByPeriod"

            ' The parameters are typed Int but get string values; the conversion happens when the
            ' command runs, and a value that is not numeric throws into the catch below.
            paramFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            paramFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            paramFin_InvTELNODORSetupCode.Value = sFinCode
            paramFin_Period_Code.Value = sFinPeriodCode

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSearchType, paramFin_InvTELNODORSetupCode, paramFin_Period_Code)
            gf_DeleteRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Writes the TELNODOR's transaction row for the import period. Only sales, COS and adjustment come
    ''' from the sheet; the other amounts are sent as 0. The year and period come from the
    ''' arguments, not from the staged row. Errors are reported here and returned as False.
    ''' </summary>
    Private Function gf_SaveTranxRecord(ByRef sFinCode As String, ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef dtblTELNODORTranx As DataTable) As Boolean

        Dim tmpDr() As DataRow
        Try
            gf_SaveTranxRecord = True

            Dim paramFin_InvTELNODORSetupCode As SqlParameter
            Dim paramFin_Year_Code As SqlParameter
            Dim paramFin_Period_Code As SqlParameter
            Dim paramSalesAmt As SqlParameter
            Dim paramCOSAmt As SqlParameter
            Dim paramUPRAmt As SqlParameter
            Dim paramUPRBalBf As SqlParameter
            Dim paramAdjAmt As SqlParameter
            Dim paramAddition As SqlParameter
            Dim paramUPRCf As SqlParameter
            Dim paramDispAmt As SqlParameter

            Dim sInsertType As String

            Dim lintI As Integer

            ' Both the procedure name and its eleven parameters are fixed; the parameter objects
            ' are built once and reused for every matching row.
            sInsertType = "Finproc_M_InvTELNODORSetup_TranxInsert"

            paramFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            paramFin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            paramFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            paramSalesAmt = New SqlParameter("@SalesAmt", SqlDbType.Decimal)
            paramCOSAmt = New SqlParameter("@COSAmt", SqlDbType.Decimal)
            paramUPRAmt = New SqlParameter("@UPRAmt", SqlDbType.Decimal)
            paramUPRBalBf = New SqlParameter("@UPRBalBf", SqlDbType.Decimal)
            paramAdjAmt = New SqlParameter("@AdjAmt", SqlDbType.Decimal)
            paramAddition = New SqlParameter("@Addition", SqlDbType.Decimal)
            paramUPRCf = New SqlParameter("@UPRCf", SqlDbType.Decimal)
            paramDispAmt = New SqlParameter("@DispAmt", SqlDbType.Decimal)


            ' Staging holds at most one row per TELNODOR because duplicates were rejected, but the loop
            ' writes every matching row.
            tmpDr = dtblTELNODORTranx.Select("Fin_InvTELNODORSetupCode = '" & sFinCode & "'")
            If tmpDr.Length > 0 Then
                For lintI = 0 To tmpDr.Length - 1


                    ' Each pass through the loop overwrites every parameter value, so nothing
                    ' carries over from the previous row.
                    paramFin_InvTELNODORSetupCode.Value = sFinCode
                    paramFin_Year_Code.Value = sFinYearCode
                    paramFin_Period_Code.Value = sFinPeriodCode

                    ' The staged Double goes into a Decimal parameter; IsDBNumberNull covers a
                    ' null cell.
                    paramSalesAmt.Value = IsDBNumberNull(tmpDr(lintI).Item("SalesAmt"))
                    paramCOSAmt.Value = IsDBNumberNull(tmpDr(lintI).Item("COSAmt"))
                    paramUPRAmt.Value = 0
                    paramUPRBalBf.Value = 0
                    paramAdjAmt.Value = IsDBNumberNull(tmpDr(lintI).Item("AdjAmt"))
                    paramAddition.Value = 0
                    paramUPRCf.Value = 0
                    paramDispAmt.Value = 0

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sInsertType, paramFin_InvTELNODORSetupCode, paramFin_Year_Code, paramFin_Period_Code, paramSalesAmt, paramCOSAmt, _
                                                            paramUPRAmt, paramUPRBalBf, paramAdjAmt, paramAddition, paramUPRCf, paramDispAmt)

                Next
            End If


        Catch ex As Exception
            ' The error is reported here, so the caller only rolls back without a second message.
            gf_SaveTranxRecord = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Writes the sales row for one unlinked TELNODOR. Only EstProjectValueAdj, AccProjectSalesAdj
    ''' and RecognisedAmt come from the sheet; the brought-forward, carried-forward and percentage
    ''' values are sent as 0. When no staged row matches, nothing is written and True is returned.
    ''' </summary>
    Private Function gf_SaveSalesRecord(ByRef sFinCode As String, ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef dtblTELNODORSales As DataTable) As Boolean

        Dim tmpDr() As DataRow
        Try
            gf_SaveSalesRecord = True

            Dim paramFin_InvTELNODORSetupCode As SqlParameter
            Dim paramFin_Year_Code As SqlParameter
            Dim paramFin_Period_Code As SqlParameter
            Dim paramEstProjectValueBf As SqlParameter
            Dim paramEstProjectValueAdj As SqlParameter
            Dim paramEstProjectValueCf As SqlParameter
            Dim paramAccProjectSalesBf As SqlParameter
            Dim paramAccProjectSalesAdj As SqlParameter
            Dim paramRecognisedAmt As SqlParameter
            Dim paramAccProjectSalesCf As SqlParameter
            Dim paramProjectSalesPercentage As SqlParameter

            Dim sInsertType As String

            Dim lintI As Integer

            sInsertType = "Finproc_M_InvTELNODORSetup_SalesInsert"

            paramFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            paramFin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            paramFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramEstProjectValueBf = New SqlParameter("@EstProjectValueBf", SqlDbType.Decimal)
            paramEstProjectValueAdj = New SqlParameter("@EstProjectValueAdj", SqlDbType.Decimal)
            paramEstProjectValueCf = New SqlParameter("@EstProjectValueCf", SqlDbType.Decimal)
            paramAccProjectSalesBf = New SqlParameter("@AccProjectSalesBf", SqlDbType.Decimal)
            paramAccProjectSalesAdj = New SqlParameter("@AccProjectSalesAdj", SqlDbType.Decimal)
            paramRecognisedAmt = New SqlParameter("@RecognisedAmt", SqlDbType.Decimal)
            paramAccProjectSalesCf = New SqlParameter("@AccProjectSalesCf", SqlDbType.Decimal)
            paramProjectSalesPercentage = New SqlParameter("@ProjectSalesPercentage", SqlDbType.Decimal)

            ' Finds the staged sales rows for this TELNODOR; year and period come from the
            ' arguments, not from the row.
            tmpDr = dtblTELNODORSales.Select("Fin_InvTELNODORSetupCode = '" & sFinCode & "'")
            If tmpDr.Length > 0 Then
                For lintI = 0 To tmpDr.Length - 1


                    paramFin_InvTELNODORSetupCode.Value = sFinCode
                    paramFin_Year_Code.Value = sFinYearCode
                    paramFin_Period_Code.Value = sFinPeriodCode

                    ' Only the three adjustments typed into the sheet are passed; the zeros fill
                    ' the procedure's other inputs.
                    paramEstProjectValueBf.Value = 0
                    paramEstProjectValueAdj.Value = IsDBNumberNull(tmpDr(lintI).Item("EstProjectValueAdj"))
                    paramEstProjectValueCf.Value = 0
                    paramAccProjectSalesBf.Value = 0
                    paramAccProjectSalesAdj.Value = IsDBNumberNull(tmpDr(lintI).Item("AccProjectSalesAdj"))
                    paramRecognisedAmt.Value = IsDBNumberNull(tmpDr(lintI).Item("RecognisedAmt"))
                    paramAccProjectSalesCf.Value = 0
                    paramProjectSalesPercentage.Value = 0


                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sInsertType, paramFin_InvTELNODORSetupCode, paramFin_Year_Code, paramFin_Period_Code, paramEstProjectValueBf, paramEstProjectValueAdj, _
                                                            paramEstProjectValueCf, paramAccProjectSalesBf, paramAccProjectSalesAdj, paramRecognisedAmt, paramAccProjectSalesCf, paramProjectSalesPercentage)

                Next
            End If


        Catch ex As Exception
            gf_SaveSalesRecord = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Writes the cost row for one unlinked TELNODOR in the same way as the sales row:
    ''' EstProjectCostAdj, AccCostAdj and CostIncurred come from the sheet, and the other inputs are
    ''' 0. No matching staged row means no insert and a True result.
    ''' </summary>
    Private Function gf_SaveCostRecord(ByRef sFinCode As String, ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef dtblTELNODORCost As DataTable) As Boolean

        Dim tmpDr() As DataRow
        Try
            gf_SaveCostRecord = True

            Dim paramFin_InvTELNODORSetupCode As SqlParameter
            Dim paramFin_Year_Code As SqlParameter
            Dim paramFin_Period_Code As SqlParameter
            Dim paramEstProjectCostBf As SqlParameter
            Dim paramEstProjectCostAdj As SqlParameter
            Dim paramEstProjectCostCf As SqlParameter
            Dim paramAccCostIncurredBf As SqlParameter
            Dim paramAccCostAdj As SqlParameter
            Dim paramCostIncurred As SqlParameter
            Dim paramAccCostIncurredCf As SqlParameter
            Dim paramProjectCostsPercentage As SqlParameter

            Dim sInsertType As String

            Dim lintI As Integer

            sInsertType = "Finproc_M_InvTELNODORSetup_CostsInsert"

            paramFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            paramFin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            paramFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramEstProjectCostBf = New SqlParameter("@EstProjectCostBf", SqlDbType.Decimal)
            paramEstProjectCostAdj = New SqlParameter("@EstProjectCostAdj", SqlDbType.Decimal)
            paramEstProjectCostCf = New SqlParameter("@EstProjectCostCf", SqlDbType.Decimal)
            paramAccCostIncurredBf = New SqlParameter("@AccCostIncurredBf", SqlDbType.Decimal)
            paramAccCostAdj = New SqlParameter("@AccCostAdj", SqlDbType.Decimal)
            paramCostIncurred = New SqlParameter("@CostIncurred", SqlDbType.Decimal)
            paramAccCostIncurredCf = New SqlParameter("@AccCostIncurredCf", SqlDbType.Decimal)
            paramProjectCostsPercentage = New SqlParameter("@ProjectCostsPercentage", SqlDbType.Decimal)

            ' Staged cost rows exist only for unlinked TELNODORs, matching the only place this is
            ' called from.
            tmpDr = dtblTELNODORCost.Select("Fin_InvTELNODORSetupCode = '" & sFinCode & "'")
            If tmpDr.Length > 0 Then
                For lintI = 0 To tmpDr.Length - 1


                    paramFin_InvTELNODORSetupCode.Value = sFinCode
                    paramFin_Year_Code.Value = sFinYearCode
                    paramFin_Period_Code.Value = sFinPeriodCode

                    ' The three staged cost figures come from columns I, J and K, and the
                    ' remaining inputs are zero.
                    paramEstProjectCostBf.Value = 0
                    paramEstProjectCostAdj.Value = IsDBNumberNull(tmpDr(lintI).Item("EstProjectCostAdj"))
                    paramEstProjectCostCf.Value = 0
                    paramAccCostIncurredBf.Value = 0
                    paramAccCostAdj.Value = IsDBNumberNull(tmpDr(lintI).Item("AccCostAdj"))
                    paramCostIncurred.Value = IsDBNumberNull(tmpDr(lintI).Item("CostIncurred"))
                    paramAccCostIncurredCf.Value = 0
                    paramProjectCostsPercentage.Value = 0


                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sInsertType, paramFin_InvTELNODORSetupCode, paramFin_Year_Code, paramFin_Period_Code, paramEstProjectCostBf, paramEstProjectCostAdj, _
                                                            paramEstProjectCostCf, paramAccCostIncurredBf, paramAccCostAdj, paramCostIncurred, paramAccCostIncurredCf, paramProjectCostsPercentage)

                Next
            End If


        Catch ex As Exception
            gf_SaveCostRecord = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Writes the DTA row for every TELNODOR, linked or not. Only DTAAdj comes from the sheet; the other
    ''' amounts are sent as 0.
    ''' </summary>
    Private Function gf_SaveDTARecord(ByRef sFinCode As String, ByRef sFinYearCode As String, ByRef sFinPeriodCode As String, ByRef dtblPDCDTA As DataTable) As Boolean

        Dim tmpDr() As DataRow
        Try
            gf_SaveDTARecord = True

            Dim paramFin_InvTELNODORSetupCode As SqlParameter
            Dim paramFin_Year_Code As SqlParameter
            Dim paramFin_Period_Code As SqlParameter
            Dim paramDTABalBf As SqlParameter
            Dim paramDTAAdj As SqlParameter
            Dim paramDTAUPR As SqlParameter
            Dim paramDTATaxRateChanges As SqlParameter
            Dim paramDTAUPRRecognised As SqlParameter
            Dim paramDTABalCf As SqlParameter

            Dim sInsertType As String

            Dim lintI As Integer

            ' One insert per matching staged DTA row, all using the same parameter objects.
            sInsertType = "Finproc_M_InvTELNODORSetup_DTAInsert"

            paramFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            paramFin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            paramFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramDTABalBf = New SqlParameter("@DTABalBf", SqlDbType.Decimal)
            paramDTAAdj = New SqlParameter("@DTAAdj", SqlDbType.Decimal)
            paramDTAUPR = New SqlParameter("@DTAUPR", SqlDbType.Decimal)
            paramDTATaxRateChanges = New SqlParameter("@DTATaxRateChanges", SqlDbType.Decimal)
            paramDTAUPRRecognised = New SqlParameter("@DTAUPRRecognised", SqlDbType.Decimal)
            paramDTABalCf = New SqlParameter("@DTABalCf", SqlDbType.Decimal)

            ' An empty match writes nothing and still returns True.
            tmpDr = dtblPDCDTA.Select("Fin_InvTELNODORSetupCode = '" & sFinCode & "'")
            If tmpDr.Length > 0 Then
                For lintI = 0 To tmpDr.Length - 1


                    paramFin_InvTELNODORSetupCode.Value = sFinCode
                    paramFin_Year_Code.Value = sFinYearCode
                    paramFin_Period_Code.Value = sFinPeriodCode

                    paramDTABalBf.Value = 0
                    ' DTAAdj is the only figure taken from the sheet; the balances and other DTA
                    ' movements are sent as 0.
                    paramDTAAdj.Value = IsDBNumberNull(tmpDr(lintI).Item("DTAAdj"))
                    paramDTAUPR.Value = 0
                    paramDTATaxRateChanges.Value = 0
                    paramDTAUPRRecognised.Value = 0
                    paramDTABalCf.Value = 0


                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sInsertType, paramFin_InvTELNODORSetupCode, paramFin_Year_Code, paramFin_Period_Code, paramDTABalBf, paramDTAAdj, _
                                                            paramDTAUPR, paramDTATaxRateChanges, paramDTAUPRRecognised, paramDTABalCf)

                Next
            End If


        Catch ex As Exception
            gf_SaveDTARecord = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Runs Movement_InvTELNODOR_Schedule_Process for one TELNODOR. It is called after all saves are
    ''' committed, outside any transaction opened here. The returned data set is not used, and an
    ''' exception only turns the result into False.
    ''' </summary>
    Private Function gf_BatchProcess(ByRef sFin_InvTELNODORSetupCode As String) As Boolean
        Dim dtsData As DataSet
        Dim paramGroupCode As SqlParameter
        Dim paramFin_InvTELNODORSetupCode As SqlParameter
        Dim sSearchType As String

        Try
            gf_BatchProcess = True
            dtsData = New DataSet

            ' The procedure is given the group and the setup code, nothing about the period.
            sSearchType = "Movement_InvTELNODOR_Schedule_Process"

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)


            ' GroupId and the code, which is held as text, both go into Int parameters.
            paramGroupCode.Value = GroupId
            paramFin_InvTELNODORSetupCode.Value = sFin_InvTELNODORSetupCode

            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSearchType, paramGroupCode, paramFin_InvTELNODORSetupCode)

        Catch ex As Exception
            ' No message is shown, and the import's schedule loop does not look at this result.
            gf_BatchProcess = False
        End Try

    End Function


#End Region

#Region "Export TELNODOR Header Raw Data"

    ''' <summary>
    ''' Rebuilds the columns of both export tables. The transaction columns after the internal code
    ''' follow the same order as import columns A to L, TELNODORCode through DTAAdj.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' Rows and columns are both cleared, because adding a column name that already exists
            ' raises an error on a second export from the same instance.
            dtExportTELNODORTranx.Rows.Clear()
            dtExportTELNODORTranx.Columns.Clear()
            dtExportTELNODORSetup.Rows.Clear()
            dtExportTELNODORSetup.Columns.Clear()

            With dtExportTELNODORTranx
                .Columns.Add("Fin_InvTELNODORSetupCode", System.Type.GetType("System.String"))
                .Columns.Add("TELNODORCode", System.Type.GetType("System.String"))
                .Columns.Add("TELNODORDescription", System.Type.GetType("System.String"))
                .Columns.Add("SalesAmt", System.Type.GetType("System.Double"))
                .Columns.Add("COSAmt", System.Type.GetType("System.Double"))
                .Columns.Add("AdjAmt", System.Type.GetType("System.Double"))
                .Columns.Add("EstProjectValueAdj", System.Type.GetType("System.Double"))
                .Columns.Add("AccProjectSalesAdj", System.Type.GetType("System.Double"))
                .Columns.Add("RecognisedAmt", System.Type.GetType("System.Double"))
                .Columns.Add("EstProjectCostAdj", System.Type.GetType("System.Double"))
                .Columns.Add("AccCostAdj", System.Type.GetType("System.Double"))
                .Columns.Add("CostIncurred", System.Type.GetType("System.Double"))
                .Columns.Add("DTAAdj", System.Type.GetType("System.Double"))

            End With

            ' The setup table's columns must match the names that gf_InitializeExcel copies from
            ' the second result table.
            With dtExportTELNODORSetup
                .Columns.Add("Fin_InvTELNODORSetupCode", System.Type.GetType("System.String"))
                .Columns.Add("TELNODORCode", System.Type.GetType("System.String"))
                .Columns.Add("TELNODORDescription", System.Type.GetType("System.String"))
                .Columns.Add("SubGroup", System.Type.GetType("System.String"))
                .Columns.Add("LinkSetupTypeDesc", System.Type.GetType("System.String"))
                .Columns.Add("BuyingEntity", System.Type.GetType("System.String"))
                .Columns.Add("SellingEntity", System.Type.GetType("System.String"))
                .Columns.Add("SetupYear", System.Type.GetType("System.String"))
                .Columns.Add("SetupPeriod", System.Type.GetType("System.String"))
                .Columns.Add("CompletedProj", System.Type.GetType("System.String"))
            End With


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the export workbook in four steps: choose the file name, rebuild and fill lDSExport,
    ''' write it through the report-based writer, and rename the sheets. It then audits the export.
    ''' A False result comes from a declined overwrite, a failed fill, a failed audit or any
    ''' exception, and each of these is reported to the user.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef txtFileName As FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef sFormName As String, ByRef chkWithRecord As CheckBox, _
                                      ByRef cboFromPeriod As FMerge_LookUp, ByRef blnIsAssociate As Boolean) As Boolean

        Try
            gf_ExportTemplate = True

            Dim strPath As String
            Dim strFileName As String
            Dim strErr As String
            Dim btnresult As DialogResult

            strPath = txtDefaultLoc.Text.Trim
            strErr = ""

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            'Get the export file name
            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' The default name depends on the mode, so plain and associate exports of the same
                ' group and period do not share a file.
                If blnIsAssociate = False Then
                    strFileName = "Adv Interco Monthly Tranx_TELNODOR_"
                Else
                    strFileName = "Adv Interco Monthly Tranx_TELNODOR_Asso_"
                End If

                ' Year and period are joined with no separator, after the group name and an
                ' underscore.
                strFileName = strFileName & GroupName & "_" & CurrentYear & CurrentPeriod
            Else
                ' A typed name is used as it stands, apart from the character replacement below.
                strFileName = txtFileName.Text.Trim
            End If

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            ' 01. Replace the characters not allowed in a file name
            ' 02. If have same file name, show "Do you want to overwrite existing?" messagebox
            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=

            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            'check whether file exists before running macro
            If System.IO.File.Exists(strPath & "\" & strFileName & ".xls") Then
                ' Any answer other than Yes keeps the existing file and ends the export.
                btnresult = gclsError.gf_DialogResult("OverWriteExcel")
                If btnresult <> Windows.Forms.DialogResult.Yes Then
                    'Show Ok Msg Box
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The tables are reset before every fill, so rows from an earlier export do not carry
            ' into this one.
            gf_ClearDatatable()

            ' Only strErr decides whether the export stops; every False return sets it.
            gf_InitializeExcel(chkWithRecord, cboFromPeriod, blnIsAssociate, strErr)
            If strErr <> "" Then
                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                gf_ExportTemplate = False
                Exit Function
            End If

            'Move data from datatable to Excel link table
            Dim blnExportToBookOne As String = ""

            ' The viewer and the report names are only passed through to gf_ExecuteExcel, which
            ' writes the workbook.
            Dim pReportViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim strReportName As String
            Dim strQuerySpace As String
            Dim strTabName As String
            Dim strTemplateType As String

            strReportName = "AdvInterCoTELNODOR.rdlc"
            strQuerySpace = "DS_Temp_Rpt_QuanliyingSummary"

            ' The tab name follows the mode, like the default file name and the sheet names.
            If blnIsAssociate = False Then
                strTabName = "InvTELNODORAutomation"
            Else
                strTabName = "InvTELNODORAssoAutomation"
            End If

            strTemplateType = "ABC"
            ' The rename step opens strPath & "\" & strFileName & ".xls", so it relies on the
            ' writer having saved the workbook there.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, pReportViewer, lDSExport, strTabName, strQuerySpace, strReportName, strFileName, strTemplateType, blnExportToBookOne, strPath, "")
            ' Renaming the first sheet to "TELNODOR_Tranx" (or "TELNODOR_Tranx_Asso") is what lets the
            ' exported file be imported back.
            gf_ChangeWorksheetName(strPath, strFileName, blnIsAssociate)

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            'Insert Audit Trail
            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            If gf_AuditTrialInsert(sFormName, strFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                ' The audit row is written only after the file exists and its sheets are renamed.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Errors from the writer and from the rename both arrive here, because
            ' gf_ChangeWorksheetName rethrows.
            Dim strErrorMessage As String = ex.Message

            'System.IO.IOException
            'This is if the file is open while you try to replace it.
            If strErrorMessage.Contains("The process cannot access the file") And strErrorMessage.Contains("because it is being used by another process") Then
                ' The file-in-use case is matched on the wording of the exception message and
                ' replaced with a shorter explanation.
                strErrorMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

            ' Exit Function right after setting the result makes no difference at the end of the
            ' catch.
            gf_ExportTemplate = False
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Fills the two export tables from Movement_Export_InvTELNODOR_MonthlyTranx. The procedure must
    ''' return exactly two tables, transactions first and setup second; any other count sets
    ''' sErrorMsg and returns False. An exception returns False with its message in sErrorMsg.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef chkWithRecord As CheckBox, ByRef cboFromPeriod As FMerge_LookUp, ByRef blnIsAssociate As Boolean, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeExcel = True

            Dim lcounter As Integer

            Dim lDtsHardcodeSAPGLAmt As DataSet
            Dim dtExportTELNODORTranxCopy As DataTable
            Dim dtExportTELNODORSetupCopy As DataTable
            Dim drtempTranx As DataRow
            Dim drtempSetup As DataRow

            lDtsHardcodeSAPGLAmt = New DataSet

            dtExportTELNODORTranxCopy = New DataTable
            dtExportTELNODORSetupCopy = New DataTable

            'In this Dataset, store 2 datatables (Header n Detail)

            Dim paramGroupCode As SqlParameter
            Dim paramPeriodCode As SqlParameter
            Dim paramWithRecord As SqlParameter
            Dim paramIsAssociate As SqlParameter

            With lDSExport
                If .Tables.Count > 0 Then
                    ' Tables returns the same table objects the fields hold, so rows added through
                    ' these variables land in lDSExport and the report sees them.
                    dtExportTELNODORTranxCopy = .Tables(.Tables.IndexOf("dtExportTELNODORTranx"))
                    dtExportTELNODORSetupCopy = .Tables(.Tables.IndexOf("dtExportTELNODORSetup"))
                End If
            End With

            ' Emptied again in case the tables held rows from an earlier call.
            dtExportTELNODORTranxCopy.Rows.Clear()
            dtExportTELNODORSetupCopy.Rows.Clear()

            'create a new parameter searching record
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramPeriodCode = New SqlParameter("@FromPeriodCode", SqlDbType.Int)
            paramWithRecord = New SqlParameter("@blnWithRecord", SqlDbType.Bit)
            paramIsAssociate = New SqlParameter("@bIsAssociate", SqlDbType.Bit)

            ' The group, the chosen from-period, the with-record tick box and the mode are the
            ' only inputs to the export procedure.
            paramGroupCode.Value = GroupId
            paramPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' The Booleans go into Bit parameters.
            paramWithRecord.Value = chkWithRecord.Checked
            paramIsAssociate.Value = blnIsAssociate

            lDtsHardcodeSAPGLAmt = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_InvTELNODOR_MonthlyTranx", paramGroupCode, paramPeriodCode, paramWithRecord, paramIsAssociate)

            'returning no table when stored procedure return null record
            With lDtsHardcodeSAPGLAmt
                If .Tables.Count > 0 Then
                    ' The two result tables are named by position, transactions first, so the copy
                    ' steps below can find them with IndexOf.
                    If .Tables.Count = 2 Then
                        For lcounter = 0 To .Tables.Count - 1
                            If lcounter = 0 Then
                                .Tables(lcounter).TableName = "TELNODORTranx"
                            End If

                            If lcounter = 1 Then
                                .Tables(lcounter).TableName = "TELNODORSetup"
                            End If
                        Next
                    Else
                        ' Both wrong counts set the same message, which the caller shows and
                        ' treats as a failure.
                        sErrorMsg = "Error occur while rerieve export data"
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    gf_InitializeExcel = False
                    Exit Function
                End If
            End With

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            ' PT1 - Get TELNODOR Tranx Table
            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            With lDtsHardcodeSAPGLAmt
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("TELNODORTranx"))
                        ' An empty result adds no rows and is not an error, so the workbook still
                        ' gets written.
                        If .Rows.Count > 0 Then
                            For lcounter = 0 To .Rows.Count - 1
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                'reset all column value to blank except of those stated below
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                drtempTranx = dtExportTELNODORTranxCopy.NewRow

                                ' Columns are copied by name, so a result set without one of these
                                ' columns throws, and the message goes back through sErrorMsg.
                                drtempTranx.Item("Fin_InvTELNODORSetupCode") = .Rows(lcounter).Item("Fin_InvTELNODORSetupCode")
                                drtempTranx.Item("TELNODORCode") = .Rows(lcounter).Item("TELNODORCode")
                                drtempTranx.Item("TELNODORDescription") = .Rows(lcounter).Item("TELNODORDescription")
                                drtempTranx.Item("SalesAmt") = .Rows(lcounter).Item("SalesAmt")
                                drtempTranx.Item("COSAmt") = .Rows(lcounter).Item("COSAmt")
                                drtempTranx.Item("AdjAmt") = .Rows(lcounter).Item("AdjAmt")
                                drtempTranx.Item("EstProjectValueAdj") = .Rows(lcounter).Item("EstProjectValueAdj")
                                drtempTranx.Item("AccProjectSalesAdj") = .Rows(lcounter).Item("AccProjectSalesAdj")
                                drtempTranx.Item("RecognisedAmt") = .Rows(lcounter).Item("RecognisedAmt")
                                drtempTranx.Item("EstProjectCostAdj") = .Rows(lcounter).Item("EstProjectCostAdj")
                                drtempTranx.Item("AccCostAdj") = .Rows(lcounter).Item("AccCostAdj")
                                drtempTranx.Item("CostIncurred") = .Rows(lcounter).Item("CostIncurred")
                                drtempTranx.Item("DTAAdj") = .Rows(lcounter).Item("DTAAdj")

                                dtExportTELNODORTranxCopy.Rows.Add(drtempTranx)
                            Next
                        End If
                    End With
                End If
            End With

            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            ' PT2 - Get TELNODOR Setup Table
            '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
            With lDtsHardcodeSAPGLAmt
                If .Tables.Count > 0 Then
                    ' The same copy by name for the setup listing, in the order its columns were
                    ' added in gf_ClearDatatable.
                    With .Tables(.Tables.IndexOf("TELNODORSetup"))
                        If .Rows.Count > 0 Then
                            For lcounter = 0 To .Rows.Count - 1
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                'reset all column value to blank except of those stated below
                                '=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
                                drtempSetup = dtExportTELNODORSetupCopy.NewRow

                                drtempSetup.Item("Fin_InvTELNODORSetupCode") = .Rows(lcounter).Item("Fin_InvTELNODORSetupCode")
                                drtempSetup.Item("TELNODORCode") = .Rows(lcounter).Item("TELNODORCode")
                                drtempSetup.Item("TELNODORDescription") = .Rows(lcounter).Item("TELNODORDescription")
                                drtempSetup.Item("SubGroup") = .Rows(lcounter).Item("SubGroup")
                                drtempSetup.Item("LinkSetupTypeDesc") = .Rows(lcounter).Item("LinkSetupTypeDesc")
                                drtempSetup.Item("BuyingEntity") = .Rows(lcounter).Item("BuyingEntity")
                                drtempSetup.Item("SellingEntity") = .Rows(lcounter).Item("SellingEntity")
                                drtempSetup.Item("SetupYear") = .Rows(lcounter).Item("SetupYear")
                                drtempSetup.Item("SetupPeriod") = .Rows(lcounter).Item("SetupPeriod")
                                drtempSetup.Item("CompletedProj") = .Rows(lcounter).Item("CompletedProj")

                                dtExportTELNODORSetupCopy.Rows.Add(drtempSetup)
                            Next
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Reopens the file just written and expects sheets named "Sheet1" and "Sheet2". Sheet1 becomes
    ''' the transaction sheet the import looks for, and Sheet2 becomes the setup listing with a
    ''' title. Any error closes Excel and is passed on to the caller.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef blnIsAssociate As Boolean) As Boolean
        Dim lEXCEL As New Microsoft.Office.Interop.Excel.Application
        Dim lWorkbook As Microsoft.Office.Interop.Excel.Workbook
        Dim strRelatedWorksheetName As String
        Dim lTranxWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim lSetupWorksheet As Microsoft.Office.Interop.Excel.Worksheet

        Try
            ' A separate Excel instance opens the file the writer produced.
            strRelatedWorksheetName = ""

            'Open the existing excel template file
            lWorkbook = lEXCEL.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            'Change the worksheet name
            '**********Tranx Worksheet**********
            lTranxWorksheet = lWorkbook.Sheets.Item("Sheet1")
            ' This name has to match the import's search, including the "_Asso" suffix in
            ' associate mode.
            strRelatedWorksheetName = strTELNODORTranxName
            If blnIsAssociate = True Then strRelatedWorksheetName = strRelatedWorksheetName & "_Asso"
            With lTranxWorksheet

                .Name = strRelatedWorksheetName
                .Tab.ColorIndex = CType(6, Microsoft.Office.Interop.Excel.XlColorIndex)
            End With

            '**********Setup Worksheet**********
            strRelatedWorksheetName = strTELNODORSetupName
            If blnIsAssociate = True Then strRelatedWorksheetName = strRelatedWorksheetName & "_Asso"

            ' Sheet2 carries the setup listing from the second export table.
            lSetupWorksheet = lWorkbook.Sheets.Item("Sheet2")
            With lSetupWorksheet
                ' The first row is deleted, then a title row and a blank row are inserted at the
                ' top. The row that was second therefore ends up as row 3, under the title in row
                ' 1 and the blank row 2.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strRelatedWorksheetName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                ' The title names the listing and, in associate mode, adds "(Associate)".
                .Cells(1, 1) = "Adv InterCo TELNODOR " & IIf(blnIsAssociate = True, "(Associate)", "") & " Setup - Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()

            End With

            ' *=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            ' Display the gridlines on each sheet
            '*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet
            ' Gridlines are a window setting that applies to the active sheet, so each sheet is
            ' activated in turn before the setting is made.
            For Each Sheet In lWorkbook.Worksheets
                Sheet.Activate()
                lEXCEL.ActiveWindow.DisplayGridlines = True
            Next

            ' *=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            ' Select the first sheet
            '*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=
            lTranxWorksheet.Select()
            ' Alerts are switched off so the save does not stop on an Excel prompt.
            lEXCEL.DisplayAlerts = False
            lWorkbook.Save()

            'final part
            gf_KillExcelProcess(lEXCEL, lWorkbook)
        Catch ex As Exception
            ' Excel is closed before the error is rethrown, so a failed rename does not leave the
            ' instance running.
            lEXCEL.DisplayAlerts = False
            gf_KillExcelProcess(lEXCEL, lWorkbook)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Checks whether the current user group may run the "AdvInterCoTrans" form and returns that
    ''' answer; an exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            'Check form access rights & Password
            gf_ValidateBatchProcessUserSecurities = True

            Dim lstrFormName As String
            lstrFormName = "AdvInterCoTrans"

            Dim lstrUserGroupID As String
            ' The group id is saved first, so any change made to UserGroupId during the check is
            ' undone afterwards.
            lstrUserGroupID = UserGroupId

            ' The result of the access check becomes the function's result directly.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(lstrFormName, lstrUserGroupID)

            'Set back the form usergroupid 
            UserGroupId = lstrUserGroupID

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
