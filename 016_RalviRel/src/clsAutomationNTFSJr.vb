' Imports and exports NTFS JE allocation rules between a worksheet named Add_NTFSJEAllocationRule
' and the database for the current group. Import opens the workbook through Excel interop only to
' find that sheet, count its rows and drop an old error sheet, then closes Excel and reads the
' rows into a DataSet. Header, cell and database checks follow, and each writes failures into a
' shared error table that is written back as an ErrorList sheet. Rows that pass are gathered into
' main and detail tables and saved inside one transaction. Export fills five tables in lDSExport,
' passes them to a report-based writer, then renames and titles the resulting sheets.
Imports System.Data.SqlClient
Imports FMergeBusiness

''' <summary>
''' Each instance keeps one export DataSet for its whole life, so repeated exports on the same
''' instance reuse the same five tables and depend on gf_ClearDatatable to reset them.
''' </summary>
Public Class clsAutomationNTFSJr
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Supplies gf_ExecuteExcel, which turns lDSExport into the exported workbook.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As clsConvertingRuleSetupBatch = New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Shared helpers used throughout the import: the last-row lookup, error-sheet deletion and
    ''' export, the worksheet data read, and ps_ImportCOAExcelValidation, the per-cell error logger
    ''' that every check in this class calls.
    ''' </summary>
    Private pclsAutomationCOA As clsAutomationCOA = New clsAutomationCOA
    ''' <summary>
    ''' Used only to give the import error table its columns through gf_BuildDatatable.
    ''' </summary>
    Private pclsAutomationCFTranDesc As clsAutomationCFTranDesc = New clsAutomationCFTranDesc
    ''' <summary>
    ''' Supplies the database lookups for templates, sub categories and sub transactions, and the
    ''' checks that a sub category or sub transaction is defined on a given template.
    ''' </summary>
    Private pclsAutomationNTFSSubGroupExportExcl As clsAutomationNTFSSubGroupExportExcl = New clsAutomationNTFSSubGroupExportExcl
    ''' <summary>
    ''' Key passed to gf_BuildDatatable when the import error table's columns are built.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that lists cell errors; it is removed from the file before each import
    ''' read and written back whenever a validation stage fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Sheet name shared by import and export. Import looks for it case-insensitively, and export
    ''' renames the first sheet to it, so an exported file can be edited and fed back to import.
    ''' </summary>
    Private strAddNTFSJEAllocationRuleName As String = "Add_NTFSJEAllocationRule"
    ''' <summary>
    ''' Built once per instance. gf_ClearDatatable wipes the rows and columns of its five tables
    ''' before each export, so a second export does not add rows to the first one's.
    ''' </summary>
    Private lDSExport As DataSet = New DataSet("DsExport")
    ''' <summary>
    ''' Rule listing with one row per stored detail line; its ten column names are the same names
    ''' the import gives the sheet columns.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Template code and description listing.
    ''' </summary>
    Private dtExportNotes As DataTable = lDSExport.Tables.Add("dtExportNotes")
    ''' <summary>
    ''' Templates with each of their sub categories, plus the category type and main category above
    ''' them.
    ''' </summary>
    Private dtExportSubCat As DataTable = lDSExport.Tables.Add("dtExportSubCat")
    ''' <summary>
    ''' Templates with each of their sub transactions, plus the section and main transaction above
    ''' them.
    ''' </summary>
    Private dtExportSubTranx As DataTable = lDSExport.Tables.Add("dtExportSubTranx")
    ''' <summary>
    ''' Level-four account listing, filled without the account whose id equals gCurrentPL.
    ''' </summary>
    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")

