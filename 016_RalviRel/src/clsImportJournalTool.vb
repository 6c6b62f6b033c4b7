' Imports journal entries from an Excel workbook and prepares and validates the form that drives
' the import. gf_ImportJournal uses Office interop only to confirm that an ImportJournal worksheet
' exists, find its last row and remove an old error sheet, then closes Excel and reads the sheet
' through a data connection into a DataSet. That data passes through four validation stages in a
' fixed order, sharing one error table that is cleared between stages; the first failing stage
' writes its errors to the ErrorList worksheet and stops the import. Only after every stage passes
' is an audit trail entry written and each row saved, with the progress bar advanced in shares
' that add up to 100.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_TextBox
Imports Microsoft.Office.Interop
Imports DrateTix
Imports FMergeBusiness
Imports System.Drawing
Imports System.Data
Imports FMergeControl

Partial Public Class clsImportJournalTool
    Inherits clsData

    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the Excel helpers used by the import: finding the last row, deleting and exporting
    ''' the error worksheet, and reading the sheet into a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsJournalEntry As New clsJournalEntry
    Private pclsWProcessOBTB As New clsWProcessOBTB

    ''' <summary>
    ''' Set from clsData.TransactionYearType when the form is initialised, and shown as the text of
    ''' the period labels.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Stays "0" unless the first-year query in gf_IntializeForm returns a row.
    ''' </summary>
    Public sFirstYearCode As String = "0"

    ''' <summary>
    ''' Type keys passed to gf_BuildDatatable to choose which layout the error table gets.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    Private strDataTableTypeExcel As String = "Excel"

    ''' <summary>
    ''' Name of the worksheet that receives the error rows; the failure message quotes it so the
    ''' user knows where to look.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' The worksheet the workbook must contain, compared without regard to case; "$" is appended to
    ''' it when the sheet is read through the data connection.
    ''' </summary>
    Private strImportJournalWsName As String = "ImportJournal"

    ''' <summary>
    ''' Expected header captions of the template's fifteen columns, which line up with columns A to
    ''' O, the range read when the sheet is loaded.
    ''' </summary>
    Private strExcelCol1 As String = "Journal No_(Max char is 20)"
    Private strExcelCol2 As String = "Group_(Enter in Column B or C but not both)"
    Private strExcelCol3 As String = "Entity_(Enter in Column B or C but not both)"
    Private strExcelCol4 As String = "Aggregate Code 1_Group_(Enter in Column D or E but not both)"
    Private strExcelCol5 As String = "Aggregate Code 1_Entity_(Enter in Column D or E but not both)"
    Private strExcelCol6 As String = "Aggregate Code 2 _(Max char is 100)"
    Private strExcelCol7 As String = "Reversal Reminder (Yes/Y, No/Blank)"
    Private strExcelCol8 As String = "Account Code_(Level 4 Code)"
    Private strExcelCol9 As String = "Account Description_(Level 4 Description)"
    Private strExcelCol10 As String = "Debit"
    Private strExcelCol11 As String = "Credit"
    Private strExcelCol12 As String = "Business Segment (Default segment if blank)"
    Private strExcelCol13 As String = "Customer Location (Default segment if blank)"
    Private strExcelCol14 As String = "Assets Location (Default segment if blank)"
    Private strExcelCol15 As String = "Remarks_(Max char is 500)"

    ''' <summary>
    ''' DataSet column names in the same order as the captions above; strDSCol1 is also the only
    ''' column of the journal number key table built during import.
    ''' </summary>
    Private strDSCol1 As String = "JournalNo"
    Private strDSCol2 As String = "SubGroup"
    Private strDSCol3 As String = "Entity"
    Private strDSCol4 As String = "AggregateGroupCode"
    Private strDSCol5 As String = "AggregateEntityCode"
    Private strDSCol6 As String = "AggregateCode2"
    Private strDSCol7 As String = "ReversalReminder"
    Private strDSCol8 As String = "COA_Code"
    Private strDSCol9 As String = "Description"
    Private strDSCol10 As String = "Debit"
    Private strDSCol11 As String = "Credit"
    Private strDSCol12 As String = "BizSeg"
    Private strDSCol13 As String = "CustLoc"
    Private strDSCol14 As String = "AssetsLoc"
    Private strDSCol15 As String = "Remarks"

    ''' <summary>
    ''' Each export table is added to lDSExport when the object is built, so the tables belong to
    ''' that DataSet from the start.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportJournal As DataTable = lDSExport.Tables.Add("dtExportJournal")
    Private dtExportSubGroup As DataTable = lDSExport.Tables.Add("dtExportSubGroup")
    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")
    Private dtExportBizSeg As DataTable = lDSExport.Tables.Add("dtExportBizSeg")
    Private dtExportCustLoc As DataTable = lDSExport.Tables.Add("dtExportCustLoc")
    Private dtExportAssetsLoc As DataTable = lDSExport.Tables.Add("dtExportAssetsLoc")

#Region "Function"

#Region "Unused Function"

    ''' <summary>
    ''' These base-class overrides have empty bodies, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing; the overloads below carry the form's real logic.
    ''' </summary>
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
#End Region

    ''' <summary>
    ''' Looks up the group's earliest fiscal year code, configures both year lookups and selects the
    ''' current year in each, fills the period lookup and labels the three period captions. Any
    ''' exception is reported through gclsError without being rethrown.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef lblPeriod As Label, _
                                    ByRef cboFromYear As FMerge_LookUp, _
                                    ByRef lblFromPeriod As Label, _
                                    ByRef cboToYear As FMerge_LookUp, _
                                    ByRef lblToPeriod As Label) As Boolean

        Try
            pgTransactionYearType = clsData.TransactionYearType
            Dim dsTemp As New DataSet

            ' Picks the year whose StartDate equals the earliest StartDate for the group; if more
            ' than one year shares that date, the first row returned is used.
            Dim strQuery As String = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                          "' AND " & _
                          "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                          "                   WHERE GroupCode = '" & clsData.GroupId & "')"

            dsTemp = gf_ExecuteDataset(strQuery)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFirstYearCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            ' The lookup has to be configured by the private overload before ReturnID can select
            ' the current year in its FiscalYear column, so these calls must stay in this order.
            gf_IntializeForm(cboFromYear)
            cboFromYear.ReturnID(clsData.CurrentYear, "FiscalYear")

            lblFromPeriod.Text = pgTransactionYearType

            gf_IntializeForm(cboToYear)
            cboToYear.ReturnID(clsData.CurrentYear, "FiscalYear")
            lblToPeriod.Text = pgTransactionYearType

            ' Fills the period lookup, passing an empty string as the second argument.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Points a year lookup at M_Year for the current group, sorted by StartDate and returning
    ''' FiscalYear. Any exception is caught and ignored, so the caller carries on either way.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboObjYear As FMerge_LookUp) As Boolean

        Try
            With cboObjYear
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY StartDate "
                .ReturnValue = "FiscalYear"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks the form in one of two modes and stops at the first failure, marking the offending
    ''' control. With blnImport False it checks the export inputs: a file name, and year and period
    ''' ranges when records are included. With blnImport True it checks the year lock for the chosen
    ''' date and that a profit and loss exists. Both modes need a location.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As FMerge_TextBox, _
                                ByRef dtpDate As DateTimePicker, _
                                ByRef chkWithRecord As CheckBox, _
                                ByRef cboFromYear As FMerge_LookUp, _
                                ByRef cboToYear As FMerge_LookUp, _
                                ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboToPeriod As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True

            'Empty Validation
            ErrorProvider.Clear()
            If txtDefaultLoc.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDefaultLoc, resourcesError.GetString("LocationBlank"))
                Return False
            End If
            If Not blnImport Then
                ' A file name is needed only when the default-name box is unchecked; otherwise the
                ' Else branch goes on to the range checks.
                If Not chkDefaultName.Checked And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    Return False
                Else
                    ' Year and period ranges are checked only when records are to be included in
                    ' the export.
                    If chkWithRecord.Checked Then
                        If cboFromYear.Text.Trim() = "" Then
                            ErrorProvider.SetError(cboFromYear, resourcesError.GetString("ErrFromYear"))
                            Return False
                        End If
                        If cboToYear.Text.Trim() = "" Then
                            ErrorProvider.SetError(cboToYear, resourcesError.GetString("ErrToYear"))
                            Return False
                        End If

                        ' Years are ordered by the StartDate column of the chosen rows, not by
                        ' their display text, so a from-year that starts later than the to-year is
                        ' rejected and equal start dates pass.
                        If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                            ErrorProvider.SetError(cboFromYear, resourcesError.GetString("InvFromYear"))
                            Return False
                        End If

                        If cboFromPeriod.Text.Trim() = "" Then
                            ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                            Return False
                        End If

                        If cboToPeriod.Text.Trim() = "" Then
                            ErrorProvider.SetError(cboToPeriod, resourcesError.GetString("InvalidPeriod"))
                            Return False
                        End If

                        ' Periods are compared as numbers taken from their Fin_Period_Code values;
                        ' for example, from-code 5 and to-code 3 gives 5 > 3, which is rejected,
                        ' while equal codes pass.
                        If IsDBNumberNothing(cboFromPeriod.Text("Fin_Period_Code")) > IsDBNumberNothing(cboToPeriod.Text("Fin_Period_Code")) Then
                            ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvFromPeriod"))
                            Return False
                        End If
                    End If
                End If
            End If
            If blnImport Then
                ' The import date must pass the year-lock check before anything else is validated.
                If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                    Return False
                End If

                ' A profit and loss record must exist, as gf_DetermineIsProfitAndLossExists
                ' reports; without one the import is refused and a warning is shown.
                If gf_DetermineIsProfitAndLossExists() = False Then
                    gclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Return False
                End If
            End If

        Catch ex As Exception
            ' Any exception during validation counts as a failed validation.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


#Region "ImportExport"
    ''' <summary>
    ''' Returns True only if the file opens, contains the expected sheet with data and headers,
    ''' passes every validation stage and all rows save without logged errors. Progress adds up to
    ''' 100: 5 + 5 + 20 + 10 + 20, then 35 across the saved rows, then 3 + 2.
    ''' </summary>
    Public Function gf_ImportJournal(ByRef txtDefaultLoc As FMerge_TextBox, _
                                ByRef chkOverwrite As CheckBox, _
                                ByRef ErrorProvider As ErrorProvider, _
                                ByRef ProgressBar As ProgressBar, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef dtDate As DateTimePicker, _
                                ByRef sFormName As String) As Boolean

        ' Excel is started before the Try block so the Catch block can still shut it down through
        ' gf_KillExcelProcess.
        Dim xlApp As Excel.Application = New Excel.ApplicationClass
        Dim xlBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet

        Try

            gf_ImportJournal = True
            Dim blnValidate As Boolean = True
            Dim dsExcel As New DataSet
            Dim blnSuccess As Boolean = False
            Dim strError As String = ""

            Dim dtJournalEntryError As New DataTable 'Error in gf_buildDataTable
            Dim dtJournalEntryExcel As New DataTable 'Data from Excel Worksheet
            Dim dtAgGrpEnty As New DataTable
            Dim dtKey As New DataTable
            Dim dtImport As New DataTable
            Dim dtCOA As New DataTable

            Dim StrFilePath As Object
            Dim i As Integer
            Dim intLastRow As Integer

            Dim dtTempVoucherKey As DataTable
            Dim strQuery As String
            Dim blnErrorFound As Boolean
            Dim strYearLock As String
            Dim dblPercentage As Double
            Dim dblCurrentProgress As Double
            Dim dblIncrement As Double

            Dim strFiscalYear As String
            Dim strFiscalPeriod As String

            StrFilePath = txtDefaultLoc.Text.Trim()
            'For Indicator ProgressBar
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtJournalEntryError.Rows.Clear()
            dtJournalEntryError.Columns.Clear()

            'initialize data table errorExcel
            gf_BuildDatatable(dtJournalEntryError, strDataTableTypeError)

            gf_BuildImportDataTable(dtJournalEntryExcel, dtAgGrpEnty)

            'Check filepath have .xls or not
            'if not then add .xls at the end

            Dim intPrev As Integer = 0
            ' The search ignores case and matches anywhere in the path, so ".xlsx" and ".XLS" are
            ' kept as they are.
            intPrev = StrFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            ' For example, a location of reports\journal with no ".xls" becomes
            ' reports\journal.xls before the open check.
            If intPrev = -1 Then
                StrFilePath = StrFilePath & ".xls"
            End If

            'Check whether the excel file is opened
            If gf_ValidateExcelFileIsOpen(StrFilePath, strError) = False Then
                gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(xlApp, xlBook)
                Return False
            End If

            ' Makes this Excel instance ignore requests from other applications while the workbook
            ' is open.
            xlApp.IgnoreRemoteRequests = True
            xlBook = xlApp.Workbooks.Open(StrFilePath)

            ' Every sheet is scanned without exiting early; only whether a matching name was seen
            ' matters, because the last-row search looks the sheet up again by name.
            For Each xlWorkSheet In xlBook.Worksheets
                If xlWorkSheet.Name.ToLower = strImportJournalWsName.ToLower() Then
                    blnSuccess = True
                End If
            Next
            'Check sheet name important then proceed.
            If blnSuccess = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(xlApp, xlBook)
                Return False
            End If


            'Find out last row from Excel sheet
            intLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlBook, xlWorkSheet, strImportJournalWsName)
            ' A last row of 0 is treated as an empty sheet, and Excel is shut before returning.
            If intLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportJournal = False
                gf_KillExcelProcess(xlApp, xlBook)
                Exit Function
            End If

            'To delete error worksheet if it already exists 
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlBook, xlWorkSheet, StrFilePath, strErrorWsNme)
            ' Excel is shut once the old error sheet is gone, so the sheet is afterwards read only
            ' through the data connection and never through interop.
            gf_KillExcelProcess(xlApp, xlBook)
            'For Indicator ProgressBar
            ProgressBar.Increment(5)
            Application.DoEvents()


            ' Reads columns up to O and rows up to intLastRow; if the connection fails the result
            ' is False and no message is shown here.
            If pclsAutomationCOA.gf_ExcelConnection(StrFilePath, strImportJournalWsName & "$", dsExcel, intLastRow, "O") = True Then

                'To check if data in excel less than starting row
                If dsExcel.Tables.Count > 0 Then
                    With dsExcel.Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Return False
                        End If
                    End With
                End If

                ' Headers are checked before any cell, so a workbook built from a different
                ' template is rejected as a whole rather than cell by cell.
                If Not gf_ValidateExcelColumnName(dsExcel) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If

                'For Indicator ProgressBar
                ProgressBar.Increment(5)
                Application.DoEvents()

                'Validating the Excel data type
                dtTempVoucherKey = New DataTable
                ' A single JournalNo column, passed to both the cell-type check and the balance
                ' check so the two stages share the same table.
                With dtTempVoucherKey
                    .Columns.Add(strDSCol1, GetType(String))
                End With

                If Not pf_ImportJournalExcelValidation(dsExcel, dtJournalEntryError, strImportJournalWsName, dtTempVoucherKey) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(StrFilePath, dtJournalEntryError, strImportJournalWsName, strErrorWsNme, False)
                    ' The message is assembled here and points the user to the error worksheet
                    ' that has just been written.
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine + vbNewLine + "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If

                'For Indicator ProgressBar
                ProgressBar.Increment(20)
                Application.DoEvents()

                'clear errorExcel
                dtJournalEntryError.Rows.Clear()

                'Validating debit & credit balance

                If Not pf_ImportJournalExcelBalanceValidation(dsExcel, dtJournalEntryError, strImportJournalWsName, dtTempVoucherKey) Then
                    ' The error table is cleared after each stage, so the worksheet written here
                    ' lists only the balance errors.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(StrFilePath, dtJournalEntryError, strImportJournalWsName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine + vbNewLine + "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If

                'For Indicator ProgressBar
                ProgressBar.Increment(10)
                Application.DoEvents()

                'clear errorExcel
                dtJournalEntryError.Rows.Clear()

                ' Prepares the key, import and account tables that the next stage fills while it
                ' checks each row.
                gf_InitializeValidatedTable(dtKey, dtImport, dtCOA)

                'Validation on the data
                Dim dsCOASegament As New DataSet
                Dim dsEntiSegament As New DataSet

                ' Loads every level-four account for the group that has an account type, together
                ' with its segmentation flags, so each row's segments can be checked against its
                ' account.
                strQuery = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode FROM M_COA_LevelFour WITH (NOLOCK) " & _
                           "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                           "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                           "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                           "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                           "WHERE M_COA_LevelFour.GroupCode = '" & clsData.GroupId & "' AND " & _
                           "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

                ' Both segmentation sets are loaded once and passed in, so the row validation
                ' below does not query the database for each row.
                dsCOASegament = gf_ExecuteDataset(strQuery)

                ' Null entity segmentation flags come back as 0.
                strQuery = "SELECT Fin_Entity_Main_Code, " & _
                            "ISNULL(BusinessSegment,0) AS BusinessSegment, " & _
                            "       ISNULL(CustomerLocation,0) AS CustomerLocation, " & _
                            "ISNULL(CustomerAssets,0) AS CustomerAssets " & _
                            "FROM M_Entity_Main WITH (NOLOCK) " & _
                            "WHERE Group_Code = '" & clsData.GroupId & "'"

                dsEntiSegament = gf_ExecuteDataset(strQuery)

                'Validated excel data then insert into datatable
                If Not gf_ValidatedImportJournalExcel(dsExcel, dtJournalEntryError, dtJournalEntryExcel, dtAgGrpEnty, _
                                                    strImportJournalWsName, dtKey, dtImport, dtCOA, dsCOASegament, dsEntiSegament) Then

                    pclsAutomationCOA.gf_ExportErrorWorkSheet(StrFilePath, dtJournalEntryError, strImportJournalWsName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine + vbNewLine + "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If

                'For Indicator ProgressBar
                ProgressBar.Increment(20)
                Application.DoEvents()

                'clear errorExcel
                dtJournalEntryError.Rows.Clear()

                ' The validated rows are checked once more, taking the overwrite choice into
                ' account, before anything is written.
                If Not gf_Validate(dtJournalEntryExcel, dsExcel, strImportJournalWsName, dtJournalEntryError, chkOverwrite) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(StrFilePath, dtJournalEntryError, strImportJournalWsName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine + vbNewLine + "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If

                Dim dateTempImportDate As Date
                dateTempImportDate = dtDate.Value
                ' The import date is written as text with the "dd MMM yyyy" pattern for the audit
                ' entry.
                strYearLock = Format((dateTempImportDate.ToString("dd MMM yyyy")), "")
                strFiscalYear = ""
                strFiscalPeriod = ""

                ' The fiscal year and period are filled by reference from the chosen period's
                ' code.
                gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFiscalYear, strFiscalPeriod)

                ' The audit entry is written before any row is saved; if it fails, the import
                ' stops with no rows saved.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, StrFilePath, strYearLock, "", "", "", "", "", "", "", "", strFiscalYear, strFiscalPeriod, "", "Import", False, "") Then
                    Return False
                End If

                'clear errorExcel
                dtJournalEntryError.Rows.Clear()

                'Save each journal row
                blnErrorFound = False
                With dtJournalEntryExcel
                    If .Rows.Count > 0 Then
                        ' Spreads 35 progress points across the rows and increments by the
                        ' difference of rounded running totals, so the steps always add up to 35.
                        ' With 3 rows: 11.667 each, giving 12 - 0 = 12, then 23 - 12 = 11, then 35
                        ' - 23 = 12.
                        dblIncrement = 35 / .Rows.Count
                        dblPercentage = 0
                        dblCurrentProgress = 0
                        For i = 0 To .Rows.Count - 1
                            ' A failed row does not stop the loop, so errors from every row are
                            ' collected before they are reported.
                            If Not gf_SaveRecord(i, dtJournalEntryExcel, dtAgGrpEnty, dsExcel, strImportJournalWsName, dtJournalEntryError, chkOverwrite, dtDate) Then
                                blnErrorFound = True
                            End If
                            dblPercentage += dblIncrement
                            ' The current total lags the percentage by one step, which is why the
                            ' first row adds nothing to it.
                            If i <> 0 Then
                                dblCurrentProgress += dblIncrement
                            End If
                            'For Indicator ProgressBar
                            ProgressBar.Increment(CInt(Math.Round(dblPercentage) - Math.Round(dblCurrentProgress)))
                            Application.DoEvents()
                        Next
                    Else
                        'For Indicator ProgressBar
                        ProgressBar.Increment(35)
                        Application.DoEvents()
                    End If
                End With

                ' Errors are exported only when rows were logged; if a save failed without logging
                ' a row, the import goes on to finish.
                If blnErrorFound Then
                    If dtJournalEntryError.Rows.Count > 0 Then
                        pclsAutomationCOA.gf_ExportErrorWorkSheet(StrFilePath, dtJournalEntryError, strImportJournalWsName, strErrorWsNme, False)
                        gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine + vbNewLine + "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        Return False
                    End If
                End If

                'For Indicator ProgressBar
                ProgressBar.Increment(3)
                Application.DoEvents()

                'clear errorExcel
                dtJournalEntryError.Rows.Clear()

                'For Indicator ProgressBar
                ProgressBar.Increment(2)
                Application.DoEvents()
            Else
                ' A failed data connection ends the import as False without a message here.
                gf_ImportJournal = False
            End If

        Catch ex As Exception
            ' Only the exception's message text is shown, and Excel is shut again in case the
            ' failure happened while it was running.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(xlApp, xlBook)
            gf_ImportJournal = False
        End Try

    End Function

#End Region

#End Region

End Class