#Region "All Inheritance Subroutines"

    ''' <summary>
    ''' The five overrides have empty bodies, so the Boolean ones return False and gf_RetrieveRecord
    ''' returns Nothing; the import and export work is done by the public functions further down.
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

#Region "Import NTFS JE Allocation Rule Setup"

    ''' <summary>
    ''' Runs the whole import and returns True only when the data was committed. The order matters:
    ''' the open-file check comes before interop touches the file, Excel is closed before the
    ''' separate data read, header renaming runs before the cell checks that look columns up by the
    ''' new names, and the database checks fill the main and detail tables that the overwrite check
    ''' and the save read. Each failure path shows its own message or relies on the called method's
    ''' message, then returns False.
    ''' </summary>
    Public Function gf_ImportNTFSJEAllocation(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                    ByRef ErrorProvider As ErrorProvider, _
                                    ByRef ProgressBar As ProgressBar, _
                                    ByRef chkAllowReimport As CheckBox, _
                                    ByRef sFormName As String) _
                                    As Boolean



        ' Excel is started straight away, so gf_KillExcelProcess can be called on the early exits;
        ' objWb is still Nothing if the open-file check fails.
        Dim objApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook
        Dim objWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim bIsWsExists, bValid As Boolean

        Try
            Dim lDsImport As DataSet
            Dim dtError As DataTable
            Dim dtblNTFSJEAllocationMain As DataTable
            Dim dtblNTFSJEAllocationDetail As DataTable
            Dim iRows As Integer
            Dim i, iDummyCheckingRows, iDummyCounting As Integer
            Dim lDSExcel As DataSet
            Dim strError As String
            Dim sPath As Object
            Dim dtErrorTableType As DataTable
            Dim arrExistsNTFSJEMainRow As DataRow()
            Dim arrExistsNTFSJEDetailRow As DataRow()

            ' Starts as True; every failure path below sets False or returns False, so reaching
            ' the end means the commit ran.
            gf_ImportNTFSJEAllocation = True
            bValid = True
            lDSExcel = New DataSet
            bIsWsExists = False
            dtErrorTableType = New DataTable
            dtblNTFSJEAllocationDetail = New DataTable
            dtblNTFSJEAllocationMain = New DataTable
            ' The trimmed text box value is the only source of the file location for every later
            ' step, including the error-sheet export.
            sPath = txtDefaultLoc.Text.Trim
            strError = ""
            ' The increments below add 10, 5, 30, 30 and 5, so the bar stands at 80 just before
            ' the database writes, and success sets it to 100 directly.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' Rows and columns are emptied before gf_BuildDatatable defines the error layout, so
            ' the table holds only that layout.
            dtErrorTableType.Rows.Clear()
            dtErrorTableType.Columns.Clear()
            pclsAutomationCFTranDesc.gf_BuildDatatable(dtErrorTableType, strDataTableTypeError)

            'This subroutine is to build up datatable for merged file
            gf_BuildImportDataTable(dtblNTFSJEAllocationMain, dtblNTFSJEAllocationDetail)
            iRows = 0

            ' The extension is appended only when '.xls' appears nowhere in the path, compared
            ' case-insensitively; for example 'rules' becomes 'rules.xls', while 'Rules.XLSX' is
            ' left unchanged because it already contains '.XLS'.
            If sPath.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase) = -1 Then
                sPath = sPath & ".xls"
            End If

            ' The file must not be open elsewhere before interop opens it; strError receives the
            ' text that is shown on failure.
            If clsExtended.gf_ValidateExcelFileIsOpen(sPath, strError) = False Then
                gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(objApp, objWb)
                Return False
            End If

            'Opens the excel file.
            objApp.IgnoreRemoteRequests = True
            objWb = objApp.Workbooks.Open(sPath)

            'loops each worksheet in the workbook
            For Each objWs In objWb.Worksheets

                'Check the worksheet is exists or not
                If objWs.Name.ToLower = strAddNTFSJEAllocationRuleName.ToLower Then
                    ' Names are compared after ToLower, so a sheet named
                    ' 'ADD_NTFSJEALLOCATIONRULE' also matches.
                    bIsWsExists = True
                    ' Jumping out with GoTo, rather than letting the loop finish, leaves objWs on
                    ' the matching sheet, and objWs is then passed to gf_FindLastRow.
                    GoTo lblExist
                End If
            Next
lblExist:

            'If not exists
            If bIsWsExists = False Then
                ' A workbook without the rule sheet is rejected as the wrong file, and Excel is
                ' closed before returning.
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objApp, objWb)
                Return False
            End If

            'Find total rows in NTFS JE Allocation Rule worksheet of current workbook
            iRows = pclsAutomationCOA.gf_FindLastRow(objApp, objWb, objWs, strAddNTFSJEAllocationRuleName)

            'Check last row
            If iRows = 0 Then
                ' iRows, the last used row of the rule sheet, is zero when there is nothing to
                ' import; it is later passed to gf_ExcelConnection together with the sheet name.
                gclsError.gf_ErrorHandler("NoData", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportNTFSJEAllocation = False
                clsExtended.gf_KillExcelProcess(objApp, objWb)
                Exit Function
            End If

            'Delete Error Worksheet if exists 
            pclsAutomationCOA.gf_DeleteErrorWs(objApp, objWb, objWs, sPath, strErrorWsNme)

            'End excel to make sure all values are saved in worksheet
            clsExtended.gf_KillExcelProcess(objApp, objWb)

            ' By this point any earlier ErrorList sheet has been removed and Excel is closed, so
            ' an ErrorList sheet seen after this run describes only this run, and the validation
            ' failure paths below do not close Excel again.
            ProgressBar.Increment(10)
            ' The data read addresses the sheet as its name plus '$' and passes iRows and 'J', the
            ' letter of the tenth column, matching the ten headers checked next. If the read
            ' returns False, the Else branch returns False without showing a message here.
            System.Windows.Forms.Application.DoEvents()

            'Connect to Excel
            If pclsAutomationCOA.gf_ExcelConnection(sPath, strAddNTFSJEAllocationRuleName & "$", lDSExcel, iRows, "J") = True Then

                'Validate Template structure
                If gf_ValidateExcelColumnName(lDSExcel) = False Then
                    ' Reached when any of the ten headers differ. The same call renames the
                    ' columns that every later check and lookup reads by name, so it has to run
                    ' before them.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    ' Excel is already closed, so this path only resets progress and returns
                    ' False.
                    ProgressBar.Value = 0
                    gf_ImportNTFSJEAllocation = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                ' The cell checks log every faulty cell across all rows before returning, so the
                ' exported ErrorList sheet shows the full list at once.
                System.Windows.Forms.Application.DoEvents()

                'Validate imported excel
                If pf_ImportNTFSJEAllocationExcelValidation(lDSExcel, dtErrorTableType, strAddNTFSJEAllocationRuleName) = False Then

                    ' Writes the collected cell errors into the workbook as the ErrorList sheet
                    ' before the message tells the user where to look.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sPath, dtErrorTableType, strAddNTFSJEAllocationRuleName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSJEAllocation = False
                    Exit Function
                End If

                ' Progress is now 45 (10 + 5 + 30).
                ProgressBar.Increment(30)
                System.Windows.Forms.Application.DoEvents()
                ' The database checks start from an empty error table. Besides logging errors, the
                ' next call fills dtblNTFSJEAllocationMain and dtblNTFSJEAllocationDetail, which
                ' the overwrite check and the save both read.
                dtErrorTableType.Rows.Clear()

                'Validate imported data in excel with listing form data
                If gf_ValidatedImportNTFSJEAllocationExcel(lDSExcel, dtErrorTableType, dtblNTFSJEAllocationMain, dtblNTFSJEAllocationDetail, strAddNTFSJEAllocationRuleName) = False Then

                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sPath, dtErrorTableType, strAddNTFSJEAllocationRuleName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSJEAllocation = False
                    Exit Function
                End If

                ' Progress is now 75 after the database checks.
                ProgressBar.Increment(30)
                System.Windows.Forms.Application.DoEvents()

                ' Without overwrite, any row that matched a stored rule blocks the whole import.
                ' Rows for new rules carry an empty Fin_Notes_MJournalCode, so the two filters
                ' count only matched rows; for example, one matched main row with two detail rows
                ' gives 1 + 2 = 3 and aborts before anything is written.
                If chkAllowReimport.Checked = False Then
                    iDummyCounting = 0

                    'Checking those rows that is exists in database
                    arrExistsNTFSJEMainRow = dtblNTFSJEAllocationMain.Select("Fin_Notes_MJournalCode <> ''")
                    ' Main and detail matches are added together; any count above zero is enough
                    ' to stop.
                    iDummyCounting = iDummyCounting + arrExistsNTFSJEMainRow.Length

                    'Checking those rows that is exists in database
                    arrExistsNTFSJEDetailRow = dtblNTFSJEAllocationDetail.Select("Fin_Notes_MJournalCode <> ''")
                    iDummyCounting = iDummyCounting + arrExistsNTFSJEDetailRow.Length

                    If iDummyCounting > 0 Then
                        gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & _
                    "Please tick ""Overwrite existing records"" to replace existing record ", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportNTFSJEAllocation = False
                        Exit Function
                    End If
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()

                ' The transaction covers the import audit entry and every main and detail write,
                ' so a failure in any of them rolls all of them back. The audit entry records this
                ' file path under the form name with the action 'Import'.
                FMergeBusiness.clsConnection.gf_BeginTrans()

                'Insert audit trial
                'Purpose: log the data inserted
                If clsExtended.gf_AuditTrialInsert(sFormName, sPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                    ' A failed audit insert shows a message and rolls back before any rule data
                    ' has been written.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    ProgressBar.Value = 0
                    gf_ImportNTFSJEAllocation = False
                    Exit Function
                End If

                'Data is correct. Save to database
                If gf_SaveNTFSJEAllocationMainRecord(dtblNTFSJEAllocationMain, dtblNTFSJEAllocationDetail) = False Then

                    ' The save method shows its own exception messages, so no message is shown
                    ' here; the rollback undoes the audit entry and any rows already written.
                    ProgressBar.Value = 0
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSJEAllocation = False
                    Exit Function

                End If

                ' Commit runs only after the audit entry and every main and detail write returned
                ' True.
                FMergeBusiness.clsConnection.gf_CommitTrans()
                ProgressBar.Value = 100
                System.Windows.Forms.Application.DoEvents()

            Else
                ' The worksheet data read returned False; this path returns without showing a
                ' message.
                Return False
            End If

        Catch ex As Exception
            ' Any unexpected exception is shown, Excel is closed and the import returns False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(objApp, objWb)
            Return False
        End Try

    End Function

    ''' <summary>private function
    ''' Purpose:    To build new datatable structure for combining the excel fields and database fields
    ''' </summary>
    ''' <param name="dtblNTFSJEAllocationMain">NTFS JE Allocation Rule Setup Main Listing datatable to create a datatable structure</param>
    ''' <param name="dtblNTFSJEAllocationDetail">NTFS JE Allocation Rule Setup Detail Listing datatable to create a datatable structure</param>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSJEAllocationMain As DataTable, ByRef dtblNTFSJEAllocationDetail As DataTable)
        ' The main table holds one row per rule (code plus description), and the detail table
        ' holds one row per template, account, sub category and sub transaction combination. In
        ' both, Fin_Notes_MJournalCode is empty for a rule not yet stored and holds the stored id
        ' otherwise; the overwrite check and the save both branch on that. Every column is a
        ' string, including the ids that the save later assigns to Int parameters.
        With dtblNTFSJEAllocationMain
            .Columns.Add("Fin_Notes_MJournalCode", GetType(String)) '0
            .Columns.Add("NTFS_M_JournalCode", GetType(String)) '1
            .Columns.Add("NTFS_M_JournalDescription", GetType(String)) '2
            .Columns.Add("Fin_Notes_Code", GetType(String)) '3
        End With

        ' Detail rows are tied to their main row only through NTFS_M_JournalCode, which
        ' gf_SaveNTFSJEAllocationDetailRecord filters on when writing them.
        With dtblNTFSJEAllocationDetail
            .Columns.Add("Fin_Notes_MJournalCode", GetType(String)) '0
            .Columns.Add("NTFS_M_JournalCode", GetType(String)) '1
            .Columns.Add("Fin_Notes_Code", GetType(String)) '2
            .Columns.Add("Fin_COA_Code", GetType(String)) '3
            .Columns.Add("Fin_Notes_SubCategory_Code", GetType(String)) '4
            .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String)) '5 
        End With
    End Sub

    ''' <summary>private function
    ''' Purpose: validate imported excel column name for NTFS JE Allocation Rule Setup Listing
    ''' </summary>
    ''' <param name="lExcelDataset">All data from excel</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' Compares each of the first ten column captions, lowercased, with a fixed header text and
        ' renames the column to the name later code uses. A mismatch sets False but the remaining
        ' columns are still checked and renamed. With no data rows the captions are not checked
        ' and True is returned; the empty sheet is then caught by the cell checks. Fewer than ten
        ' columns makes Columns(n) throw, which the Catch turns into False.
        Try
            Dim dtCurrent As DataTable
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A sheet with headers but no data rows skips every check here and keeps
                        ' its original column names.
                        If .Rows.Count > 0 Then
                            ' NTFS JE Allocation Rule Setup Code
                            If .Columns(0).Caption.ToString().ToLower <> "ntfs je allocation rule setup code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' Renaming happens only on a match, so a column whose header fails
                                ' keeps its original name.
                                .Columns(0).ColumnName = "NTFS_M_JournalCode"
                            End If

                            ' NTFS JE Allocation Rule Setup Description
                            If .Columns(1).Caption.ToString().ToLower <> "ntfs je allocation rule setup description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "NTFS_M_JournalDescription"
                            End If

                            ' NTFS Template Code
                            If .Columns(2).Caption.ToString().ToLower <> "ntfs template code" Then 'Notes_Main_Code
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Notes_Main_Code"
                            End If

                            ' NTFS Template Description
                            If .Columns(3).Caption.ToString().ToLower <> "ntfs template description" Then 'Notes_Main_Description
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "Notes_Main_Description"
                            End If

                            ' NTFS Sub Category Code
                            If .Columns(4).Caption.ToString().ToLower <> "ntfs sub category code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "SubCatCode"
                            End If

                            ' NTFS Sub Category Description
                            If .Columns(5).Caption.ToString().ToLower <> "ntfs sub category description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "SubCat"
                            End If

                            ' NTFS Sub Transaction Code
                            If .Columns(6).Caption.ToString().ToLower <> "ntfs sub transaction code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "SubTranxCode"
                            End If

                            ' NTFS Sub Transaction Description
                            If .Columns(7).Caption.ToString().ToLower <> "ntfs sub transaction description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "SubTranx"
                            End If

                            ' Chart of Accounts Code
                            If .Columns(8).Caption.ToString().ToLower <> "chart of accounts code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "COA_Code"
                            End If

                            ' Chart of Accounts Description
                            If .Columns(9).Caption.ToString().ToLower <> "chart of accounts description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' Column J is renamed Level4, the same name the export uses for
                                ' the account description.
                                .Columns(9).ColumnName = "Level4"
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>private function
    ''' Purpose: validate the cell's data type for Auto Update
    ''' </summary>
    ''' <param name="lExcelDataset">All data from excel</param>
    ''' <param name="tblErrorLog">Return the error rows</param>
    ''' <param name="sOriWorksheetName">Original Worksheet Name of chart of accounts</param>
    ''' <returns>True or False</returns>
    Private Function pf_ImportNTFSJEAllocationExcelValidation(ByRef lExcelDataset As DataSet, _
                                        ByRef tblErrorLog As DataTable, _
                                        ByRef sOriWorksheetName As String) _
                                        As Boolean

        ' Runs per-row format checks on the renamed columns and logs each failure through
        ' ps_ImportCOAExcelValidation with the column letter, the 1-based position of the data
        ' row, a code string and a text argument. The result turns False on the first failure, but
        ' the loop carries on, so every row is reported. Checks for columns C to J run only while
        ' the row has no earlier error, so a row with a bad code shows only its A and B errors.
        ' Any exception returns False without a message.
        Try
            Dim dtImport As DataTable
            Dim i As Integer
            Dim sNTFSJECode, sNTFSJEDesc, sNotesMainCode, sNotesMainDesc, _
                sNotesSubCatCode, sNotesSubCatDesc, sNotesSubTranxCode, sNotesSubTranxDesc, _
                sCOACode, sCOADesc As String
            Dim bValid As Boolean
            Dim sDummy As String

            pf_ImportNTFSJEAllocationExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    dtImport = .Tables(0)

                    'checking same row is exists or not
                    If dtImport.Rows.Count = 0 Then
                        ' No rows shows the NoData message directly and logs nothing, so the
                        ' caller then writes an ErrorList sheet with no entries.
                        gclsError.gf_ErrorHandler("NoData", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        pf_ImportNTFSJEAllocationExcelValidation = False
                        Exit Function
                    End If

                    'loop for whole listing (Datatable is a better source)
                    For i = 0 To dtImport.Rows.Count - 1

                        'Flag the row
                        bValid = True

                        'Check NTFS JE Allocation Rule Setup Code
                        ' Mandatory check 
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalCode")).Length = 0 Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                CStr(i + 1), "0", "NTFS JE Allocation Rule Setup Code", sOriWorksheetName, "")
                            pf_ImportNTFSJEAllocationExcelValidation = False
                            bValid = False
                        End If

                        ' Not " " check
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalCode")) <> "" Then

                            ' Length > 8 check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalCode")).Length > 8 Then
                                ' The code may hold at most 8 characters; a nine-character code
                                ' logs code '2' with 'eight (8)' as the limit text. The length and
                                ' space checks run only for a non-empty code.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                    CStr(i + 1), "2", "eight (8)", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                            ' len > 0 -> NTFS JE Allocation Rule Setup Code Space check 
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalCode")).Length > 0 Then

                                ' The code may contain no space anywhere, so 'JE 01' fails with
                                ' code '9' even though it is within the length limit.
                                sDummy = dtImport.Rows(i).Item("NTFS_M_JournalCode").ToString()
                                If sDummy.Contains(" ") = True Then
                                    ' The message text comes from the error resources under the
                                    ' key CodeWithSpace.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                        CStr(i + 1), "9", FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                    pf_ImportNTFSJEAllocationExcelValidation = False
                                    bValid = False
                                End If

                            End If

                        End If

                        'Check NTFS JE Allocation Rule Setup Description
                        ' Mandatory check 
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalDescription")).Length = 0 Then
                            ' A missing description logs code '0' on column B, independently of
                            ' the code checks above.
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                CStr(i + 1), "0", "NTFS JE Allocation Rule Setup Description", sOriWorksheetName, "")
                            pf_ImportNTFSJEAllocationExcelValidation = False
                            bValid = False
                        End If

                        'Not " " check
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalDescription")) <> "" Then

                            'Length > 100 check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalDescription")).Length > 100 Then
                                ' The description may hold up to 100 characters; a 101-character
                                ' one logs code '2' with 'hundred (100)'.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                    CStr(i + 1), "2", "hundred (100)", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                        End If

                        'len > 0 -> NTFS JE Allocation Rule Setup Description Space check 
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("NTFS_M_JournalDescription")).Length > 0 Then

                            ' A leading space logs code '4' and a trailing space code '26', so '
                            ' Rent' and 'Rent ' each fail while 'Office Rent' passes. Both checks
                            ' run for the same value, so ' Rent ' logs both.
                            sDummy = dtImport.Rows(i).Item("NTFS_M_JournalDescription").ToString.Substring(0, 1)
                            If sDummy = " " Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                    CStr(i + 1), "4", "NTFS JE Allocation Rule Setup Description", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                            ' Substring at Length - 1 reads the last character; the enclosing
                            ' Length > 0 test keeps the start index from becoming -1.
                            sDummy = dtImport.Rows(i).Item("NTFS_M_JournalDescription").ToString.Substring(dtImport.Rows(i).Item("NTFS_M_JournalDescription").ToString.Length - 1, 1)
                            If sDummy = " " Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                    CStr(i + 1), "26", "NTFS JE Allocation Rule Setup Description", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                        End If

                        'Check NTFS Template Code
                        If bValid Then
                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("Notes_Main_Code")).Length = 0 Then
                                ' Template code and description are only checked for presence
                                ' here; whether they exist is checked against the database later.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                    CStr(i + 1), "0", "NTFS Template Code", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("Notes_Main_Description")).Length = 0 Then
                                ' Code and description are checked separately, so a row missing
                                ' both logs one error on C and one on D.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                    CStr(i + 1), "0", "NTFS Template Description", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If
                        End If


                        'Check NTFS Sub Category Code and Description 
                        If bValid Then

                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("SubCatCode")).Length = 0 Then
                                ' Runs only when the row passed every earlier check, including the
                                ' template columns.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                     CStr(i + 1), "0", "NTFS Sub Category Code", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("SubCat")).Length = 0 Then
                                ' Sub category description, checked for presence only.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", _
                                     CStr(i + 1), "0", "NTFS Sub Category Description", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                        End If

                        'Check NTFS Sub Transaction Code and Description 
                        If bValid Then
                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("SubTranxCode")).Length = 0 Then
                                ' Sub transaction code, checked only when columns A to F passed.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                     CStr(i + 1), "0", "NTFS Sub Transaction Code", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("SubTranx")).Length = 0 Then
                                ' Sub transaction description, checked for presence only.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", _
                                     CStr(i + 1), "0", "NTFS Sub Transaction Description", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                        End If


                        'Check Chart of Accounts Code and Description 
                        If bValid Then
                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("COA_Code")).Length = 0 Then
                                ' Account code, checked only when columns A to H passed.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                     CStr(i + 1), "0", "Chart of Accounts Code", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                            ' Mandatory check
                            If FMergeBusiness.clsExtended.IsDBStrNull(dtImport.Rows(i).Item("Level4")).Length = 0 Then
                                ' Account description; it must be present because the account
                                ' lookup later needs both code and description.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", _
                                     CStr(i + 1), "0", "Chart of Accounts Description", sOriWorksheetName, "")
                                pf_ImportNTFSJEAllocationExcelValidation = False
                                bValid = False
                            End If

                        End If


                    Next

                End If
            End With

        Catch ex As Exception
            ' Any exception returns False without a message and leaves the errors logged so far in
            ' the table.
            pf_ImportNTFSJEAllocationExcelValidation = False
        End Try
    End Function

    ''' <summary>private function
    ''' Purpose: Validate imported data with listing form data
    ''' </summary>
    ''' <param name="lExcelDataset">All data from excel</param>
    ''' <param name="tblErrorLog">Return the error rows</param>
    ''' <param name="dtblNTFSJEAllocationMain">Valid NTFS JE Allocation Rule Setup main rows</param>
    ''' <param name="dtblNTFSJEAllocationDetail">Valid NTFS JE Allocation Rule Setup detail rows</param>
    ''' <param name="sOriWorksheetName">Original Worksheet Name of chart of accounts</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidatedImportNTFSJEAllocationExcel(ByRef lExcelDataset As DataSet, _
                ByRef tblErrorLog As DataTable, _
                ByRef dtblNTFSJEAllocationMain As DataTable, _
                ByRef dtblNTFSJEAllocationDetail As DataTable, _
                ByRef sOriWorksheetName As String) _
                As Boolean

        ' Resolves every text value in a row to database ids and rejects combinations that stored
        ' data or earlier rows of the file contradict. Each check runs only while the row is still
        ' valid, so a row usually logs one database error; the account and duplicate cases flag
        ' several columns. Rows that pass are appended to the main and detail tables and rows that
        ' fail are not, so later rows are compared only with rows already accepted. Exceptions
        ' from the lookups, including rethrown ones, are shown and return False.
        Try
            Dim dtImport As DataTable
            Dim i As Integer
            Dim sNTFSJECode, sNTFSJEDesc, sNotesMainCode, sNotesMainDesc, sNotesSubCatCode, sNotesSubCatDesc, sNotesSubTranxCode, sNotesSubTranxDesc, sCOACode, sCOADesc As String
            Dim sNTFSJECodeQuery, sNTFSJEDescQuery As String
            Dim drNTFSJE_Detail_DR(), sNTFSJEDescCheck(), sNTFSJECodeCheck(), sNTFSJEDescSameCodeCheck(), sNTFSJECodeSameDescCheck(), drNTFSJE_Main_DR() As DataRow
            Dim drNTFSJE_Main_New_Row As DataRow
            Dim bValid, bValidCOA As Boolean
            Dim sDummy, sDescription, sNotesCode, sFinNotesMjournalCode, sFinCOACode, sFinNotesSubCatCode, sFinNotesSubTranxCode As String

            gf_ValidatedImportNTFSJEAllocationExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    dtImport = .Tables(0)

                    If dtImport.Rows.Count > 0 Then

                        'loop for whole listing (Datatable is a better source)
                        For i = 0 To dtImport.Rows.Count - 1

                            'Flag the row
                            bValid = True

                            ' reset values for this row
                            sFinNotesMjournalCode = ""
                            ' These ids are filled through ByRef outputs that are set only on a
                            ' successful lookup, so resetting them stops a value from the previous
                            ' row carrying over; this matters most for sFinNotesMjournalCode,
                            ' where empty means a new rule.
                            sNotesCode = ""
                            sNotesSubCatCode = ""
                            sNotesSubTranxCode = ""
                            sFinCOACode = ""

                            '========================================================================================================
                            ' Check NTFS Detail Record 1
                            '========================================================================================================
                            ' Existing Check
                            gf_ValidatedNTFSJEAllocation(Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode")), Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription")), sFinNotesMjournalCode)

                            ' A non-empty sFinNotesMjournalCode means code and description
                            ' together match a stored rule, so the row updates that rule and the
                            ' new-rule clash checks below are skipped. The lookup's Boolean result
                            ' is not read; only its output is.
                            If sFinNotesMjournalCode = "" Then

                                ' Duplicate Check
                                If gf_ValidatedNTFSJEAllocationDuplicated(Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode")), Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))) = True Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                        CStr(i + 1), "7", "NTFS JE Allocation Rule Setup", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            If bValid Then
                                If sFinNotesMjournalCode = "" Then
                                    'Check Desc is Duplicated or not
                                    If gf_ValidatedNTFSJEAllocationDescDuplicated(Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode")), Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                            CStr(i + 1), "13", "NTFS JE Allocation Rule Setup", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSJEAllocationExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            If bValid Then
                                If sFinNotesMjournalCode = "" Then
                                    ' Datatable Duplicated Checking - For NTFS JE Allocation Rule Setup Code 
                                    'Loop each record, the name of NTFS JE Allocation Rule setup code should be same. 
                                    If dtblNTFSJEAllocationMain.Rows.Count > 0 Then
                                        sNTFSJECodeQuery = Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode"))
                                        sNTFSJECodeQuery = sNTFSJECodeQuery.Replace("'", "''")

                                        sNTFSJEDescQuery = Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))
                                        sNTFSJEDescQuery = sNTFSJEDescQuery.Replace("'", "''")
                                        ' The filter compares with rows accepted so far; rows that
                                        ' failed earlier are not in the table and cannot cause
                                        ' this error.
                                        sNTFSJECodeCheck = dtblNTFSJEAllocationMain.Select("NTFS_M_JournalCode = '" & sNTFSJECodeQuery & "' AND NTFS_M_JournalDescription <> '" & sNTFSJEDescQuery & "'")

                                        If sNTFSJECodeCheck.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                                                                                                CStr(i + 1), "11", "NTFS JE Allocation Rule Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSJEAllocationExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If
                            End If

                            If bValid Then
                                If sFinNotesMjournalCode = "" Then
                                    ' Datatable Duplicated Checking - For NTFS JE Allocation Rule Setup Description
                                    'Loop each record,the name of NTFS JE Allocation Rule Setup Description should be same.
                                    If dtblNTFSJEAllocationMain.Rows.Count > 0 Then
                                        sNTFSJECodeQuery = Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode"))
                                        sNTFSJECodeQuery = sNTFSJECodeQuery.Replace("'", "''")

                                        sNTFSJEDescQuery = Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))
                                        sNTFSJEDescQuery = sNTFSJEDescQuery.Replace("'", "''")
                                        sNTFSJEDescSameCodeCheck = dtblNTFSJEAllocationMain.Select("NTFS_M_JournalCode <> '" & sNTFSJECodeQuery & "' AND NTFS_M_JournalDescription = '" & sNTFSJEDescQuery & "'")

                                        If sNTFSJEDescSameCodeCheck.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                                                                                CStr(i + 1), "14", "NTFS JE Allocation Rule Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSJEAllocationExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If
                            End If

                            'Check NTFS Template
                            If bValid Then
                                ' Existing Check
                                If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(dtImport.Rows(i).Item("Notes_Main_Code")), Trim(dtImport.Rows(i).Item("Notes_Main_Description")), sNotesCode) = False Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                         CStr(i + 1), "19", "NTFS Template", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            'Check Valid Notes or not
                            If bValid Then
                                ' A template may serve only one stored rule; passing
                                ' sFinNotesMjournalCode lets an existing rule keep its own
                                ' template. Failure logs code '16' with InvalidNTFSTemplateUsed.
                                If gf_ValidateNTFSJEAllocationNotes(sNotesCode, sFinNotesMjournalCode) = False Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                        CStr(i + 1), "16", "InvalidNTFSTemplateUsed", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            'Check the N-TFS used to create another NTFS JEAR
                            If bValid Then

                                ' Datatable Duplicated Checking
                                'Error--User used same N-TFS in another NTFS JE Allocation Rule Setup
                                If dtblNTFSJEAllocationMain.Rows.Count > 0 Then

                                    sNTFSJECodeQuery = Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode"))
                                    sNTFSJECodeQuery = sNTFSJECodeQuery.Replace("'", "''")

                                    sNTFSJEDescQuery = Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))
                                    sNTFSJEDescQuery = sNTFSJEDescQuery.Replace("'", "''")

                                    ' In-file counterpart of the check above: an earlier accepted
                                    ' main row that uses this template id and has both a different
                                    ' code and a different description blocks the row with the
                                    ' same code '16'.
                                    drNTFSJE_Main_DR = dtblNTFSJEAllocationMain.Select("Fin_Notes_Code = '" & sNotesCode & "' AND NTFS_M_JournalCode <> '" & sNTFSJECodeQuery & "' AND NTFS_M_JournalDescription <> '" & sNTFSJEDescQuery & "'")
                                    If drNTFSJE_Main_DR.Length > 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                            CStr(i + 1), "16", "InvalidNTFSTemplateUsed", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSJEAllocationExcel = False
                                        bValid = False
                                    End If

                                End If

                            End If

                            ' Check NTFS Sub Category
                            If bValid Then
                                ' Existing Check
                                If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCat(Trim(dtImport.Rows(i).Item("SubCatCode")), Trim(dtImport.Rows(i).Item("SubCat")), sNotesSubCatCode) = False Then

                                    ' On success sNotesSubCatCode holds the sub category id; the
                                    ' lookup needs both code and description to match.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                        CStr(i + 1), "19", "NTFS Sub Category", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            ' Check whether this NTFS Template contains this NTFS Sub Category
                            If bValid Then
                                ' Checks the pair of ids resolved above, so it depends on both the
                                ' template and sub category lookups having succeeded.
                                If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCatTemplate(sNotesCode, sNotesSubCatCode) = False Then

                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                        CStr(i + 1), "9", "You didn't define this NTFS Sub Category on selected NTFS Template", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            'Check NTFS Sub Transaction
                            If bValid Then
                                ' Existing Check
                                If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranx(Trim(dtImport.Rows(i).Item("SubTranxCode")), Trim(dtImport.Rows(i).Item("SubTranx")), sNotesSubTranxCode) = False Then
                                    ' On success sNotesSubTranxCode holds the sub transaction id.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                        CStr(i + 1), "19", "NTFS Sub Transaction", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            ' Check whether this NTFS Template contains this NTFS Sub Transaction
                            If bValid Then
                                ' The sub transaction must be defined on the same template;
                                ' failure logs code '9' with a fixed message on column G.
                                If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranxTemplate(sNotesCode, sNotesSubTranxCode) = False Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                        CStr(i + 1), "9", "You didn't define this NTFS Sub Transaction on selected NTFS Template", sOriWorksheetName, "")
                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If
                            End If

                            'Check COA
                            If bValid Then

                                'Error--COA Level 4 not found
                                If gf_ValidatedCOA(Trim(dtImport.Rows(i).Item("COA_Code")), Trim(dtImport.Rows(i).Item("Level4")), sFinCOACode) = False Then

                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                        CStr(i + 1), "15", "COA Level 4", sOriWorksheetName, "")

                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", _
                                   CStr(i + 1), "15", "COA Level 4", sOriWorksheetName, "")

                                    gf_ValidatedImportNTFSJEAllocationExcel = False
                                    bValid = False
                                End If


                            End If

                            ' Datatable duplicated check
                            If bValid Then
                                If dtblNTFSJEAllocationDetail.Rows.Count > 0 Then
                                    drNTFSJE_Detail_DR = dtblNTFSJEAllocationDetail.Select("Fin_Notes_Code = '" & sNotesCode & "' AND Fin_COA_Code = '" & sFinCOACode & "' AND Fin_Notes_SubCategory_Code = '" & sNotesSubCatCode & "' AND Fin_Notes_SubTranx_Code = '" & sNotesSubTranxCode & "'")

                                    If drNTFSJE_Detail_DR.Length > 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                        CStr(i + 1), "9", "Duplicate record detected", sOriWorksheetName, "")

                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                            CStr(i + 1), "9", "Duplicate record detected", sOriWorksheetName, "")

                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                                                                                            CStr(i + 1), "9", "Duplicate record detected", sOriWorksheetName, "")

                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                            CStr(i + 1), "9", "Duplicate record detected", sOriWorksheetName, "")

                                        gf_ValidatedImportNTFSJEAllocationExcel = False
                                        bValid = False
                                    End If

                                End If

                            End If

                            'Add into dtblNTFSJEAllocationMain and dtblNTFSJEAllocationDetail
                            If bValid Then
                                ' Escaped copies are used only for the Select filter; the rows
                                ' themselves store the trimmed, unescaped values.
                                sDummy = Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode"))
                                sDummy = sDummy.Replace("'", "''")
                                sDescription = Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))
                                sDescription = sDescription.Replace("'", "''")

                                ' Only the first accepted row for a code and description creates a
                                ' main row; later rows of the same rule add detail rows only, and
                                ' the main row keeps the template id of that first row.
                                drNTFSJE_Main_DR = dtblNTFSJEAllocationMain.Select("NTFS_M_JournalCode = '" & sDummy & "' AND NTFS_M_JournalDescription = '" & sDescription & "'")

                                'Add a new row
                                'Datatable no record. If there is record, then no need create new record again
                                If drNTFSJE_Main_DR.Length = 0 Then
                                    drNTFSJE_Main_New_Row = dtblNTFSJEAllocationMain.NewRow()

                                    ' Empty for a new rule; gf_SaveNTFSJEAllocationMainRecord
                                    ' treats empty as an insert and a value as an update of that
                                    ' id.
                                    drNTFSJE_Main_New_Row.Item("Fin_Notes_MJournalCode") = sFinNotesMjournalCode
                                    drNTFSJE_Main_New_Row.Item("NTFS_M_JournalCode") = Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode"))
                                    drNTFSJE_Main_New_Row.Item("NTFS_M_JournalDescription") = Trim(dtImport.Rows(i).Item("NTFS_M_JournalDescription"))
                                    drNTFSJE_Main_New_Row.Item("Fin_Notes_Code") = sNotesCode
                                    dtblNTFSJEAllocationMain.Rows.Add(drNTFSJE_Main_New_Row)
                                End If

                                'Add a new row 
                                drNTFSJE_Main_New_Row = dtblNTFSJEAllocationDetail.NewRow()
                                drNTFSJE_Main_New_Row.Item("Fin_Notes_MJournalCode") = sFinNotesMjournalCode
                                ' The detail row stores the trimmed code, which the detail save
                                ' later matches against the main row's code.
                                drNTFSJE_Main_New_Row.Item("NTFS_M_JournalCode") = Trim(dtImport.Rows(i).Item("NTFS_M_JournalCode"))
                                drNTFSJE_Main_New_Row.Item("Fin_Notes_Code") = sNotesCode
                                drNTFSJE_Main_New_Row.Item("Fin_COA_Code") = sFinCOACode
                                drNTFSJE_Main_New_Row.Item("Fin_Notes_SubCategory_Code") = sNotesSubCatCode
                                drNTFSJE_Main_New_Row.Item("Fin_Notes_SubTranx_Code") = sNotesSubTranxCode

                                'Insert record into Datatable
                                dtblNTFSJEAllocationDetail.Rows.Add(drNTFSJE_Main_New_Row)
                            End If

                        Next


                    End If
                End If
            End With

        Catch ex As Exception
            ' Exceptions, including those rethrown by the lookup helpers, are shown without
            ' stopping the caller and turn the result False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSJEAllocationExcel = False
        End Try
    End Function

    ''' <summary>private function
    ''' Purpose:    To check whether this NTFS JE Allocation Rule Setup exists and get its Fin_Notes_MJournalCode
    ''' </summary>
    ''' <param name="sCode">NTFS JE Allocation Rule Setup Code</param>
    ''' <param name="sDesc">NTFS JE Allocation Rule Setup Description</param>
    ''' <param name="sFin_Notes_MJournalCode">Fin_Notes_MJournalCode</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidatedNTFSJEAllocation(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_MJournalCode As String) As Boolean
        ' Looks up a stored rule in the current group by exact code and description. On a match it
        ' writes the first row's Fin_Notes_MJournalCode into the ByRef output and returns True;
        ' with no match the output is left untouched, which is why the caller empties it first.
        ' Exceptions are rethrown to the caller's handler.
        Dim sSql As String
        Dim dsResult As DataSet
        Dim sErrMsg, sCodeStr, sDescStr As String

        Try
            gf_ValidatedNTFSJEAllocation = False
            sSql = ""
            dsResult = New DataSet

            sCodeStr = sCode
            ' Single quotes are doubled because the values are placed inside SQL string literals;
            ' for example Year's End becomes Year''s End.
            sCodeStr = sCodeStr.Replace("'", "''")

            sDescStr = sDesc
            sDescStr = sDescStr.Replace("'", "''")

            'Check whether this NTFS JE Allocation Rule Setup is exists or not
            sSql = "SELECT Fin_Notes_MJournalCode FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND NTFS_M_JournalCode = '" & _
                sCodeStr & "' AND       NTFS_M_JournalDescription = '" & sDescStr & "'"

            ' The query reads with NOLOCK, so the lookup does not wait on locks held by other
            ' sessions.
            dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'If got this NTFS JE Allocation Rule setup record, the return result is true
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read.
                            sFin_Notes_MJournalCode = .Rows(0).Item("Fin_Notes_MJournalCode")
                            gf_ValidatedNTFSJEAllocation = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>private function
    ''' Purpose:    To check whether this NTFS JE Allocation Rule Setup name is duplicated
    ''' </summary>
    ''' <param name="sCode">NTFS JE Allocation Rule Setup Code</param>
    ''' <param name="sDesc">NTFS JE Allocation Rule Setup Description</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidatedNTFSJEAllocationDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' Returns True when a stored rule in this group has the same code but a different
        ' description, which the caller reports as a clash for a new rule. Exceptions are
        ' rethrown.
        Dim sSql As String
        Dim dsResult As DataSet
        Dim sErrMsg, sCodeStr, sDescStr As String

        Try
            gf_ValidatedNTFSJEAllocationDuplicated = False
            sSql = ""
            dsResult = New DataSet

            sCodeStr = sCode
            sCodeStr = sCodeStr.Replace("'", "''")

            sDescStr = sDesc
            sDescStr = sDescStr.Replace("'", "''")

            'Check whether this NTFS JE Allocation Rule Setup is duplicated
            sSql = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                    "NTFS_M_JournalCode = '" & sCodeStr & "' AND       " & _
                    "NTFS_M_JournalDescription <> '" & sDescStr & "'"

            ' Any returned row counts; the columns are not read.
            dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'If duplicated, return True
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSJEAllocationDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>private function
    ''' Purpose:    To check whether this NTFS JE Allocation Rule Setup description is duplicated
    ''' </summary>
    ''' <param name="sCode">NTFS JE Allocation Rule Setup Code</param>
    ''' <param name="sDesc">NTFS JE Allocation Rule Setup Description</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidatedNTFSJEAllocationDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' Returns True when another code in this group already uses the same description.
        ' Exceptions are rethrown.
        Dim sSql As String
        Dim dsResult As DataSet
        Dim sErrMsg, sCodeStr, sDescStr As String

        Try
            gf_ValidatedNTFSJEAllocationDescDuplicated = False
            sSql = ""
            dsResult = New DataSet

            sCodeStr = sCode
            sCodeStr = sCodeStr.Replace("'", "''")

            sDescStr = sDesc
            sDescStr = sDescStr.Replace("'", "''")

            'Check whether this NTFS JE Allocation Rule Setup is duplicated
            sSql = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                    "NTFS_M_JournalCode <> '" & sCodeStr & "' AND       " & _
                    "NTFS_M_JournalDescription = '" & sDescStr & "'"

            dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'If duplicated, return True
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSJEAllocationDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>private function
    ''' Purpose:    To check whether this NTFS Template is already used by another NTFS JE Allocation Rule Setup
    ''' </summary>
    ''' <param name="sFin_Notes_Code">Valid NTFS JE Allocation Rule Setup Notes</param>
    ''' <param name="sFin_Notes_MJournalCode">NTFS JE Allocation Rule Setup Code</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidateNTFSJEAllocationNotes(ByRef sFin_Notes_Code As String, ByRef sFin_Notes_MJournalCode As String) As Boolean
        ' Starts as True and turns False when any stored rule in the group, other than the one
        ' given, already uses this template id. Errors are shown without stopping and also return
        ' False, so a failed query blocks the row.
        Dim sSql As String
        Dim dsResult As DataSet
        Dim dtAH As DataTable

        Try
            gf_ValidateNTFSJEAllocationNotes = True
            dsResult = New DataSet

            'To check whether this NTFS Template is used by another NTFS JE Allocation Rule Setup
            sSql = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "' AND Fin_Notes_Code = '" & sFin_Notes_Code & "'"

            ' For a new rule the id is empty, so any existing use of the template fails; for
            ' example, template 12 used by rule 5 passes when rule 5 is re-imported but fails for
            ' a new rule.
            If sFin_Notes_MJournalCode <> "" Then
                sSql += " AND Fin_Notes_MJournalCode <> '" & sFin_Notes_MJournalCode & "'"
            End If


            dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            'If record exists, the NTFS Template is already used
            With dsResult
                If .Tables.Count > 0 Then
                    dtAH = .Tables(0)
                    If dtAH.Rows.Count > 0 Then
                        gf_ValidateNTFSJEAllocationNotes = False
                        Exit Function
                    End If
                    dtAH = Nothing
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateNTFSJEAllocationNotes = False
        End Try

    End Function

    ''' <summary>private function
    ''' Purpose:    To check whether this Chart Of Accounts is exists or not
    ''' </summary>
    ''' <param name="sCode">Chart of Accounts Code</param>
    ''' <param name="sDesc">Chart of Accounts Description</param>
    ''' <param name="sFinCode">Fin_COA_Code of the Chart Of Accounts</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        ' Finds the level-four account whose code and description both match in the current group
        ' and returns its Fin_COA_Code through the ByRef output. Exceptions are swallowed and
        ' return False, which the caller logs as an account that was not found.
        Dim sSql As String
        Dim dsResult As DataSet
        Dim sErrMsg As String
        Dim sCodeStr, sDescStr As String

        Try
            gf_ValidatedCOA = False
            sSql = ""
            dsResult = New DataSet

            ' Allow quote in code or description
            sCodeStr = sCode
            ' Doubling quotes lets a code or description containing an apostrophe still match as a
            ' literal.
            sCodeStr = sCodeStr.Replace("'", "''")
            sDescStr = sDesc
            sDescStr = sDescStr.Replace("'", "''")

            ' The inner joins through levels three, two and one mean a level-four account matches
            ' only when its whole chain of parent levels exists.
            sSql = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                    "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                    "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND COA_Code = '" & sCodeStr & _
                    "' AND A.Description = '" & sDescStr & "'"

            dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            'If got this account, get the Fin_COA_Code
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With several matches only the first row's id is used.
                            sFinCode = .Rows(0).Item("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCOA = False
        End Try

    End Function

    ''' <summary>private function
    '''Purpose: To insert records into database
    ''' </summary>
    ''' <param name="dtblNTFSJEAllocationMain">NTFS JE Allocation Rule Setup main rows</param>
    ''' <param name="dtblNTFSJEAllocationDetail">NTFS JE Allocation Rule Setup detail rows</param>
    ''' <returns>True or False</returns>
    Private Function gf_SaveNTFSJEAllocationMainRecord(ByRef dtblNTFSJEAllocationMain As DataTable, _
                                                        ByRef dtblNTFSJEAllocationDetail As DataTable) _
                                                        As Boolean

        ' Writes each main row and then its detail rows through stored procedures, inside the
        ' caller's transaction. An empty Fin_Notes_MJournalCode inserts a new rule and reads its
        ' id from an output parameter; a stored id first removes the rule's detail records,
        ' updates the main record and inserts the details from the file again, so the file's
        ' detail lines replace the stored ones. Any False from a helper stops at once so the
        ' caller can roll back.
        Dim sAuditFormAction, sType, sAuditEvent, sSql, sSqlAuditTrial, sErrMsg, sFin_Notes_MJournalCodeReturn, sPreviousItem As String
        Dim iValue As Integer
        Dim lSqlParamGroupCode, lSqlParamNTFS_M_JournalCode, lSqlParamNTFS_M_JournalDescription, lSqlParamFin_Notes_Code, lSqlParamLoginId, lSqlFin_Notes_MJournalCode As SqlParameter
        Dim arrNTFSJEDetailDR() As DataRow

        Try


            sAuditEvent = ""
            sAuditFormAction = ""
            sSqlAuditTrial = ""
            gf_SaveNTFSJEAllocationMainRecord = True
            ' These parameters are created once and reused for every main row by reassigning their
            ' Value; the sizes 20 and 100 hold the codes of at most 8 characters and descriptions
            ' of at most 100 accepted by validation.
            lSqlParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParamNTFS_M_JournalCode = New SqlParameter("@NTFS_M_JournalCode", SqlDbType.NVarChar, 20)
            lSqlParamNTFS_M_JournalDescription = New SqlParameter("@NTFS_M_JournalDescription", SqlDbType.NVarChar, 100)
            lSqlParamFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            lSqlParamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lSqlFin_Notes_MJournalCode = New SqlParameter("@Fin_Notes_MJournalCodeReturn", SqlDbType.Int)


            'Save NTFS JE Allocation Main Record             
            With dtblNTFSJEAllocationMain
                If .Rows.Count > 0 Then
                    For iValue = 0 To dtblNTFSJEAllocationMain.Rows.Count - 1

                        ' sPreviousItem first holds the row's stored id, empty for a new rule;
                        ' after an insert it is reused to hold the escaped code for the detail
                        ' filter.
                        sPreviousItem = clsExtended.IsDBStrNull(dtblNTFSJEAllocationMain.Rows(iValue).Item("Fin_Notes_MJournalCode"))

                        'Add record into table
                        If sPreviousItem = "" Then
                            sSql = "Finproc_M_NotesV2_Journal_Setup_MainInsert"
                            ' The id parameter is recreated for each row because its name and
                            ' direction differ: an output named @Fin_Notes_MJournalCodeReturn for
                            ' insert, an input named @Fin_Notes_MJournalCode for update.
                            lSqlFin_Notes_MJournalCode = New SqlParameter("@Fin_Notes_MJournalCodeReturn", SqlDbType.Int)
                            lSqlFin_Notes_MJournalCode.Direction = ParameterDirection.Output
                            lSqlFin_Notes_MJournalCode.Value = ""
                            sType = "Insert"
                            'Update record into table
                        Else

                            'Delete all detail records first
                            If gf_DeleteNTFSJEAllocationDetailRecord(sPreviousItem) = False Then
                                ' Details of the existing rule are removed before the update so
                                ' the details inserted afterwards do not add to the old ones.
                                gf_SaveNTFSJEAllocationMainRecord = False
                                Exit Function
                            End If


                            ' For an update the stored id is sent as input, and the same parameter
                            ' supplies the id for the detail save below.
                            sSql = "Finproc_M_NotesV2_Journal_Setup_MainUpdate"
                            lSqlFin_Notes_MJournalCode = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
                            lSqlFin_Notes_MJournalCode.Value = sPreviousItem
                            sType = "Update"
                        End If

                        'Save value into setup Main table
                        lSqlParamGroupCode.Value = FMergeBusiness.clsData.GroupId
                        lSqlParamNTFS_M_JournalCode.Value = Trim(clsExtended.IsDBStrNull(dtblNTFSJEAllocationMain.Rows(iValue).Item("NTFS_M_JournalCode")))
                        lSqlParamNTFS_M_JournalDescription.Value = Trim(clsExtended.IsDBStrNull(dtblNTFSJEAllocationMain.Rows(iValue).Item("NTFS_M_JournalDescription")))
                        ' The template id is held as a string in the table and assigned to an Int
                        ' parameter.
                        lSqlParamFin_Notes_Code.Value = Trim(clsExtended.IsDBStrNull(dtblNTFSJEAllocationMain.Rows(iValue).Item("Fin_Notes_Code")))
                        ' The audit entry that follows is written per main row under
                        ' 'M_NTFS_Journal' with the rule code and 'Insert' or 'Update'; a False
                        ' result stops before the procedure runs.
                        lSqlParamLoginId.Value = FMergeBusiness.clsData.intLoginId

                        'Call Audit trail function, prepare the data for audit trail
                        If clsExtended.gf_AuditTrialInsert("M_NTFS_Journal", "", _
                                                    "", _
                                                    "", lSqlParamNTFS_M_JournalCode.Value, _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", sAuditEvent, sType, True, "") = False Then
                            gf_SaveNTFSJEAllocationMainRecord = False
                            Exit Function
                        End If

                        ' The id parameter is passed last for both procedures.
                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, lSqlParamGroupCode, lSqlParamNTFS_M_JournalCode, lSqlParamNTFS_M_JournalDescription, lSqlParamFin_Notes_Code, lSqlParamLoginId, lSqlFin_Notes_MJournalCode)

                        'Retrieve the value of Fin_Notes_MJournalCode
                        If sPreviousItem = "" Then
                            ' After an insert, the new id is copied into the in-memory detail rows
                            ' of this code that still have an empty id. For example, if the
                            ' procedure returns 41 for 'JE01', every detail row of JE01 gets 41.
                            If clsExtended.IsDBStrNull(lSqlFin_Notes_MJournalCode.Value) <> "" Then

                                'To replace the single quote with double quote
                                sPreviousItem = lSqlParamNTFS_M_JournalCode.Value
                                ' The code is quote-doubled only for the Select filter below.
                                sPreviousItem = sPreviousItem.Replace("'", "''")

                                'Temporary Datatable to get the valid data from Datatable Detail
                                'Loop the Datatable Detail to update the new added Set of Fin_Notes_MJournalCode
                                If Not dtblNTFSJEAllocationDetail Is Nothing Then
                                    If dtblNTFSJEAllocationDetail.Rows.Count > 0 Then
                                        arrNTFSJEDetailDR = dtblNTFSJEAllocationDetail.Select("Fin_Notes_MJournalCode = '' AND NTFS_M_JournalCode = '" & sPreviousItem & "'")

                                        If arrNTFSJEDetailDR.Length > 0 Then
                                            For iCount As Integer = 0 To arrNTFSJEDetailDR.Length - 1
                                                arrNTFSJEDetailDR(iCount).Item("Fin_Notes_MJournalCode") = lSqlFin_Notes_MJournalCode.Value
                                            Next
                                        End If
                                    End If
                                End If

                            End If
                        End If

                        ' For an insert the id passed is the output value just returned; for an
                        ' update it is the stored id that was sent in.
                        If gf_SaveNTFSJEAllocationDetailRecord(lSqlFin_Notes_MJournalCode.Value, lSqlParamNTFS_M_JournalCode.Value, dtblNTFSJEAllocationDetail) = False Then
                            gf_SaveNTFSJEAllocationMainRecord = False
                            Exit Function
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ' Exceptions are shown here and reported as False, so the caller only rolls back.
            gf_SaveNTFSJEAllocationMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>private function
    ''' Purpose:    To delete NTFS JE Allocation Rule Setup Detail records
    ''' </summary>
    ''' <param name="sFinCode">fin_notes_mjournal_code</param>
    ''' <returns>True or False</returns>
    Private Function gf_DeleteNTFSJEAllocationDetailRecord(ByRef sFinCode As String) As Boolean
        ' Calls Finproc_M_NotesV2_Journal_Setup_Delete for one rule id, passing 0 as
        ' @Fin_Notes_Code and False as @bAll. An empty id leaves at once with the default result
        ' False; the save calls this only with a non-empty id. Errors are shown and return False.
        Dim sAuditEvent, sSql As String
        Dim lSqlParamGroupCode, lSqlParamCode, lSqlParamAll As SqlParameter

        Try

            'If Code = "" then skip this function
            If sFinCode = "" Then Exit Function

            ' sAuditEvent is set but no audit entry is written by this method.
            sAuditEvent = ""
            sSql = "Finproc_M_NotesV2_Journal_Setup_Delete"
            lSqlParamCode = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
            ' The variable named for the group carries the @Fin_Notes_Code parameter.
            lSqlParamGroupCode = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            lSqlParamAll = New SqlParameter("@bAll", SqlDbType.Bit)

            lSqlParamCode.Value = sFinCode
            lSqlParamGroupCode.Value = 0
            lSqlParamAll.Value = False

            ' Parameters are passed in the order rule id, notes code, all-flag.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, lSqlParamCode, lSqlParamGroupCode, lSqlParamAll)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function


    ''' <summary>private function
    '''Purpose: To insert records into database
    ''' </summary>
    ''' <param name="sFinCode">Fin_Notes_MJournalCode</param>
    ''' <param name="sCode">NTFS_M_JournalCode</param>
    ''' <param name="dtblNTFSJEAllocationDetail">dtblNTFSJEAllocationDetail</param>
    ''' <returns>True or False</returns>
    Private Function gf_SaveNTFSJEAllocationDetailRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef dtblNTFSJEAllocationDetail As DataTable) As Boolean

        ' Inserts one detail record for each in-memory detail row whose NTFS_M_JournalCode equals
        ' sCode, all linked to the id in sFinCode. Rows are matched by code rather than by id, so
        ' every detail row of that rule is written whether or not it was stamped with the id.
        ' Parameters are created once and only their values change per row; errors are shown and
        ' return False.
        Dim sSql As String
        Dim arrNTFSJEDetailDR() As DataRow
        Dim lSqlParamFin_Notes_MJournalCode As SqlParameter
        Dim lSqlParamFin_Notes_Code As SqlParameter
        Dim lSqlParamFin_COA_Code As SqlParameter
        Dim lSqlParamFin_Notes_SubCategory_Code As SqlParameter
        Dim lSqlParamFin_Notes_SubTranx_Code As SqlParameter
        Dim sCodeString As String
        Dim iCount As Integer

        Try

            gf_SaveNTFSJEAllocationDetailRecord = True

            'Variable assignment
            sSql = "Finproc_M_NotesV2_Journal_Setup_DetailInsert"

            lSqlParamFin_Notes_MJournalCode = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
            lSqlParamFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            lSqlParamFin_Notes_SubCategory_Code = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            lSqlParamFin_Notes_SubTranx_Code = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)

            ' The rule id is the same for every detail row, so it is set once outside the loop.
            lSqlParamFin_Notes_MJournalCode.Value = sFinCode

            'Avoid special character such as '
            sCodeString = sCode
            ' Doubling quotes keeps a code containing an apostrophe from breaking the Select
            ' filter.
            sCodeString = sCodeString.Replace("'", "''")

            'Get the detail rows of this NTFS JE Allocation Rule Setup
            arrNTFSJEDetailDR = dtblNTFSJEAllocationDetail.Select("NTFS_M_JournalCode = '" & sCodeString & "'")

            ' Save Detail Record
            If arrNTFSJEDetailDR.Length > 0 Then

                For iCount = 0 To arrNTFSJEDetailDR.Length - 1

                    ' Ids are held as strings in the detail table and assigned to Int parameters.
                    lSqlParamFin_COA_Code.Value = clsExtended.IsDBStrNull(arrNTFSJEDetailDR(iCount).Item("Fin_COA_Code"))
                    lSqlParamFin_Notes_SubCategory_Code.Value = clsExtended.IsDBStrNull(arrNTFSJEDetailDR(iCount).Item("Fin_Notes_SubCategory_Code"))
                    lSqlParamFin_Notes_SubTranx_Code.Value = clsExtended.IsDBStrNull(arrNTFSJEDetailDR(iCount).Item("Fin_Notes_SubTranx_Code"))

                    ' Each execution inserts one detail record; a failure throws to the Catch,
                    ' leaving earlier inserts for the caller's rollback.
                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, lSqlParamFin_Notes_MJournalCode, _
                        lSqlParamFin_COA_Code, lSqlParamFin_Notes_SubCategory_Code, _
                        lSqlParamFin_Notes_SubTranx_Code)
                Next

            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveNTFSJEAllocationDetailRecord = False
        End Try

    End Function


#End Region

#Region "Export NTFS JE Allocation Rule Setup"
    ''' <summary>
    ''' Exports the stored rules and the four lookup listings to an .xls file in the chosen folder,
    ''' renames and titles its sheets, then writes an 'Export' audit entry. Returns False when the
    ''' user declines to overwrite, when data loading fails or when the audit insert fails;
    ''' exceptions are shown and also return False.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                        ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                        ByRef chkDefaultName As CheckBox, _
                                        ByRef sFormName As String) _
                                        As Boolean

        Dim dlg As DialogResult
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim sRptName, sExportFileName, sReportPath, sDSName, _
            sDataTableName, sExportPath, sStartRow, sUserSecurityCode, sConstr, _
            sWhereClause, sErrMsg, sPeriod As String

        gf_ExportTemplate = True

        Try
            'Obtain Export path
            sExportPath = txtDefaultLoc.Text.Trim

            ' The default name is used when the box is ticked or no name was typed; it joins a
            ' fixed prefix, the group name, the current year and the period.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                sPeriod = FMergeBusiness.clsData.CurrentPeriod
                ' A one-digit period is padded, so period '3' becomes '03' after the year.
                If sPeriod.Length = 1 Then sPeriod = "0" & sPeriod
                sExportFileName = "NTFSJEAllocationRule_Automation_" & FMergeBusiness.clsData.GroupName & "_" & FMergeBusiness.clsData.CurrentYear & sPeriod
            Else
                sExportFileName = txtFileName.Text.Trim
            End If

            ' Characters not allowed in file names are handled here, before the name is used in
            ' any path.
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sExportFileName)

            'Check the duplication file name
            If System.IO.File.Exists(sExportPath & "\" & sExportFileName & ".xls") = True Then

                ' The prompt asks whether to replace the existing file; any answer but Yes shows
                ' NoOverWriteExcel and ends the export with False, leaving the file as it was.
                dlg = gclsError.gf_DialogResult("OverWriteExcel")
                If dlg <> System.Windows.Forms.DialogResult.Yes Then
                    'Inform the user which performs the process.
                    'Allow the user to change the file name.
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If

            End If

            'First of all, clear all datatable
            gf_ClearDatatable()
            'To get all the data into DataTable
            If gf_InitializeExportDataTable() = False Then
                ' The data loader shows its own error before this returns False.
                gf_ExportTemplate = False
                Exit Function
            End If

            ' The export tables were cleared and refilled just above, so the writer receives only
            ' this run's data. The names below select the report definition and dataset names that
            ' gf_ExecuteExcel uses with lDSExport.
            sConstr = ""
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
            sDataTableName = "DS_Temp_Rpt_QuanliyingSummary"
            sDSName = "NTFSJEAllocationRule_Automation"
            sRptName = "NTFSJEAllocationRuleAutomation.rdlc"
            sUserSecurityCode = "ABC"

            'Call Convert setup batch class to export function, to export the data
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, sDSName, _
                                                            sDataTableName, sRptName, sExportFileName, _
                                                            sUserSecurityCode, sConstr, sExportPath, "")

            'To change the worksheet name to: Add_NTFSJEAllocationRule
            gf_ChangeWorksheetName(sExportPath, sExportFileName)

            'Call Audit trail function, prepare the data for audit trail
            If clsExtended.gf_AuditTrialInsert(sFormName, sExportPath, sExportFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                ' Returns False when the audit entry could not be written, although the file has
                ' already been created.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            sErrMsg = ex.Message
            ' A file-in-use message, recognised by both phrases together, is replaced with a
            ' shorter note that the Excel file is already open; other messages are shown as they
            ' are.
            If sErrMsg.Contains("The process cannot access the file") = True And sErrMsg.Contains("because it is being used by another process") = True Then
                sErrMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try

    End Function

    ''' <summary>
    ''' Purpose:    To clear up Datatable for this export process
    ''' </summary>
    Private Sub gf_ClearDatatable()
        ' Empties the rows and columns of all five export tables and adds their columns again, so
        ' Columns.Add never meets an existing column name on a repeat export. Exceptions are
        ' ignored.
        Try

            With Me
                .dtExportMain.Rows.Clear()
                .dtExportMain.Columns.Clear()
                .dtExportNotes.Rows.Clear()
                .dtExportNotes.Columns.Clear()
                .dtExportSubCat.Rows.Clear()
                .dtExportSubCat.Columns.Clear()
                .dtExportSubTranx.Rows.Clear()
                .dtExportSubTranx.Columns.Clear()
                .dtExportCOA.Rows.Clear()
                .dtExportCOA.Columns.Clear()

                ' main datatable - 10 fields
                With .dtExportMain
                    ' These ten names are the ones the import gives the sheet columns, so the rule
                    ' listing matches the layout the import reads.
                    .Columns.Add("NTFS_M_JournalCode", Type.GetType("System.String"))
                    .Columns.Add("NTFS_M_JournalDescription", Type.GetType("System.String"))
                    .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                    .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                    .Columns.Add("SubCatCode", Type.GetType("System.String"))
                    .Columns.Add("SubCat", Type.GetType("System.String"))
                    .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                    .Columns.Add("SubTranx", Type.GetType("System.String"))
                    .Columns.Add("COA_Code", Type.GetType("System.String"))
                    .Columns.Add("Level4", Type.GetType("System.String"))
                End With

                'Notes Listing
                With .dtExportNotes
                    .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                    .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                End With

                'Sub Category
                With .dtExportSubCat
                    ' Template columns are repeated on each sub category row so the listing shows
                    ' which template each sub category belongs to.
                    .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                    .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))

                    .Columns.Add("CategoryCode", Type.GetType("System.String"))
                    .Columns.Add("Category", Type.GetType("System.String"))
                    .Columns.Add("MainCatCode", Type.GetType("System.String"))
                    .Columns.Add("MainCat", Type.GetType("System.String"))

                    .Columns.Add("SubCatCode", Type.GetType("System.String"))
                    .Columns.Add("SubCat", Type.GetType("System.String"))

                End With

                'Sub Tranx
                With .dtExportSubTranx

                    .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                    .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))

                    .Columns.Add("SectionCode", Type.GetType("System.String"))
                    .Columns.Add("Section", Type.GetType("System.String"))
                    .Columns.Add("MainTranxCode", Type.GetType("System.String"))
                    .Columns.Add("MainTranx", Type.GetType("System.String"))
                    .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                    .Columns.Add("SubTranx", Type.GetType("System.String"))

                End With

                'COA
                With .dtExportCOA
                    .Columns.Add("COA_Code", Type.GetType("System.String"))
                    .Columns.Add("Level4", Type.GetType("System.String"))
                End With
            End With
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Purpose: To get all the data
    ''' </summary>
    ''' <returns>True or False</returns>
    Private Function gf_InitializeExportDataTable() As Boolean

        ' Fills the five export tables from five queries for the current group, copying each
        ' result row field by field. An empty result leaves that table empty without error; an
        ' exception is shown and returns False, which stops the export.
        Dim i As Integer
        Dim dsReportData As DataSet
        Dim drMainRow, drSubCatRow As DataRow
        Dim drNotesRow, drSubTranxRow As DataRow
        Dim drCOARow As DataRow
        Dim sSql As String

        Try

            gf_InitializeExportDataTable = True
            sSql = ""
            dsReportData = New DataSet

            'Merged result
            sSql = "SELECT NTFS_M_JournalCode, NTFS_M_JournalDescription, Notes_Main_Code, Notes_Main_Description, D.Code AS SubCatCode, " & _
                "       D.Description AS SubCat, E.Code AS SubTranxCode, E.Description AS SubTranx, COA_Code, F.Description AS Level4 " & _
                "FROM M_NotesV2_Journal_Setup_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                    "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                    "     INNER JOIN M_NotesV2_Journal_Setup_Detail C WITH (NOLOCK) ON A.Fin_Notes_MJournalCode = C.Fin_Notes_MJournalCode " & _
                    "     INNER JOIN M_Notes_SubCategory D WITH (NOLOCK) ON C.Fin_Notes_SubCategory_Code = D.Fin_Notes_SubCategory_Code " & _
                    "     INNER JOIN M_Notes_SubTranx E WITH (NOLOCK) ON C.Fin_Notes_SubTranx_Code = E.Fin_Notes_SubTranx_Code " & _
                    "     INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON C.Fin_COA_Code = F.Fin_COA_Code " & _
                "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY NTFS_M_JournalCode, Notes_Main_Code, D.Code, E.Code, COA_Code"

            ' Because every join is an inner join, a rule without detail records, or a detail
            ' whose sub category, sub transaction or account is missing, yields no row. Rows come
            ' out ordered by rule code, template code, sub category code, sub transaction code and
            ' account code.
            dsReportData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With dsReportData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'loop for insert into export Datatable
                            For i = 0 To .Rows.Count - 1

                                ' Fields are copied by name, so each query alias must match the
                                ' export table's column name.
                                drMainRow = dtExportMain.NewRow
                                drMainRow.Item("NTFS_M_JournalCode") = .Rows(i).Item("NTFS_M_JournalCode")
                                drMainRow.Item("NTFS_M_JournalDescription") = .Rows(i).Item("NTFS_M_JournalDescription")
                                drMainRow.Item("Notes_Main_Code") = .Rows(i).Item("Notes_Main_Code")
                                drMainRow.Item("Notes_Main_Description") = .Rows(i).Item("Notes_Main_Description")
                                drMainRow.Item("SubCatCode") = .Rows(i).Item("SubCatCode")
                                drMainRow.Item("SubCat") = .Rows(i).Item("SubCat")
                                drMainRow.Item("SubTranxCode") = .Rows(i).Item("SubTranxCode")
                                drMainRow.Item("SubTranx") = .Rows(i).Item("SubTranx")
                                drMainRow.Item("COA_Code") = .Rows(i).Item("COA_Code")
                                drMainRow.Item("Level4") = .Rows(i).Item("Level4")
                                dtExportMain.Rows.Add(drMainRow)
                            Next
                        End If
                    End With
                End If
            End With


            'Notes Listing - 2 fields
            sSql = "SELECT Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY Notes_Main_Code"

            ' Lists every template of the group, ordered by code.
            dsReportData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With dsReportData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'loop for insert into export Datatable
                            For i = 0 To .Rows.Count - 1
                                drNotesRow = dtExportNotes.NewRow
                                drNotesRow.Item("Notes_Main_Code") = .Rows(i).Item("Notes_Main_Code")
                                drNotesRow.Item("Notes_Main_Description") = .Rows(i).Item("Notes_Main_Description")
                                dtExportNotes.Rows.Add(drNotesRow)
                            Next
                        End If
                    End With
                End If
            End With


            'NTFS Sub category

            sSql = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS CategoryCode, E.Description AS Category, " & _
                "       D.Code AS MainCatCode, D.Description AS MainCat, C.Code AS SubCatCode, C.Description AS SubCat " & _
                "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_NotesV2_Setup_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                    "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                    "     INNER JOIN M_Notes_MainCategory D WITH (NOLOCK) ON C.Fin_Notes_MainCategory_Code = D.Fin_Notes_MainCategory_Code " & _
                    "     INNER JOIN M_Notes_CategoryType E WITH (NOLOCK) ON D.Fin_Notes_CategoryType_Code = E.Fin_Notes_CategoryType_Code " & _
                "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                "' ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"

            'Sub Category - 8 fields
            dsReportData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            ' One row per template and sub category pair, ordered by template, category type, main
            ' category and sub category code.
            With dsReportData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'loop for insert into export Datatable
                            For i = 0 To .Rows.Count - 1
                                drSubCatRow = dtExportSubCat.NewRow
                                drSubCatRow.Item("Notes_Main_Code") = .Rows(i).Item("Notes_Main_Code")
                                drSubCatRow.Item("Notes_Main_Description") = .Rows(i).Item("Notes_Main_Description")
                                drSubCatRow.Item("CategoryCode") = .Rows(i).Item("CategoryCode")
                                drSubCatRow.Item("Category") = .Rows(i).Item("Category")
                                drSubCatRow.Item("MainCatCode") = .Rows(i).Item("MainCatCode")
                                drSubCatRow.Item("MainCat") = .Rows(i).Item("MainCat")
                                drSubCatRow.Item("SubCatCode") = .Rows(i).Item("SubCatCode")
                                drSubCatRow.Item("SubCat") = .Rows(i).Item("SubCat")
                                dtExportSubCat.Rows.Add(drSubCatRow)
                            Next
                        End If
                    End With
                End If
            End With

            sSql = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS SectionCode, E.Description AS Section, D.Code AS MainTranxCode, " & _
                "       D.Description AS MainTranx, C.Code AS SubTranxCode, C.Description AS SubTranx " & _
                "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_NotesV2_Setup_SubTranx B WITH (NOLOCK) ON " & _
                    "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                    "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON B.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                    "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                    "     INNER JOIN M_Notes_Section E WITH (NOLOCK) ON D.Fin_Notes_Section_Code = E.Fin_Notes_Section_Code " & _
                "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                "' ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"

            'Sub Tranx - 8 fields
            dsReportData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            ' One row per template and sub transaction pair, ordered by template, section, main
            ' transaction and sub transaction code.
            With dsReportData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'loop for insert into export Datatable
                            For i = 0 To .Rows.Count - 1
                                drSubTranxRow = dtExportSubTranx.NewRow
                                drSubTranxRow.Item("Notes_Main_Code") = .Rows(i).Item("Notes_Main_Code")
                                drSubTranxRow.Item("Notes_Main_Description") = .Rows(i).Item("Notes_Main_Description")
                                drSubTranxRow.Item("SectionCode") = .Rows(i).Item("SectionCode")
                                drSubTranxRow.Item("Section") = .Rows(i).Item("Section")
                                drSubTranxRow.Item("MainTranxCode") = .Rows(i).Item("MainTranxCode")
                                drSubTranxRow.Item("MainTranx") = .Rows(i).Item("MainTranx")
                                drSubTranxRow.Item("SubTranxCode") = .Rows(i).Item("SubTranxCode")
                                drSubTranxRow.Item("SubTranx") = .Rows(i).Item("SubTranx")

                                dtExportSubTranx.Rows.Add(drSubTranxRow)
                            Next
                        End If
                    End With
                End If
            End With

            'COA listing - 2 fields
            sSql = "SELECT Fin_COA_Code, COA_Code, A.Description AS Level4 " & _
                "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                    "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                "WHERE A.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND  Fin_COA_Code <> " & FMergeBusiness.clsData.gCurrentPL & _
                 " ORDER BY CAST(COA_Code AS NUMERIC)"

            ' Excludes the account whose Fin_COA_Code equals gCurrentPL and sorts by COA_Code cast
            ' to NUMERIC, so '10' follows '9'; a code that cannot be cast makes the query fail and
            ' the export stop with an error.
            dsReportData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)
            With dsReportData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'loop for insert into export Datatable
                            For i = 0 To .Rows.Count - 1
                                drCOARow = dtExportCOA.NewRow()
                                ' Only code and description are copied, although the query also
                                ' returns Fin_COA_Code.
                                drCOARow.Item("COA_Code") = .Rows(i).Item("COA_Code")
                                drCOARow.Item("Level4") = .Rows(i).Item("Level4")
                                dtExportCOA.Rows.Add(drCOARow)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Purpose: To rename and format the worksheets of the exported workbook
    ''' </summary>
    ''' <param name="strExportPath">excel file path</param>
    ''' <param name="strFileName">excel file name</param>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' Opens the exported workbook through interop, renames Sheet1 to the import sheet name,
        ' turns Sheet2 to Sheet5 into titled listings, then saves and closes Excel. Errors close
        ' Excel and are rethrown to gf_ExportTemplate's handler.
        Dim objApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook
        Dim objWs, objCOAWs, objComboWSMain, objComboWSSubCat, objComboWSSubTranx, objRangeWorksheet As Microsoft.Office.Interop.Excel.Worksheet

        Try
            'Open Excel Workbook 
            objWb = objApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ' Renaming Sheet1 to Add_NTFSJEAllocationRule lets the import's sheet search find it
            ' when the exported file is imported.
            objWs = objWb.Sheets("Sheet1")
            objWs.Name = strAddNTFSJEAllocationRuleName
            objWs.Tab.ColorIndex = 6

            ' Each listing sheet is reshaped the same way. With rows R1, R2, R3, deleting row 1
            ' gives R2, R3; inserting at A1 and writing the title gives Title, R2, R3; inserting
            ' at A2 gives Title, blank, R2, R3. The first original row is replaced by a title and
            ' a blank row.
            objCOAWs = objWb.Sheets("Sheet2")
            With objCOAWs
                'Delete row 1 before set the Title
                .Range("A1", "A1").EntireRow.Delete()

                'Name this worksheet
                .Name = "NTFSTemplate_Listing"

                'Add blank row into Excel file
                'row 1 (just blank)
                .Range("A1").EntireRow.Insert()

                'Turn off text wrapping
                .Range("A1").EntireRow.WrapText = False

                'Set the title
                .Cells(1, 1) = "NTFS Template Listing"

                'Bold the font
                .Cells(1, 1).Font.Bold = True

                'row 2 (just blank)
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheet3 to Sheet5 become the sub category, sub transaction and account listings, the
            ' same order in which those tables were added to lDSExport.
            objComboWSMain = objWb.Sheets("Sheet3")

            With objComboWSMain
                'Delete row 1 before set the Title
                .Range("A1", "A1").EntireRow.Delete()

                'Name this worksheet
                .Name = "NTFSTemplateSubCat_Listing"

                'Add blank row into Excel file
                'row 1
                .Range("A1").EntireRow.Insert()

                'Turn off text wrapping
                .Range("A1").EntireRow.WrapText = False

                'Set the title
                .Cells(1, 1) = "NTFS Template - Sub Category Listing"

                'Bold the font
                .Cells(1, 1).Font.Bold = True

                'row 2 
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheet4 becomes the template and sub transaction listing.
            objComboWSSubCat = objWb.Sheets("Sheet4")

            With objComboWSSubCat
                'Delete row 1 before set the Title
                .Range("A1", "A1").EntireRow.Delete()

                'Name this worksheet
                .Name = "NTFSTemplateSubTranx_Listing"

                'Add blank row into Excel file
                'row 1 
                .Range("A1").EntireRow.Insert()

                'Turn off text wrapping
                .Range("A1").EntireRow.WrapText = False

                'Set the title
                .Cells(1, 1) = "NTFS Template - Sub Transaction Listing"

                'Bold the font
                .Cells(1, 1).Font.Bold = True

                'row 2 
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheet5 becomes the account listing.
            objComboWSSubTranx = objWb.Sheets("Sheet5")

            With objComboWSSubTranx
                'Delete row 1 before set the Title
                .Range("A1", "A1").EntireRow.Delete()

                'Name this worksheet
                .Name = "COA_Listing"

                'Add blank row into Excel file
                'row 1 
                .Range("A1").EntireRow.Insert()

                'Turn off text wrapping
                .Range("A1").EntireRow.WrapText = False

                'Set the title
                .Cells(1, 1) = "Chart of Accounts Listing"

                'Bold the font
                .Cells(1, 1).Font.Bold = True

                'row 2 
                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines belongs to the window rather than the sheet, so each sheet is
            ' activated in turn to set it.
            For Each objRangeWorksheet In objWb.Worksheets
                objRangeWorksheet.Activate()

                objApp.ActiveWindow.DisplayGridlines = True

            Next

            ' Selecting the rule sheet before saving makes it the active sheet when the file is
            ' next opened; alerts are turned off so Save does not stop on a prompt.
            objWs.Select()
            objApp.DisplayAlerts = False
            objWb.Save()

            ' Excel is closed only after the save, so the file on disk holds the renamed and
            ' titled sheets.
            clsExtended.gf_KillExcelProcess(objApp, objWb)

        Catch ex As Exception
            ' Alerts are turned off before closing so the error path does not stop on a prompt
            ' before the exception is rethrown.
            objApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(objApp, objWb)
            Throw
        End Try

    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' Asks gf_ValidateAllowProcessForm whether the current user group may run
    ''' 'ImpExpNTFSSetupTool' and returns its answer; an exception is shown and returns False, which
    ''' denies the process.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", FMergeBusiness.clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
