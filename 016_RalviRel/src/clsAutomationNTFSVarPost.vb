' Moves NTFS variance posting setups between the database and an Excel workbook in both
' directions. On import, gf_ImportNTFSVarPosting uses Excel interop only to find the data sheet,
' measure it and deal with the error sheet, then shuts Excel down and reads the rows into a
' DataSet through gf_ExcelConnection. gf_ValidateExcelColumnName renames the columns,
' pf_ImportNTFSVarPostingExcelValidation checks cell formats, and
' gf_ValidatedImportNTFSVarPostingExcel resolves codes against the database and fills one main and
' one detail DataTable. Only when both passes succeed does gf_SaveNTFSVarPostingMainRecord write
' each main row and then its detail rows inside one transaction. On export, gf_ClearDatatable and
' gf_InitializeExportDataTable refill the seven tables of the shared lDSExport, the report writes
' them to an .xls file, and gf_ChangeWorksheetName renames Sheet1 so that the file can be imported
' back.
Imports RalviRel.clsConvertingRuleSetupBatch
Imports DrateTix
Imports DrateTix.FMerge_TextBox
Imports System.Windows.Forms
Imports DrateTix.FMerge_Form
Imports DrateTix.FMerge_Excel
Imports System.Drawing
Imports RalviRel.clsAutomationCOA
Imports System.Text
Imports RalviRel.clsAutomationCFTranDesc
Imports Microsoft.Reporting.WinForms
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Imports and exports the NTFS variance posting setups through Excel. Import reads the
''' Add_NTFSVariancePosting sheet, checks it in two passes, lists errors on an ErrorList sheet,
''' and saves in one transaction.
''' </summary>
Public Class clsAutomationNTFSVarPost
    Inherits FMergeBusiness.clsData

#Region "Initialization"

    ''' <summary>
    ''' Helper instances whose methods this class calls. clsConvertingRuleSetupBatch supplies the
    ''' report-to-Excel call used by export. clsAutomationCOA supplies the last-row, error-sheet,
    ''' connection and cell-error calls used by import. clsAutomationCFTranDesc builds the error log
    ''' layout. clsAutomationNTFSSubGroupExportExcl resolves template, sub category and sub
    ''' transaction codes. Each helper is created once for each instance of this class.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl

    ''' <summary>
    ''' Sheet names are shared by import and export: export renames Sheet1 to
    ''' strAddNTFSVariancePostingName, and import looks for it by that name.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Passed to gf_DeleteErrorWs while the workbook is open and before the rows are read, and to
    ''' gf_ExportErrorWorkSheet when either validation pass fails. The same text is built into the
    ''' failure message, which points the user to that sheet.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Import compares this name with each sheet name in lower case, passes it with a trailing "$"
    ''' as the table to read, and hands it to every logged error as the worksheet name. Export gives
    ''' Sheet1 this name, so changing it changes the sheet name a template must carry to be
    ''' imported.
    ''' </summary>
    Private strAddNTFSVariancePostingName As String = "Add_NTFSVariancePosting"

    ''' <summary>
    ''' The dataset handed to the report on export. gf_ClearDatatable redefines its tables'
    ''' columns before each use.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The seven tables are added to lDSExport when the instance is built and are never replaced.
    ''' gf_ClearDatatable resets their rows and columns in place, so these fields and the dataset
    ''' passed to gf_ExecuteExcel keep pointing at the same tables.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportNotes As DataTable = lDSExport.Tables.Add("dtExportNotes")
    Private dtExportSourceSubCat As DataTable = lDSExport.Tables.Add("dtExportSourceSubCat")
    Private dtExportSourceSubTranx As DataTable = lDSExport.Tables.Add("dtExportSourceSubTranx")
    Private dtExportTargetSubCat As DataTable = lDSExport.Tables.Add("dtExportTargetSubCat")
    Private dtExportTargetSubTranx As DataTable = lDSExport.Tables.Add("dtExportTargetSubTranx")
    Private dtExportNature As DataTable = lDSExport.Tables.Add("dtExportNature")

#End Region


#Region "Import Process"

    ''' <summary>
    ''' These overrides are not used by the import or export. As written, each returns False.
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

#Region "Import NTFSVarPosting"
    ''' <summary>
    ''' Reads the file, validates it, and saves it. Each failure shows its message, resets the
    ''' progress bar, and returns False. The file must not be open elsewhere, because the
    ''' workbook is opened, cleared of ErrorList, and may have the error sheet written back.
    ''' </summary>
    Public Function gf_ImportNTFSVarPosting(ByRef txtDefaultLoc As FMerge_TextBox, ByRef ErrorProvider As ErrorProvider _
                                        , ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox _
                                        , ByRef sFormName As String) As Boolean

        ' Created before Try so the Catch can shut this Excel instance down.
        Dim xlApp As New Excel.Application
        ' xlWkb stays Nothing until the workbook is opened below, so the early exits before that
        ' point pass Nothing to gf_KillExcelProcess.
        Dim xlWkb As Excel.Workbook
        Dim xlWksSheet As Excel.Worksheet

        Try
            ' Each Exit Function leaves with the function's own return value, which is never
            ' assigned here and so is False. Only the Return at the end of the Try passes bResult
            ' back.
            Dim bResult As Boolean = True
            Dim bSaveResult As Boolean = True

            ' Filled by gf_ExcelConnection. Its first table holds the sheet rows, and the column
            ' check renames its columns before both passes read them.
            Dim lDS As New DataSet
            Dim bSheetFound As Boolean = False

            ' Shared by both validation passes. It is cleared between them, so when the second
            ' pass fails, the error sheet lists only that pass's findings.
            Dim dtblErrorLog As New DataTable
            ' Both tables start empty, and only rows that pass every check of the second pass are
            ' added to them. The save reads these two tables and nothing else.
            Dim dtblNTFSVarPostMain As New DataTable
            Dim dtblNTFSVarPostDetail As New DataTable

            ' Declared as Object, so the ".xls" append below works through late-bound
            ' concatenation, and IndexOf needs the ToString call. Spaces around the path are
            ' trimmed before the extension test and the open-file check.
            Dim sFilePath As Object = CType(txtDefaultLoc, TextBox).Text.Trim, sErrLine As String = String.Empty

            ' The increments below add up to 80: 10 after the error sheet step, 5 after the column
            ' check, 30 after each pass and 5 after the overwrite check. The bar is then set
            ' straight to 100 after the commit.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' ''Initialized Error Log DataTable
            dtblErrorLog.Rows.Clear()
            ' Columns are cleared before gf_BuildDatatable runs, so the table's layout comes only
            ' from that call with the "Error" type.
            dtblErrorLog.Columns.Clear()
            pclsAutomationCFTranDesc.gf_BuildDatatable(dtblErrorLog, strDataTableTypeError)

            ' Defines the columns that the second pass fills and the save reads.
            gf_BuildImportDataTable(dtblNTFSVarPostMain, dtblNTFSVarPostDetail)

            ' ".xls" is appended only when the path contains no ".xls" anywhere, and the match
            ' ignores case. For example, "book" becomes "book.xls", while "book.xlsx" is
            ' left as it is.
            Dim iPos As Integer = 0
            iPos = sFilePath.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iPos = -1 Then sFilePath &= ".xls"

            ' Runs before Excel opens the file. On failure, sErrLine is the text shown to the
            ' user, and the interop instance made at the top is closed before leaving.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(sFilePath, sErrLine) = False Then
                GlobalModule.gclsError.gf_ErrorHandler(sErrLine, MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ' The Excel instance made before the Try is closed here. No workbook has been
                ' opened yet.
                FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)
                bResult = False
                Exit Function
            End If

            ' Keeps this automation instance from serving DDE requests from other
            ' applications.
            xlApp.IgnoreRemoteRequests = True
            ' From here on, xlWkb is the opened workbook, which the sheet search, gf_FindLastRow
            ' and gf_DeleteErrorWs all use.
            xlWkb = xlApp.Workbooks.Open(Filename:=sFilePath)

            ' Exit For leaves xlWksSheet on the matching sheet, which gf_FindLastRow and
            ' gf_DeleteErrorWs then use. The name match ignores case.
            For Each xlWksSheet In xlWkb.Worksheets
                ' When no sheet matches, the loop ends with xlWksSheet on the last sheet, so
                ' bSheetFound, not xlWksSheet, decides whether to go on. For example, a sheet
                ' named "ADD_NTFSVARIANCEPOSTING" is accepted.
                If xlWksSheet.Name.ToLower = strAddNTFSVariancePostingName.ToLower Then
                    bSheetFound = True
                    Exit For
                End If
            Next

            If bSheetFound = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                ' The workbook was opened but not changed, so it is closed with the Excel instance
                ' before leaving.
                FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)
                bResult = False
                Exit Function
            End If

            ' A last row of 0 means the sheet has no data.
            Dim iLastRow As Integer = 0
            ' The last row found here is passed to gf_ExcelConnection, so the read covers the rows
            ' this call counts.
            iLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWkb, xlWksSheet, strAddNTFSVariancePostingName)
            ' A sheet with no data stops the import here, before the error sheet is touched.
            If iLastRow = 0 Then
                GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                bResult = False
                FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)
                Exit Function
            End If

            'Delete Error Worsheet
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWkb, xlWksSheet, sFilePath, strErrorWsNme)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)

            'Increased Progress bar
            ProgressBar.Increment(10)
            ' DoEvents processes pending window messages, so the bar repaints while the import
            ' runs on the UI thread.
            Application.DoEvents()

            ' Connect with excel file
            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, strAddNTFSVariancePostingName & "$", lDS, iLastRow, "P") = True Then
                ' The column check has to come first, because both passes read the cells by the
                ' internal names it assigns.
                If gf_ValidateExcelColumnName(lDS) = False Then
                    GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    bResult = False
                    Exit Function
                End If

                'Increased Progress bar
                ProgressBar.Increment(5)
                Application.DoEvents()

                ' Validate Excel Data - Export Excel to DataSet
                If pf_ImportNTFSVarPostingExcelValidation(lDS, dtblErrorLog, strAddNTFSVariancePostingName) = False Then
                    ' The log holds every format error from the first pass. It is written to the
                    ' ErrorList sheet of the same file, reached through sFilePath.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sFilePath, dtblErrorLog, strAddNTFSVariancePostingName, strErrorWsNme, False)
                    GlobalModule.gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    bResult = False
                    Exit Function
                End If

                'Increased Progress bar
                ProgressBar.Increment(30)
                Application.DoEvents()

                'Initialized Error Log DataTable
                dtblErrorLog.Rows.Clear()

                ' Validate Excel Data - Export Excel to DataSet
                If gf_ValidatedImportNTFSVarPostingExcel(lDS, dtblErrorLog, dtblNTFSVarPostMain, dtblNTFSVarPostDetail, strAddNTFSVariancePostingName) = False Then
                    ' Same reporting step as after the first pass, now with the database and
                    ' consistency errors of the second pass.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sFilePath, dtblErrorLog, strAddNTFSVariancePostingName, strErrorWsNme, False)
                    GlobalModule.gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    bResult = False
                    Exit Function
                End If

                'Increased Progress bar
                ProgressBar.Increment(30)
                Application.DoEvents()

                ' Counts rows that would update a stored setup. A count of one is enough to stop
                ' the import.
                Dim intCheckExist As Integer

                ' A non-empty Fin_Notes_MVarianceCode means the row matched a stored setup by
                ' exact code and description. Main and detail rows of such a setup each count
                ' once. Any match stops the whole import unless overwrite is ticked, so
                ' nothing is saved in part.
                If Not chkAllowReimport.Checked Then 'Check whether records exist in DB or not
                    intCheckExist = 0
                    ' Main rows for stored setups carry their key, and new ones carry an empty
                    ' string, so this filter picks exactly the rows that would overwrite data. For
                    ' example, a file with two new setups and one stored setup of three lines
                    ' gives 1 main and 3 detail matches, a count of 4.
                    Dim aryAEPMain As DataRow() = dtblNTFSVarPostMain.Select("Fin_Notes_MVarianceCode <> ''")
                    intCheckExist = intCheckExist + aryAEPMain.Length

                    Dim aryAEPDetail As DataRow() = dtblNTFSVarPostDetail.Select("Fin_Notes_MVarianceCode <> ''")
                    intCheckExist = intCheckExist + aryAEPDetail.Length

                    ' Zero means that every main and detail row belongs to a new setup.
                    If intCheckExist > 0 Then
                        ' Nothing has been written yet, because the transaction starts only after
                        ' this check.
                        GlobalModule.gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf &
                                                 "Please tick ""Overwrite existing records"" to replace existing record ",
                                                  MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        bResult = False
                        Exit Function
                    End If
                End If

                'Increased Progress bar
                ProgressBar.Increment(5)
                Application.DoEvents()

                'Form Log
                FMergeBusiness.clsConnection.gf_BeginTrans()

                'Audittrial Insert
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then

                    ' From here on, each failure rolls back the transaction begun above before
                    ' leaving, so the audit entry and any setups written so far are rolled back
                    ' together.
                    GlobalModule.gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    bResult = False
                    Exit Function
                End If

                ' This branch shows no message. The save methods report their own exceptions
                ' through gf_ErrorHandler before returning False. Either all setups are saved or
                ' none are, because any failure rolls back the whole batch.
                If gf_SaveNTFSVarPostingMainRecord(dtblNTFSVarPostMain, dtblNTFSVarPostDetail) = False Then

                    ProgressBar.Value = 0
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    bResult = False
                    Exit Function
                End If

                ' Reached only when every main row and all its detail rows were written without a
                ' reported failure.
                FMergeBusiness.clsConnection.gf_CommitTrans()

                'Increased Progress bar
                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                bResult = False
            End If

            ' Reached only on success or when the connection failed. Every other failure leaves
            ' through Exit Function.
            Return bResult

        Catch ex As Exception
            ' Any exception shows its message and closes the Excel instance, and the caller gets
            ' False.
            GlobalModule.gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Main holds one row per setup. Detail holds one row per source-to-target line, tied to
    ''' its main row by NTAVarianceCode until the key is known.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSVarPostMain As DataTable, ByRef dtblNTFSVarPostDetail As DataTable)
        ' Fin_Notes_MVarianceCode holds the stored key as text, or an empty string for a new
        ' setup. FormulaCellWithZero holds "Yes" or "No", not the sheet's "Y" or blank.
        With dtblNTFSVarPostMain
            .Columns.Add("Fin_Notes_MVarianceCode", GetType(String))
            .Columns.Add("NTAVarianceCode", GetType(String))
            .Columns.Add("NTAVarianceDesc", GetType(String))
            .Columns.Add("Fin_Notes_Code", GetType(String))
            .Columns.Add("FormulaCellWithZero", GetType(String))
        End With

        ' NTAVarianceCode links each detail row to its main row: the save copies new keys into the
        ' detail rows and picks the rows to insert by this column. RangeFrom and RangeTo are
        ' Double, so the sheet values and the defaults of -10 and 10 are held as numbers.
        With dtblNTFSVarPostDetail
            .Columns.Add("Fin_Notes_MVarianceCode", GetType(String))
            .Columns.Add("NTAVarianceCode", GetType(String))
            .Columns.Add("Fin_Notes_Code", GetType(String))
            .Columns.Add("Fin_SourceNotes_SubCategory_Code", GetType(String))
            .Columns.Add("Fin_SourceNotes_SubTranx_Code", GetType(String))
            .Columns.Add("Fin_TargetNotes_SubCategory_Code", GetType(String))
            .Columns.Add("Fin_TargetNotes_SubTranx_Code", GetType(String))
            .Columns.Add("SetupNature", GetType(String))
            .Columns.Add("RangeFrom", GetType(Double))
            .Columns.Add("RangeTo", GetType(Double))
        End With

    End Sub

    ''' <summary>
    ''' The sixteen columns must be in fixed positions A to P with the captions below, compared
    ''' in lower case. Each matching column is renamed to the internal name that both validation
    ''' passes read. All columns are checked even after a mismatch, and the result stays False.
    ''' A sheet with fewer than sixteen columns throws and returns False. A sheet with no rows
    ''' skips the check and returns True, and the first pass then reports "NoData".
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Starts True and is only ever set to False, so one mismatching caption anywhere fails
            ' the whole check.
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                ' With no table, the check passes, and the passes that follow then find nothing to
                ' check.
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A DataColumn's Caption returns its ColumnName unless a caption was
                            ' set, so this compares the name the column was loaded with. Only the
                            ' sheet side is lowered, so "NTFS Variance Posting Setup Code" in any
                            ' case matches the lower-case literal.
                            If Not .Columns(0).Caption.ToString.ToLower = "ntfs variance posting setup code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' A column is renamed only when its caption matches. A mismatching
                                ' column keeps its loaded name, but the check then fails, so the
                                ' passes never read it.
                                .Columns(0).ColumnName = "NTAVarianceCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "ntfs variance posting setup description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "NTAVarianceDesc"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "ntfs template code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Notes_Main_Code"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "ntfs template description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "Notes_Main_Description"
                            End If

                            ' The expected caption ends with a space. The header in the
                            ' workbook must carry the same trailing space, or the file is
                            ' rejected.
                            If Not .Columns(4).Caption.ToString.ToLower = "formula cell value equal to zero (y is 'yes', blank is 'no') " Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "FormulaCellWithZero"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "ntfs sub category code (source)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "SourceSubCatCode"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "ntfs sub category description (source)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "SourceSubCat"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "ntfs sub transaction code (source)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "SourceSubTranxCode"
                            End If

                            If Not .Columns(8).Caption.ToString.ToLower = "ntfs sub transaction description (source)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "SourceSubTranx"
                            End If

                            If Not .Columns(9).Caption.ToString.ToLower = "ntfs sub category code (target)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "TargetSubCatCode"
                            End If

                            If Not .Columns(10).Caption.ToString.ToLower = "ntfs sub category description (target)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = "TargetSubCat"
                            End If

                            If Not .Columns(11).Caption.ToString.ToLower = "ntfs sub transaction code (target)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = "TargetSubTranxCode"
                            End If

                            If Not .Columns(12).Caption.ToString.ToLower = "ntfs sub transaction description (target)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(12).ColumnName = "TargetSubTranx"
                            End If

                            If Not .Columns(13).Caption.ToString.ToLower = "nature" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(13).ColumnName = "Nature"
                            End If

                            If Not .Columns(14).Caption.ToString.ToLower = "from range" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(14).ColumnName = "RangeFrom"
                            End If

                            If Not .Columns(15).Caption.ToString.ToLower = "to range" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(15).ColumnName = "RangeTo"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An index past the last column throws here. A rename that clashes with a name already
            ' in the table would also throw. Either way the whole check fails.
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' First pass: format checks on the cells only, with no database access. Every row is
    ''' checked, and each error is logged with its column letter and the row number iCnt + 1.
    ''' Columns A and B are always checked. Each later group is checked only while the row has
    ''' no earlier error, so the error sheet shows the first failing group per row. The range
    ''' checks do not clear bNoError, so errors in both O and P can be listed for the same row.
    ''' </summary>
    Private Function pf_ImportNTFSVarPostingExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Try
            Dim iCnt As Integer
            Dim bNoError As Boolean

            ' Starts True and turns False at the first logged error, but the loop keeps going, so
            ' every row's errors reach the log.
            pf_ImportNTFSVarPostingExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Zero rows shows "NoData" and returns False with nothing logged. The
                        ' caller still writes the ErrorList sheet and shows its own failure
                        ' message.
                        If .Rows.Count = 0 Then
                            GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportNTFSVarPostingExcelValidation = False

                            Exit Function
                        End If

                        For iCnt = 0 To .Rows.Count - 1
                            ' Reset for each row, so an error in one row never blocks the later
                            ' groups of another row.
                            bNoError = True

                            'Column A
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceCode")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Variance Posting Setup Code", sOriWorksheetName, "")
                                pf_ImportNTFSVarPostingExcelValidation = False
                                bNoError = False
                            End If

                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceCode")) <> "" Then
                                ' Length is measured on the untrimmed text. For example,
                                ' "ABCDEFGHI" has nine characters and is rejected, while
                                ' "ABCDEFGH" passes. A nine-character code that also holds a space
                                ' gets both this error and the space error below.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceCode")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iCnt + 1, enumCOAValidation.MaxNoFigures, "eight (8)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceCode")).Length > 0 Then
                                Dim sSpace As String = .Rows(iCnt).Item("NTAVarianceCode").ToString
                                ' A space anywhere fails the code. For example, "AB 12" and "AB12
                                ' " are both rejected, so a trailing space in the cell counts too.
                                If sSpace.Contains(" ") Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iCnt + 1, 9, FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            'Column B
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceDesc")).Length = 0 Then
                                ' Both checks read the same cell, so a blank cell gets only the
                                ' missing error, and a 101-character one gets only the length
                                ' error.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Variance Posting Setup Description", sOriWorksheetName, "")
                                pf_ImportNTFSVarPostingExcelValidation = False
                                bNoError = False
                            End If

                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceDesc")) <> "" Then
                                ' For example, a description of 100 characters passes, and one of
                                ' 101 is rejected. The save's description parameter is also
                                ' NVarChar 100.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceDesc")).Length > 100 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iCnt + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            ' Substring(0, 1) is safe here only because of the length guard
                            ' above.
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceDesc")).Length > 0 Then
                                Dim sSpace As String = .Rows(iCnt).Item("NTAVarianceDesc").ToString.Substring(0, 1)
                                ' A description with both a leading and a trailing space gets two
                                ' errors, one from each check.
                                If sSpace = " " Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iCnt + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Variance Posting Setup Description", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If

                                ' The index is Length - 1, the last character. For example,
                                ' "Cash " fails here, while "Cash" and "Ca sh" pass.
                                sSpace = .Rows(iCnt).Item("NTAVarianceDesc").ToString.Substring(.Rows(iCnt).Item("NTAVarianceDesc").ToString.Length - 1, 1)
                                If sSpace = " " Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iCnt + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Variance Posting Setup Description", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            'Column C, D, E
                            If bNoError Then
                                ' Only presence is checked for C and D. Whether the pair names a
                                ' real template is settled in the second pass. Both cells are
                                ' checked, so a row missing both gets two errors.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Notes_Main_Code")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Template Code", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Notes_Main_Description")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Template Description", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            If bNoError Then
                                ' Column E must be blank, meaning No, or "y" in either case.
                                ' Anything else is rejected.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("FormulaCellWithZero")) <> "" Then
                                    ' For example, "Y" and "y" pass, while "Yes", "N" or "1" are
                                    ' rejected. The second pass treats any non-blank cell that got
                                    ' this far as Yes.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("FormulaCellWithZero")).ToLower <> "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", iCnt + 1, enumCOAValidation.OnlyYAllowed, "", sOriWorksheetName, "")
                                        pf_ImportNTFSVarPostingExcelValidation = False
                                        bNoError = False
                                    End If
                                End If
                            End If

                            If bNoError Then
                                'Column F, G
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("SourceSubCatCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Category Code (Source)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("SourceSubCat")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Category Description (Source)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            If bNoError Then
                                'Column H, I
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("SourceSubTranxCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Transaction Code (Source)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("SourceSubTranx")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Transaction Description (Source)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            If bNoError Then
                                'Column J, K
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("TargetSubCatCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Category Code (Target)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("TargetSubCat")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Category Description (Target)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            If bNoError Then
                                'Column L, M
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("TargetSubTranxCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Transaction Code (Target)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("TargetSubTranx")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "M", iCnt + 1, enumCOAValidation.IsMissing, "NTFS Sub Transaction Description (Target)", sOriWorksheetName, "")
                                    pf_ImportNTFSVarPostingExcelValidation = False
                                    bNoError = False
                                End If
                            End If

                            If bNoError Then
                                ' Column N may be blank. Otherwise it must be exactly "+" or
                                ' "-". The raw cell value is compared here, while the second
                                ' pass trims it.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Nature")) <> "" Then
                                    ' For example, "+" and "-" pass, while "+/-" or "plus" get
                                    ' OnlyPositiveSign. With And, both comparisons are always
                                    ' evaluated.
                                    If .Rows(iCnt).Item("Nature") <> "+" And .Rows(iCnt).Item("Nature") <> "-" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "N", iCnt + 1, enumCOAValidation.OnlyPositiveSign, "", sOriWorksheetName, "")
                                        pf_ImportNTFSVarPostingExcelValidation = False
                                        bNoError = False
                                    End If
                                End If
                            End If

                            If bNoError Then
                                ' The range must be numeric with no decimal point. Split on
                                ' "." returns more than one part whenever a point is present:
                                ' "15" passes, and "1.5" splits into two parts and is
                                ' rejected.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("RangeFrom")) <> "" Then
                                    ' A negative whole number such as "-5" passes both checks and
                                    ' is later stored as -5. A non-numeric value skips the decimal
                                    ' test, so each range cell gets at most one error.
                                    If Not IsNumeric(.Rows(iCnt).Item("RangeFrom")) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "O", iCnt + 1, enumCOAValidation.NotNumeric, "", sOriWorksheetName, "")
                                        pf_ImportNTFSVarPostingExcelValidation = False
                                    Else
                                        ' For example, "15." splits into "15" and an empty part,
                                        ' so it is rejected even though no digits follow the
                                        ' point.
                                        Dim aryTemp() As String = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("RangeFrom"))).Split(".")
                                        If aryTemp.Length > 1 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "O", iCnt + 1, enumCOAValidation.NODECIMALALLOWED, "", sOriWorksheetName, "")
                                            pf_ImportNTFSVarPostingExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If

                            If bNoError Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("RangeTo")) <> "" Then
                                    If Not IsNumeric(.Rows(iCnt).Item("RangeTo")) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "P", iCnt + 1, enumCOAValidation.NotNumeric, "", sOriWorksheetName, "")
                                        pf_ImportNTFSVarPostingExcelValidation = False
                                    Else
                                        ' As with column O, "20" passes and "20.0" is rejected.
                                        Dim aryTemp() As String = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("RangeTo"))).Split(".")
                                        If aryTemp.Length > 1 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "P", iCnt + 1, enumCOAValidation.NODECIMALALLOWED, "", sOriWorksheetName, "")
                                            pf_ImportNTFSVarPostingExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception leaves the errors logged so far in the table, and the caller still
            ' writes them to the ErrorList sheet.
            pf_ImportNTFSVarPostingExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Second pass: database lookups and consistency checks within the batch. It runs only
    ''' after the first pass succeeds, so the required cells are present. Rows that pass every
    ''' check fill dtblNTFSVarPostMain with one row per code and description pair, and
    ''' dtblNTFSVarPostDetail with one row per line. Each later check runs only while the row
    ''' has no error, so only the first failure per row is logged.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSVarPostingExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable _
                                                  , ByRef dtblNTFSVarPostMain As DataTable _
                                                  , ByRef dtblNTFSVarPostDetail As DataTable _
                                                  , ByRef sOriWorksheetName As String) As Boolean
        Try
            Dim iCnt As Integer

            ' Starts True and turns False at any logged error. The loop still visits every row, so
            ' all failures are listed.
            gf_ValidatedImportNTFSVarPostingExcel = True

            Dim bNoError As Boolean

            Dim sFinNotesMVarianceCode As String, sFinNotesCode As String, sFinSrcSubCatCode As String, sFinSrcSubTranxCode As String _
                , sFinTgtSubCatCode As String, sFinTgtSubTranxCode As String, sFormulaCell As String, sNature As String

            Dim drExistingFound As DataRow(), strNTAVarianceCode As String, strNTAVarianceDesc As String, drExistingFoundMain As DataRow()
            Dim dRowNTFSVarPostDetail As DataRow, dRowNTFSVarPostMain As DataRow

            Dim dblRangeFrom As Double = 0, dblRangeTo As Double = 0

            With lExcelDataset
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1

                                bNoError = True

                                ' Resetting here keeps one row's key and codes from carrying over
                                ' to the next row, because the helpers that fill them are skipped
                                ' once a row has an error.
                                sFinNotesMVarianceCode = String.Empty
                                sFinNotesCode = String.Empty
                                sFinSrcSubCatCode = String.Empty
                                sFinSrcSubTranxCode = String.Empty
                                sFinTgtSubCatCode = String.Empty
                                sFinTgtSubTranxCode = String.Empty
                                sFormulaCell = String.Empty
                                sNature = String.Empty

                                ' The ranges are reset too, although a row uses them only after
                                ' passing every check above.
                                dblRangeFrom = 0
                                dblRangeTo = 0

                                ' The return value is ignored. Only the output parameter
                                ' matters: it is filled when the code and description match a
                                ' stored setup in the current group. Such a row updates that
                                ' setup, and an empty value means a new setup.
                                gf_ValidatedNTFSVarPosting(Trim(.Rows(iCnt).Item("NTAVarianceCode")), Trim(.Rows(iCnt).Item("NTAVarianceDesc")), sFinNotesMVarianceCode)
                                ' The code and description conflict checks against the
                                ' database apply only to new setups. A stored code may not be
                                ' reused with another description.
                                If sFinNotesMVarianceCode = "" Then
                                    ' For example, with "V1" stored as "Cash", a row "V1" / "Bank"
                                    ' finds no exact match and so counts as new. This query then
                                    ' finds "V1" with another description and logs UPDATEPROCESS
                                    ' on A.
                                    If gf_ValidatedNTFSVarPostingDuplicated(Trim(.Rows(iCnt).Item("NTAVarianceCode")), Trim(.Rows(iCnt).Item("NTAVarianceDesc"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iCnt + 1, enumCOAValidation.UPDATEPROCESS, "NTFS Variance Posting Setup", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' A stored description may not be reused under another
                                    ' code.
                                    If sFinNotesMVarianceCode = "" Then
                                        ' For example, with "V1" / "Cash" stored, a new row "V2" /
                                        ' "Cash" is rejected on B, because "Cash" already belongs
                                        ' to "V1".
                                        If gf_ValidatedNTFSVarPostingDescDuplicated(Trim(.Rows(iCnt).Item("NTAVarianceCode")), Trim(.Rows(iCnt).Item("NTAVarianceDesc"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iCnt + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS Variance Posting Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSVarPostingExcel = False
                                            bNoError = False
                                        End If
                                    End If
                                End If

                                ' The same one-to-one pairing of code and description is
                                ' enforced against rows already accepted from this file.
                                If bNoError = True Then
                                    If sFinNotesMVarianceCode = "" Then
                                        ' Compared only with rows already accepted from this file.
                                        ' For example, after "V3" / "Cash" is accepted, a later
                                        ' "V3" / "Bank" is rejected on A.
                                        If dtblNTFSVarPostMain.Rows.Count > 0 Then
                                            ' Single quotes are doubled because DataTable.Select
                                            ' takes string literals in single quotes.
                                            strNTAVarianceCode = Trim(.Rows(iCnt).Item("NTAVarianceCode")) : strNTAVarianceCode = strNTAVarianceCode.Replace("'", "''")
                                            strNTAVarianceDesc = Trim(.Rows(iCnt).Item("NTAVarianceDesc")) : strNTAVarianceDesc = strNTAVarianceDesc.Replace("'", "''")
                                            drExistingFoundMain = dtblNTFSVarPostMain.Select("NTAVarianceCode = '" & strNTAVarianceCode & "' AND NTAVarianceDesc <> '" & strNTAVarianceDesc & "'")
                                            If drExistingFoundMain.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iCnt + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS Variance Posting Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSVarPostingExcel = False
                                                bNoError = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bNoError = True Then
                                    If sFinNotesMVarianceCode = "" Then
                                        If dtblNTFSVarPostMain.Rows.Count > 0 Then
                                            strNTAVarianceCode = Trim(.Rows(iCnt).Item("NTAVarianceCode")) : strNTAVarianceCode = strNTAVarianceCode.Replace("'", "''")
                                            strNTAVarianceDesc = Trim(.Rows(iCnt).Item("NTAVarianceDesc")) : strNTAVarianceDesc = strNTAVarianceDesc.Replace("'", "''")
                                            ' The mirror case: after "V3" / "Cash" is accepted, a
                                            ' later "V4" / "Cash" is rejected on B.
                                            drExistingFoundMain = dtblNTFSVarPostMain.Select("NTAVarianceCode <> '" & strNTAVarianceCode & "' AND NTAVarianceDesc = '" & strNTAVarianceDesc & "'")
                                            If drExistingFoundMain.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iCnt + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS Variance Posting Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSVarPostingExcel = False
                                                bNoError = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bNoError = True Then
                                    ' On success, sFinNotesCode holds the template code that every
                                    ' later check and both tables use for this row.
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(.Rows(iCnt).Item("Notes_Main_Code")), Trim(.Rows(iCnt).Item("Notes_Main_Description")), sFinNotesCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iCnt + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' One variance setup per template within the group. When
                                    ' updating, the setup's own key is excluded so that it
                                    ' does not block itself.
                                    If Not gf_ValidateNTFSVarPostingNotes(sFinNotesCode, sFinNotesMVarianceCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iCnt + 1, enumCOAValidation.ResourceErrorMessage, "InvalidNTFSTemplateUsed", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                ' Within the file, a template may not also be used by an
                                ' accepted row whose code and description both differ from
                                ' this one.
                                If bNoError = True Then
                                    ' Unlike the pairing checks above, this one runs for stored
                                    ' setups too. For example, after "V1" / "Cash" is accepted on
                                    ' template T, a row "V2" / "Bank" on T is rejected on C, while
                                    ' another "V1" / "Cash" line on T passes.
                                    If dtblNTFSVarPostMain.Rows.Count > 0 Then
                                        strNTAVarianceCode = Trim(.Rows(iCnt).Item("NTAVarianceCode")) : strNTAVarianceCode = strNTAVarianceCode.Replace("'", "''")
                                        strNTAVarianceDesc = Trim(.Rows(iCnt).Item("NTAVarianceDesc")) : strNTAVarianceDesc = strNTAVarianceDesc.Replace("'", "''")
                                        drExistingFoundMain = dtblNTFSVarPostMain.Select("Fin_Notes_Code = '" & sFinNotesCode & "' AND NTAVarianceCode <> '" & strNTAVarianceCode & "' AND NTAVarianceDesc <> '" & strNTAVarianceDesc & "'")
                                        If drExistingFoundMain.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iCnt + 1, enumCOAValidation.ResourceErrorMessage, "InvalidNTFSTemplateUsed", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSVarPostingExcel = False
                                            bNoError = False
                                        End If
                                    End If
                                End If

                                ' By this point column E is blank or "y", so it maps to "No"
                                ' or "Yes". That string is passed to
                                ' gf_ValidatedNTFSFormulaCellTemplate and the save.
                                If bNoError = True Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("FormulaCellWithZero")) <> "" Then
                                        sFormulaCell = "Yes"
                                    Else
                                        sFormulaCell = "No"
                                    End If
                                End If

                                If bNoError = True Then
                                    ' Each code is first resolved from its code and description
                                    ' and then tested against the template, because the template
                                    ' check needs the resolved code. The source pair is done
                                    ' before the target pair, and both come before the duplicate
                                    ' checks that compare resolved codes.
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCat(Trim(.Rows(iCnt).Item("SourceSubCatCode")), Trim(.Rows(iCnt).Item("SourceSubCat")), sFinSrcSubCatCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iCnt + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Category", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' A sub category that exists but is not set up on this
                                    ' template is rejected here with a fixed message on F.
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCatTemplate(sFinNotesCode, sFinSrcSubCatCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iCnt + 1, 9, "You didn't define this NTFS Sub Category on selected NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' sFinSrcSubTranxCode is filled only by this lookup, so the
                                    ' template check and the formula cell check below depend on
                                    ' it.
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranx(Trim(.Rows(iCnt).Item("SourceSubTranxCode")), Trim(.Rows(iCnt).Item("SourceSubTranx")), sFinSrcSubTranxCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", iCnt + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Transaction", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' The sub category and sub transaction are checked against the
                                    ' template separately. A pair that passes both checks one at a
                                    ' time can still fail the cell check below, which needs them
                                    ' together.
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranxTemplate(sFinNotesCode, sFinSrcSubTranxCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", iCnt + 1, 9, "You didn't define this NTFS Sub Transaction on selected NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' The source cell must be a formula cell on the template.
                                    ' With "Yes", it must also have ValidatedZero set. The
                                    ' error is written to both F and H because the pair of
                                    ' values is what failed.
                                    If Not gf_ValidatedNTFSFormulaCellTemplate(sFormulaCell, sFinNotesCode, sFinSrcSubCatCode, sFinSrcSubTranxCode) Then
                                        Dim strCHPSFFormulaCell As String = ""
                                        If sFormulaCell = "Yes" Then
                                            strCHPSFFormulaCell = "The selected NTFS Sub Category and NTFS Sub Transaction on the selected NTFS Template is not formula cell or it is formula cell but the value must be equal to zero setting is not tick"
                                        Else
                                            strCHPSFFormulaCell = "The selected NTFS Sub Category and NTFS Sub Transaction on the selected NTFS Template is not formula cell"
                                        End If
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iCnt + 1, 9, strCHPSFFormulaCell, sOriWorksheetName, "")
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", iCnt + 1, 9, strCHPSFFormulaCell, sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' The target side repeats the source steps on columns J and L
                                    ' and fills sFinTgtSubCatCode and sFinTgtSubTranxCode.
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCat(Trim(.Rows(iCnt).Item("TargetSubCatCode")), Trim(.Rows(iCnt).Item("TargetSubCat")), sFinTgtSubCatCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", iCnt + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Category", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCatTemplate(sFinNotesCode, sFinTgtSubCatCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", iCnt + 1, 9, "You didn't define this NTFS Sub Category on selected NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranx(Trim(.Rows(iCnt).Item("TargetSubTranxCode")), Trim(.Rows(iCnt).Item("TargetSubTranx")), sFinTgtSubTranxCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", iCnt + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Transaction", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranxTemplate(sFinNotesCode, sFinTgtSubTranxCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", iCnt + 1, 9, "You didn't define this NTFS Sub Transaction on selected NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                If bNoError = True Then
                                    ' The target cell must be a user input cell, marked
                                    ' Values1 or Values3. The error is written to both J and
                                    ' L.
                                    If Not gf_ValidatedNTFSValueCellTemplate(sFinNotesCode, sFinTgtSubCatCode, sFinTgtSubTranxCode) Then
                                        Dim strCHPSFFormulaCell As String = ""
                                        strCHPSFFormulaCell = "The selected NTFS Sub Category and NTFS Sub Transaction on the selected NTFS Template is not user input cell"
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", iCnt + 1, 9, strCHPSFFormulaCell, sOriWorksheetName, "")
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", iCnt + 1, 9, strCHPSFFormulaCell, sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                ' Only rows accepted earlier in this file are in
                                ' dtblNTFSVarPostDetail, so a row that failed an earlier check
                                ' cannot trigger a duplicate error on a later row. The codes
                                ' compared here are the resolved internal codes, not the text
                                ' typed in the sheet.
                                If bNoError = True Then
                                    If dtblNTFSVarPostDetail.Rows.Count > 0 Then
                                        ' The filter values are the resolved template, source and
                                        ' target codes. For example, two rows that both map
                                        ' template T, source S/X, to target U/Y are duplicates,
                                        ' and the error is written to C, F, H, J and L of the
                                        ' later row.
                                        drExistingFound = dtblNTFSVarPostDetail.Select("Fin_Notes_Code = '" & sFinNotesCode & "' AND Fin_SourceNotes_SubCategory_Code = '" & sFinSrcSubCatCode & "' AND Fin_SourceNotes_SubTranx_Code = '" & sFinSrcSubTranxCode & "' AND Fin_TargetNotes_SubCategory_Code = '" & sFinTgtSubCatCode & "' AND Fin_TargetNotes_SubTranx_Code = '" & sFinTgtSubTranxCode & "'")
                                        If drExistingFound.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iCnt + 1, 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iCnt + 1, 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", iCnt + 1, 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", iCnt + 1, 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", iCnt + 1, 9, "Duplicate record detected", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSVarPostingExcel = False
                                            bNoError = False
                                        End If
                                    End If
                                End If

                                ' Any row that is an exact duplicate of the five keys also
                                ' matches this looser filter. The check above therefore has to
                                ' run first, or an exact duplicate would get the
                                ' "OneSourceOneTarget" message instead of "Duplicate record
                                ' detected". Within one template, a source sub category and
                                ' sub transaction pair may map to only one target.
                                If bNoError = True Then
                                    If dtblNTFSVarPostDetail.Rows.Count > 0 Then
                                        ' For example, if T with source S/X is already mapped to
                                        ' target U/Y, a later row that maps T with S/X to W/Z is
                                        ' rejected on C, F and H.
                                        drExistingFound = dtblNTFSVarPostDetail.Select("Fin_Notes_Code = '" & sFinNotesCode & "' AND Fin_SourceNotes_SubCategory_Code = '" & sFinSrcSubCatCode & "' AND Fin_SourceNotes_SubTranx_Code = '" & sFinSrcSubTranxCode & "'")
                                        If drExistingFound.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iCnt + 1, enumCOAValidation.ResourceErrorMessage, "OneSourceOneTarget", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iCnt + 1, enumCOAValidation.ResourceErrorMessage, "OneSourceOneTarget", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", iCnt + 1, enumCOAValidation.ResourceErrorMessage, "OneSourceOneTarget", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSVarPostingExcel = False
                                            bNoError = False
                                        End If
                                    End If
                                End If

                                ' Nature is worked out even when the row already has an error.
                                ' A blank cell becomes "-", so every saved detail row carries
                                ' "+" or "-".
                                If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Nature"))) <> "" Then
                                    ' The first pass lets only "+", "-" or blank through, so the
                                    ' trimmed value here is "+" or "-".
                                    sNature = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Nature")))
                                Else
                                    sNature = "-"
                                End If

                                ' A blank From Range becomes -10 and a blank To Range becomes
                                ' 10. For example, From blank and To 5 gives -10 to 5, which
                                ' passes. From 20 and To blank gives 20 to 10, which fails the
                                ' range check below.
                                If bNoError = True Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("RangeFrom")) <> "" Then
                                        ' The conversion runs only for a non-blank cell, which the
                                        ' first pass has already confirmed is numeric and has no
                                        ' decimal point.
                                        dblRangeFrom = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCnt).Item("RangeFrom"))
                                    Else
                                        dblRangeFrom = -10
                                    End If
                                End If

                                If bNoError = True Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("RangeTo")) <> "" Then
                                        dblRangeTo = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCnt).Item("RangeTo"))
                                    Else
                                        dblRangeTo = 10
                                    End If
                                End If

                                If bNoError = True Then
                                    ' Equal bounds are accepted. Only a To Range below the
                                    ' From Range is rejected, and the error is reported on
                                    ' column P.
                                    If dblRangeTo < dblRangeFrom Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "P", iCnt + 1, 9, "Invalid Range, To Range must equal or greater than From Range", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSVarPostingExcel = False
                                        bNoError = False
                                    End If
                                End If

                                ' A main row is added only once per code and description pair,
                                ' and every accepted line adds a detail row. New setups keep
                                ' an empty Fin_Notes_MVarianceCode until the insert returns
                                ' their key.
                                If bNoError = True Then
                                    strNTAVarianceCode = Trim(.Rows(iCnt).Item("NTAVarianceCode")) : strNTAVarianceCode = strNTAVarianceCode.Replace("'", "''")
                                    strNTAVarianceDesc = Trim(.Rows(iCnt).Item("NTAVarianceDesc")) : strNTAVarianceDesc = strNTAVarianceDesc.Replace("'", "''")

                                    ' ''insert header table dtblNTFSVarPostMain
                                    Dim arylist1 As DataRow() = dtblNTFSVarPostMain.Select("NTAVarianceCode = '" & strNTAVarianceCode & "' AND NTAVarianceDesc = '" & strNTAVarianceDesc & "'")
                                    If arylist1.Length = 0 Then
                                        ' The main row takes its template and FormulaCellWithZero
                                        ' from the first accepted row of the pair. Later rows of
                                        ' the same setup add only detail rows and leave these
                                        ' values unchanged.
                                        dRowNTFSVarPostMain = dtblNTFSVarPostMain.NewRow
                                        dRowNTFSVarPostMain("Fin_Notes_MVarianceCode") = sFinNotesMVarianceCode
                                        dRowNTFSVarPostMain("NTAVarianceCode") = Trim(.Rows(iCnt).Item("NTAVarianceCode"))
                                        dRowNTFSVarPostMain("NTAVarianceDesc") = Trim(.Rows(iCnt).Item("NTAVarianceDesc"))
                                        dRowNTFSVarPostMain("Fin_Notes_Code") = sFinNotesCode
                                        dRowNTFSVarPostMain("FormulaCellWithZero") = sFormulaCell
                                        dtblNTFSVarPostMain.Rows.Add(dRowNTFSVarPostMain)
                                    End If

                                    ' ''insert detail table dtblNTFSVarPostDetail
                                    dRowNTFSVarPostDetail = dtblNTFSVarPostDetail.NewRow

                                    ' New setups leave the key empty here.
                                    ' gf_SaveNTFSVarPostingMainRecord writes the inserted key into
                                    ' these rows before their details are saved.
                                    dRowNTFSVarPostDetail("Fin_Notes_MVarianceCode") = sFinNotesMVarianceCode
                                    dRowNTFSVarPostDetail("NTAVarianceCode") = Trim(.Rows(iCnt).Item("NTAVarianceCode"))
                                    dRowNTFSVarPostDetail("Fin_Notes_Code") = sFinNotesCode
                                    dRowNTFSVarPostDetail("Fin_SourceNotes_SubCategory_Code") = sFinSrcSubCatCode
                                    dRowNTFSVarPostDetail("Fin_SourceNotes_SubTranx_Code") = sFinSrcSubTranxCode
                                    dRowNTFSVarPostDetail("Fin_TargetNotes_SubCategory_Code") = sFinTgtSubCatCode
                                    dRowNTFSVarPostDetail("Fin_TargetNotes_SubTranx_Code") = sFinTgtSubTranxCode
                                    dRowNTFSVarPostDetail("SetupNature") = sNature
                                    dRowNTFSVarPostDetail("RangeFrom") = dblRangeFrom
                                    dRowNTFSVarPostDetail("RangeTo") = dblRangeTo
                                    dtblNTFSVarPostDetail.Rows.Add(dRowNTFSVarPostDetail)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Exceptions rethrown by the database helpers land here. They are reported and the
            ' pass fails, and the tables keep only the rows accepted before the exception.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSVarPostingExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the key of a stored setup by exact code and description in the current group,
    ''' and takes the first row if several match. The output parameter is left untouched when
    ''' nothing is found, which is why the caller clears it for each row. An exception is passed
    ''' on to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSVarPosting(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_MVarianceCode As String) As Boolean
        Try
            ' Starts False and becomes True only when a row is found. The caller ignores the
            ' result and reads the key instead.
            gf_ValidatedNTFSVarPosting = False

            Dim sSQL As String = ""
            Dim dsFound As New DataSet
            Dim strCode As String = sCode
            ' Quotes are doubled for the SQL literal. For example, "O'K" is sent as 'O''K'.
            strCode = strCode.Replace("'", "''")
            Dim strDesc As String = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' Matched on group, code and description together, so the same code in another group
            ' is never found.
            sSQL = "SELECT Fin_Notes_MVarianceCode FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND NTAVarianceCode ='" & strCode & "' AND       NTAVarianceDesc = '" & strDesc & "'"

            dsFound = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsFound
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When several stored rows match, only the first row's key is used.
                            sFin_Notes_MVarianceCode = .Rows(0).Item("Fin_Notes_MVarianceCode")
                            gf_ValidatedNTFSVarPosting = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Throw with no argument keeps the original stack trace, and the second pass's Catch
            ' reports it.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the code exists in the group with a different description. An
    ''' exception is passed on to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSVarPostingDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            ' Starts False and becomes True as soon as any row is returned.
            gf_ValidatedNTFSVarPostingDuplicated = False

            Dim sSQL As String = ""
            Dim dsFound As New DataSet
            Dim strCode As String = sCode
            strCode = strCode.Replace("'", "''")
            Dim strDesc As String = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' For example, with "V1" / "Cash" stored, sCode "V1" with sDesc "Bank" returns that
            ' row, giving True. With sDesc "Cash", nothing is returned.
            sSQL = "SELECT * FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND NTAVarianceCode = '" & strCode & "' AND       NTAVarianceDesc <> '" & strDesc & "'"

            dsFound = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsFound
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSVarPostingDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the description exists in the group under a different code. An
    ''' exception is passed on to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSVarPostingDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedNTFSVarPostingDescDuplicated = False

            Dim sSQL As String = ""
            Dim dsFound As New DataSet
            Dim strCode As String = sCode
            strCode = strCode.Replace("'", "''")
            Dim strDesc As String = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' The reverse of the code check: the same description under any other code in the same
            ' group.
            sSQL = "SELECT * FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND NTAVarianceCode <> '" & strCode & "' AND       NTAVarianceDesc = '" & strDesc & "'"

            dsFound = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsFound
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSVarPostingDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no other stored setup in the group uses the template. An exception
    ''' reports the error and returns False, which rejects the row.
    ''' </summary>
    Private Function gf_ValidateNTFSVarPostingNotes(ByRef sFin_Notes_Code As String, ByRef sFin_Notes_MVarianceCode As String) As Boolean
        Try
            ' Starts True. Only a matching stored row or an exception turns it False.
            gf_ValidateNTFSVarPostingNotes = True

            Dim dsNTFSVarPost As New DataSet
            Dim sSQL As String
            ' This filter uses clsData.intGroupId, while the other lookups in this class use
            ' clsData.GroupId.
            sSQL = "SELECT * FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "' AND Fin_Notes_Code = '" & sFin_Notes_Code & "'"
            ' For example, if stored setup 7 uses template T, updating setup 7 on T excludes its
            ' own row and passes. A new setup on T finds setup 7 and fails.
            If sFin_Notes_MVarianceCode <> "" Then
                sSQL &= " AND Fin_Notes_MVarianceCode <> '" & sFin_Notes_MVarianceCode & "'"
            End If
            dsNTFSVarPost = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsNTFSVarPost
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateNTFSVarPostingNotes = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The error is shown, and the row is rejected on C as if the template were in use.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateNTFSVarPostingNotes = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the cell is a formula cell (Formula1 to Formula3) that also has a row
    ''' in M_NotesV2_Setup_Formula. With "Yes", ValidatedZero must also be 1.
    ''' </summary>
    Private Function gf_ValidatedNTFSFormulaCellTemplate(ByRef sFormulaCellWithZero As String, ByRef sFin_Notes_Code As String, ByRef sFin_SourceNotes_SubCategory_Code As String, ByRef sFin_SourceNotes_SubTranx_Code As String) As Boolean
        Try
            ' Starts False, so an empty result or an exception both reject the row.
            gf_ValidatedNTFSFormulaCellTemplate = False

            Dim sSQL As String = "", sSQL1 As String = ""
            Dim dsFound As New DataSet

            ' Because of the inner join, a cell typed Formula1 to Formula3 still fails unless
            ' M_NotesV2_Setup_Formula has a row for the same template, sub category and sub
            ' transaction.
            sSQL = "SELECT * FROM M_NotesV2_Setup_CellType A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Formula B WITH (NOLOCK) ON      A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND      A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code WHERE A.Fin_Notes_Code = '" & sFin_Notes_Code & "' AND Row_Values IN ('Formula1', 'Formula2', 'Formula3') AND       A.Fin_Notes_SubCategory_Code = '" & sFin_SourceNotes_SubCategory_Code & "' AND       A.Fin_Notes_SubTranx_Code = '" & sFin_SourceNotes_SubTranx_Code & "'"
            ' For example, with "Yes", a formula cell whose ValidatedZero is 0 fails, while with
            ' "No" the same cell passes.
            If sFormulaCellWithZero = "Yes" Then
                sSQL1 = sSQL & " AND ValidatedZero = 1"
            Else
                sSQL1 = sSQL
            End If

            dsFound = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL1)
            With dsFound
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSFormulaCellTemplate = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            ' The exception is not shown. The caller logs the row as a not-formula-cell error on F
            ' and H.
            gf_ValidatedNTFSFormulaCellTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the cell is marked Values1 or Values3 on the template.
    ''' </summary>
    Private Function gf_ValidatedNTFSValueCellTemplate(ByRef sFin_Notes_Code As String, ByRef sFin_TargetNotes_SubCategory_Code As String, ByRef sFin_TargetNotes_SubTranx_Code As String) As Boolean
        Try
            gf_ValidatedNTFSValueCellTemplate = False

            Dim sSQL As String = ""
            Dim dsFound As New DataSet

            ' Only rows typed Values1 or Values3 match, so any other cell type on the template
            ' fails the target check.
            sSQL = "SELECT * FROM M_NotesV2_Setup_CellType WITH (NOLOCK) WHERE Fin_Notes_Code = '" & sFin_Notes_Code & "' AND Row_Values IN ('Values1', 'Values3') AND       Fin_Notes_SubCategory_Code = '" & sFin_TargetNotes_SubCategory_Code & "' AND       Fin_Notes_SubTranx_Code = '" & sFin_TargetNotes_SubTranx_Code & "'"

            dsFound = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsFound
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSValueCellTemplate = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            ' As with the formula check, the exception is not shown, and the row is logged as not
            ' a user input cell on J and L.
            gf_ValidatedNTFSValueCellTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves each main row with its details. A row with an empty key is inserted and gets its
    ''' new key from the output parameter. A row with a key has its details deleted and is then
    ''' updated. An audit row is written per setup before its procedure runs. Any failure
    ''' returns False, and the caller then rolls back the transaction.
    ''' </summary>
    Private Function gf_SaveNTFSVarPostingMainRecord(ByRef dtblNTFSVarPostMain As DataTable, ByRef dtblNTFSVarPostDetail As DataTable) As Boolean

        ' strLogId stays empty and is passed as it is to every audit entry.
        Dim strSQL As String = "", strAction As String = "", strSPName As String = "", strLogId As String = ""
        Try
            ' These parameters are built once and reused for every main row. Each pass sets their
            ' values before the procedure runs.
            Dim prmGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The code parameter allows 20 characters and the description 100. The first pass
            ' limits the code to 8 characters and the description to 100.
            Dim prmNTAVarianceCode As New SqlClient.SqlParameter("@NTAVarianceCode", SqlDbType.NVarChar, 20)
            Dim prmNTAVarianceDesc As New SqlClient.SqlParameter("@NTAVarianceDesc", SqlDbType.NVarChar, 100)
            Dim prmNTFSCode As New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmFormulaCellWithZero As New SqlClient.SqlParameter("@FormulaCellWithZero", SqlDbType.Bit)
            Dim prmTargetSameCat As New SqlClient.SqlParameter("@TargetSameCat", SqlDbType.Bit)
            Dim sFinNotesMVarianceCodeRet As New SqlClient.SqlParameter("@Fin_Notes_MVarianceCodeReturn", SqlDbType.Int)

            ' Starts True. Each failure path sets False and exits at once, so later setups are not
            ' attempted.
            gf_SaveNTFSVarPostingMainRecord = True

            With dtblNTFSVarPostMain
                If .Rows.Count > 0 Then
                    Dim iCnt As Integer
                    ' Main rows are saved in the order in which they were first accepted, which is
                    ' the order they first appear in the sheet.
                    For iCnt = 0 To .Rows.Count - 1
                        Dim sChk As String = "", sName As String = ""
                        ' An empty key means no stored setup matched the exact code and
                        ' description, so the setup is inserted. Any other value is the stored key
                        ' to update.
                        sChk = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Fin_Notes_MVarianceCode"))

                        If sChk = "" Then
                            strSPName = "Finproc_M_NotesV2_VariancePost_MainInsert"

                            ' The key parameter is rebuilt on each pass because insert and
                            ' update use different parameter names and directions. All the
                            ' other parameters are reused, and only their values change.
                            sFinNotesMVarianceCodeRet = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCodeReturn", SqlDbType.Int)
                            sFinNotesMVarianceCodeRet.Direction = ParameterDirection.Output
                            ' After the procedure runs, the value of this output parameter is read
                            ' back as the new key.
                            sFinNotesMVarianceCodeRet.Value = ""
                            strAction = "Insert"
                        Else
                            ' An existing setup has its stored detail lines removed before the
                            ' update. The file's lines then replace them rather than merge
                            ' with them, so a mapping left out of the workbook is lost on
                            ' reimport.
                            If Not gf_DeleteNTFSVarPostingDetailRecord(sChk) Then
                                gf_SaveNTFSVarPostingMainRecord = False
                                Exit Function
                            End If

                            strSPName = "Finproc_M_NotesV2_VariancePost_MainUpdate"

                            sFinNotesMVarianceCodeRet = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
                            ' The existing key is held as text and goes to an Int parameter.
                            sFinNotesMVarianceCodeRet.Value = sChk
                            strAction = "Update"
                        End If

                        prmGroup.Value = FMergeBusiness.clsData.GroupId
                        prmNTAVarianceCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceCode")))
                        prmNTAVarianceDesc.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("NTAVarianceDesc")))
                        ' The template code is held as text in the table and goes to an Int
                        ' parameter.
                        prmNTFSCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("Fin_Notes_Code")))
                        prmLoginId.Value = FMergeBusiness.clsData.intLoginId
                        ' Maps the second pass's "Yes" to the Bit parameter. "No" and any other
                        ' value become False.
                        If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item("FormulaCellWithZero"))) = "Yes" Then
                            prmFormulaCellWithZero.Value = True
                        Else
                            prmFormulaCellWithZero.Value = False
                        End If

                        ' This import never sets TargetSameCat.
                        prmTargetSameCat.Value = False

                        ' One audit entry per setup, keyed by code and marked Insert or
                        ' Update, written inside the caller's transaction.
                        If FMergeBusiness.clsExtended.gf_AuditTrialInsert("M_NTFS_VarPostingV2", "", "", "", prmNTAVarianceCode.Value, "", "", "", "", "", "", "", "", strLogId, strAction, True, "") = False Then
                            gf_SaveNTFSVarPostingMainRecord = False
                            Exit Function
                        End If

                        ' Exceptions from the procedure go to the Catch below, which reports them
                        ' and returns False.
                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, prmGroup, prmNTAVarianceCode, prmNTAVarianceDesc, prmNTFSCode, prmLoginId, prmFormulaCellWithZero, prmTargetSameCat, sFinNotesMVarianceCodeRet)

                        ' A new setup gets its key only from the insert's output parameter.
                        ' That key is copied into every detail row that still has an empty key
                        ' and the same code, so the detail insert below has the key it needs.
                        If sChk = "" Then
                            ' If the insert returned no key, the detail rows keep their empty key.
                            If FMergeBusiness.clsExtended.IsDBStrNull(sFinNotesMVarianceCodeRet.Value) <> "" Then
                                sName = prmNTAVarianceCode.Value
                                sName = sName.Replace("'", "''")

                                If dtblNTFSVarPostDetail IsNot Nothing Then
                                    If dtblNTFSVarPostDetail.Rows.Count > 0 Then
                                        ' For example, if the insert of new setup "V1" returns 42,
                                        ' every detail row with code "V1" and an empty key gets
                                        ' 42. Rows of stored setups already carry their key and
                                        ' are not selected.
                                        Dim aryAEPDetailTemp() As DataRow = _
                                        dtblNTFSVarPostDetail.Select("Fin_Notes_MVarianceCode = ''" & " AND " & _
                                           "NTAVarianceCode = '" & sName & "'")
                                        If aryAEPDetailTemp.Length > 0 Then
                                            For iCntUpdate As Integer = 0 To aryAEPDetailTemp.Length - 1
                                                aryAEPDetailTemp(iCntUpdate).Item("Fin_Notes_MVarianceCode") = sFinNotesMVarianceCodeRet.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Details are picked by code alone. This works because the pairing
                        ' checks keep one description per code within a file, so all detail
                        ' rows with this code belong to this main row.
                        If Not gf_SaveNTFSVarPostingDetailRecord(sFinNotesMVarianceCodeRet.Value, prmNTAVarianceCode.Value, dtblNTFSVarPostDetail) Then
                            gf_SaveNTFSVarPostingMainRecord = False
                            Exit Function
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ' Errors are shown here. The caller only rolls back and returns.
            gf_SaveNTFSVarPostingMainRecord = False
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the delete procedure for one setup key. With an empty key nothing runs, and the
    ''' result stays False, which makes the save abort.
    ''' </summary>
    Private Function gf_DeleteNTFSVarPostingDetailRecord(ByRef sFinCode As String) As Boolean
        Try
            Dim strSQL As String = "", strSPName As String = ""

            If sFinCode <> "" Then
                strSPName = "Finproc_M_NotesV2_VariancePost_Delete"

                Dim prmFin_Notes_MVarianceCode As New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
                Dim prmFin_Notes_Code As New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
                Dim prmAll As New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)

                prmFin_Notes_MVarianceCode.Value = sFinCode
                prmFin_Notes_Code.Value = 0
                prmAll.Value = False

                ' Any exception goes to the Catch below, which reports it and keeps the result
                ' False.
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, prmFin_Notes_MVarianceCode, prmFin_Notes_Code, prmAll)

                ' True is set only after the procedure returns without an exception.
                gf_DeleteNTFSVarPostingDetailRecord = True
            End If

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteNTFSVarPostingDetailRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts every detail row carrying the given code under the given setup key. The codes
    ''' are held as strings in the table and passed to Int parameters, and the ranges are passed
    ''' to Decimal parameters.
    ''' </summary>
    Private Function gf_SaveNTFSVarPostingDetailRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef dtblNTFSVarPostDetail As DataTable) As Boolean
        Try
            Dim aryList() As DataRow
            ' Starts True, so a code with no detail rows saves nothing and still succeeds.
            gf_SaveNTFSVarPostingDetailRecord = True

            Dim strSPName As String = "Finproc_M_NotesV2_VariancePost_DetailInsert"

            Dim prmFin_Notes_MVarianceCode As New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
            Dim prmFin_SourceNotes_SubCategory_Code As New SqlClient.SqlParameter("@Fin_SourceNotes_SubCategory_Code", SqlDbType.Int)
            Dim prmFin_SourceNotes_SubTranx_Code As New SqlClient.SqlParameter("@Fin_SourceNotes_SubTranx_Code", SqlDbType.Int)
            Dim prmFin_TargetNotes_SubCategory_Code As New SqlClient.SqlParameter("@Fin_TargetNotes_SubCategory_Code", SqlDbType.Int)
            Dim prmFin_TargetNotes_SubTranx_Code As New SqlClient.SqlParameter("@Fin_TargetNotes_SubTranx_Code", SqlDbType.Int)
            Dim prmSetupNature As New SqlClient.SqlParameter("@SetupNature", SqlDbType.NVarChar, 20)
            Dim prmRangeFrom As New SqlClient.SqlParameter("@RangeFrom", SqlDbType.Decimal)
            Dim prmRangeTo As New SqlClient.SqlParameter("@RangeTo", SqlDbType.Decimal)

            Dim strTemp As String
            ' Every selected detail row is inserted under this one key.
            prmFin_Notes_MVarianceCode.Value = sFinCode

            strTemp = sCode : strTemp = strTemp.Replace("'", "''")
            ' Rows are chosen by code alone. For example, code "V1" picks every detail line
            ' accepted for "V1", whatever key those rows hold in the table.
            aryList = dtblNTFSVarPostDetail.Select("NTAVarianceCode = '" & strTemp & "'")

            If aryList.Length > 0 Then
                ' One procedure call is made for each detail row, reusing the same parameter
                ' objects with new values each time.
                For iCnt As Integer = 0 To aryList.Length - 1
                    ' The codes are read as text from the table and passed to Int parameters.
                    prmFin_SourceNotes_SubCategory_Code.Value = FMergeBusiness.clsExtended.IsDBStrNull(aryList(iCnt).Item("Fin_SourceNotes_SubCategory_Code"))
                    prmFin_SourceNotes_SubTranx_Code.Value = FMergeBusiness.clsExtended.IsDBStrNull(aryList(iCnt).Item("Fin_SourceNotes_SubTranx_Code"))
                    prmFin_TargetNotes_SubCategory_Code.Value = FMergeBusiness.clsExtended.IsDBStrNull(aryList(iCnt).Item("Fin_TargetNotes_SubCategory_Code"))
                    prmFin_TargetNotes_SubTranx_Code.Value = FMergeBusiness.clsExtended.IsDBStrNull(aryList(iCnt).Item("Fin_TargetNotes_SubTranx_Code"))
                    prmSetupNature.Value = FMergeBusiness.clsExtended.IsDBStrNull(aryList(iCnt).Item("SetupNature"))
                    ' The ranges already hold numbers, including the defaults of -10 and 10 set in
                    ' the second pass.
                    prmRangeFrom.Value = FMergeBusiness.clsExtended.IsDBNumberNull(aryList(iCnt).Item("RangeFrom"))
                    prmRangeTo.Value = FMergeBusiness.clsExtended.IsDBNumberNull(aryList(iCnt).Item("RangeTo"))

                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, prmFin_Notes_MVarianceCode, prmFin_SourceNotes_SubCategory_Code, prmFin_SourceNotes_SubTranx_Code, prmFin_TargetNotes_SubCategory_Code, prmFin_TargetNotes_SubTranx_Code, prmSetupNature, prmRangeFrom, prmRangeTo)
                Next
            End If

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            ' A failure stops the remaining lines for this setup. The main save then returns
            ' False, and the caller rolls back.
            gf_SaveNTFSVarPostingDetailRecord = False
        End Try
    End Function
#End Region

#End Region

#Region "Export Process"

#Region "Export Template"
    ''' <summary>
    ''' Writes the export workbook through the report, renames its sheets, and then logs an
    ''' audit entry. This runs outside any transaction.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef txtFileName As FMerge_TextBox _
                                      , ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Dim msgResult As DialogResult
        Try
            ' Starts True. Each failure below sets False and leaves.
            gf_ExportTemplate = True

            ' The folder is used as typed, after trimming. A backslash is added between it and the
            ' file name when the path is built.
            Dim sExcelPath As String = CType(txtDefaultLoc, TextBox).Text.Trim
            Dim sExcelName As String

            ' The default name is the group name followed by the year and a two-digit period.
            ' For example, period "3" becomes "03".
            If chkDefaultName.Checked = True Or CType(txtFileName, TextBox).Text.Trim = "" Then
                ' For example, period "12" is used as it is, so the name ends with the year
                ' followed by "12".
                Dim sMonth As String = FMergeBusiness.clsData.CurrentPeriod
                If sMonth.Length = 1 Then
                    sMonth = "0" & sMonth
                End If

                ' The default name uses the group name, year and period from clsData.
                sExcelName = "NTFSVarPosting_Automation_" & FMergeBusiness.clsData.GroupName & "_" & FMergeBusiness.clsData.CurrentYear & sMonth
            Else
                ' A typed name is used as it is, apart from the special-character replacement
                ' below. ".xls" is added when the path is built.
                sExcelName = CType(txtFileName, TextBox).Text.Trim
            End If

            ' Special characters are replaced before the existence check, so the check and the
            ' write use the same final name.
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sExcelName)

            ' Declining the overwrite prompt stops the export with nothing written.
            If IO.File.Exists(sExcelPath & "\" & sExcelName & ".xls") = True Then
                ' The existence check uses the same folder, backslash, name and ".xls" that
                ' gf_ChangeWorksheetName opens after the report runs.
                msgResult = GlobalModule.gclsError.gf_DialogResult("OverWriteExcel")
                ' Any result other than Yes counts as declining.
                If msgResult <> Windows.Forms.DialogResult.Yes Then
                    GlobalModule.gclsError.gf_ErrorHandler("NoOverWriteExcel", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            'Initialized Export DataTable
            gf_ClearDatatable()

            'Retrieve Variance Posting 
            If gf_InitializeExportDataTable() = False Then
                ' A failed data fill has already shown its error, so the report is not run and no
                ' file is written.
                gf_ExportTemplate = False
                Exit Function
            End If

            ' sCondition stays empty and is passed on to gf_ExecuteExcel.
            Dim sCondition As String = ""

            ' The ReportViewer is created in code and handed to gf_ExecuteExcel. This method never
            ' shows it.
            Dim objWiz As New ReportViewer
            ' The report file, dataset name and table name are passed to gf_ExecuteExcel together
            ' with lDSExport.
            Dim strReportFile As String = "NTFSVariancePostAutomation.rdlc"
            Dim strDataSet As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strDataTable As String = "NTFSVariancePost_Automation"
            Dim sQR As String = "ABC"

            ' gf_ChangeWorksheetName opens sExcelPath\sExcelName.xls next, so this call has to
            ' leave the workbook at that path.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, objWiz, lDSExport, strDataTable, strDataSet, strReportFile, sExcelName, sQR, sCondition, sExcelPath, "")

            'Change Worksheet Name in Excel file
            gf_ChangeWorksheetName(sExcelPath, sExcelName)

            'Audittrial Insert
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sExcelPath, sExcelName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                ' By this point the workbook is already written and renamed. A failed audit entry
                ' only changes the result to False.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Exceptions rethrown by gf_ChangeWorksheetName end up here, so a workbook that is
            ' open elsewhere during the rename also gets the shorter message.
            Dim sErrMsg As String = ex.Message

            ' This matches the English text of the file-in-use exception to show a shorter
            ' message. Other wording passes through unchanged.
            If sErrMsg.Contains("The process cannot access the file") And sErrMsg.Contains("because it is being used by another process") Then
                sErrMsg = "The process cannot access to the Excel file because it is already open"
            End If

            GlobalModule.gclsError.gf_ErrorHandler(sErrMsg, Windows.Forms.MessageBoxButtons.OK _
                                     , Windows.Forms.MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Columns are rebuilt on every export, so repeated exports start from empty tables.
    ''' dtExportMain mirrors the sixteen import columns A to P. Errors here are swallowed.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' All seven tables are emptied before any is rebuilt. Errors are swallowed, so a
            ' failure here shows up later, when rows are added to a table that lacks a column.
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportNotes.Rows.Clear()
            dtExportNotes.Columns.Clear()

            dtExportSourceSubCat.Rows.Clear()
            dtExportSourceSubCat.Columns.Clear()

            dtExportSourceSubTranx.Rows.Clear()
            dtExportSourceSubTranx.Columns.Clear()

            dtExportTargetSubCat.Rows.Clear()
            dtExportTargetSubCat.Columns.Clear()

            dtExportTargetSubTranx.Rows.Clear()
            dtExportTargetSubTranx.Columns.Clear()

            dtExportNature.Rows.Clear()
            dtExportNature.Columns.Clear()

            With dtExportMain
                ' These names match the aliases in the main export query, which copies each row by
                ' column name. They also match the names the import gives columns A to P, except
                ' column N, which the import calls Nature.
                .Columns.Add("NTAVarianceCode", Type.GetType("System.String"))
                .Columns.Add("NTAVarianceDesc", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                .Columns.Add("FormulaCellWithZero", Type.GetType("System.String"))
                .Columns.Add("SourceSubCatCode", Type.GetType("System.String"))
                .Columns.Add("SourceSubCat", Type.GetType("System.String"))
                .Columns.Add("SourceSubTranxCode", Type.GetType("System.String"))
                .Columns.Add("SourceSubTranx", Type.GetType("System.String"))
                .Columns.Add("TargetSubCatCode", Type.GetType("System.String"))
                .Columns.Add("TargetSubCat", Type.GetType("System.String"))
                .Columns.Add("TargetSubTranxCode", Type.GetType("System.String"))
                .Columns.Add("TargetSubTranx", Type.GetType("System.String"))
                .Columns.Add("SetupNature", Type.GetType("System.String"))
                .Columns.Add("RangeFrom", Type.GetType("System.Double"))
                .Columns.Add("RangeTo", Type.GetType("System.Double"))
            End With

            With dtExportNotes
                ' The six listing tables are filled from the group's templates, cell types and
                ' system parameters in gf_InitializeExportDataTable.
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
            End With

            With dtExportSourceSubCat
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("Category", Type.GetType("System.String"))
                .Columns.Add("MainCatCode", Type.GetType("System.String"))
                .Columns.Add("MainCat", Type.GetType("System.String"))
                .Columns.Add("SubCatCode", Type.GetType("System.String"))
                .Columns.Add("SubCat", Type.GetType("System.String"))
            End With

            With dtExportSourceSubTranx
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                .Columns.Add("SectionCode", Type.GetType("System.String"))
                .Columns.Add("Section", Type.GetType("System.String"))
                .Columns.Add("MainTranxCode", Type.GetType("System.String"))
                .Columns.Add("MainTranx", Type.GetType("System.String"))
                .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                .Columns.Add("SubTranx", Type.GetType("System.String"))
            End With

            With dtExportTargetSubCat
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("Category", Type.GetType("System.String"))
                .Columns.Add("MainCatCode", Type.GetType("System.String"))
                .Columns.Add("MainCat", Type.GetType("System.String"))
                .Columns.Add("SubCatCode", Type.GetType("System.String"))
                .Columns.Add("SubCat", Type.GetType("System.String"))
            End With

            With dtExportTargetSubTranx
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                .Columns.Add("SectionCode", Type.GetType("System.String"))
                .Columns.Add("Section", Type.GetType("System.String"))
                .Columns.Add("MainTranxCode", Type.GetType("System.String"))
                .Columns.Add("MainTranx", Type.GetType("System.String"))
                .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                .Columns.Add("SubTranx", Type.GetType("System.String"))
            End With

            With dtExportNature
                ' The nature listing has a single Description column.
                .Columns.Add("Description", Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the export tables for the report. The main query gives one row per detail line
    ''' with source and target codes and descriptions. It turns FormulaCellWithZero into "Y" or
    ''' blank, the only values the import accepts in column E. The inner joins leave out setups
    ''' that have no detail lines.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Try
            ' Starts True, and only an exception sets False, so empty results still export an
            ' empty template.
            gf_InitializeExportDataTable = True

            Dim sSQL As String = ""
            Dim dsList As New DataSet
            Dim iCnt As Integer
            ' Rows are ordered by code, then template, then the source and target codes, so all
            ' lines of one setup sit together in the sheet. The import regroups them by code and
            ' description whatever their order.
            sSQL = "SELECT NTAVarianceCode, NTAVarianceDesc, Notes_Main_Code, Notes_Main_Description, " & _
                   "       CASE WHEN ISNULL(FormulaCellWithZero,0) = 1 THEN 'Y' ELSE '' END AS FormulaCellWithZero, " & _
                   "       D.Code AS SourceSubCatCode, D.Description AS SourceSubCat, E.Code AS SourceSubTranxCode, E.Description AS SourceSubTranx, " & _
                   "       F.Code AS TargetSubCatCode, F.Description AS TargetSubCat, G.Code AS TargetSubTranxCode, G.Description AS TargetSubTranx, " & _
                   "       SetupNature, RangeFrom, RangeTo " & _
                   "FROM M_NotesV2_VariancePost_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                   "     INNER JOIN M_NotesV2_VariancePost_Detail C WITH (NOLOCK) ON A.Fin_Notes_MVarianceCode = C.Fin_Notes_MVarianceCode " & _
                   "     INNER JOIN M_Notes_SubCategory D WITH (NOLOCK) ON C.Fin_SourceNotes_SubCategory_Code = D.Fin_Notes_SubCategory_Code " & _
                   "     INNER JOIN M_Notes_SubTranx E WITH (NOLOCK) ON C.Fin_SourceNotes_SubTranx_Code = E.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_SubCategory F WITH (NOLOCK) ON C.Fin_TargetNotes_SubCategory_Code = F.Fin_Notes_SubCategory_Code " & _
                   "     INNER JOIN M_Notes_SubTranx G WITH (NOLOCK) ON C.Fin_TargetNotes_SubTranx_Code = G.Fin_Notes_SubTranx_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                   "ORDER BY NTAVarianceCode, Notes_Main_Code, D.Code, E.Code, F.Code, G.Code"
            ' Each row is copied by column name. A name missing on either side throws and ends the
            ' fill through the Catch.
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportMain.NewRow

                                dRow("NTAVarianceCode") = .Rows(iCnt).Item("NTAVarianceCode")
                                dRow("NTAVarianceDesc") = .Rows(iCnt).Item("NTAVarianceDesc")
                                dRow("Notes_Main_Code") = .Rows(iCnt).Item("Notes_Main_Code")
                                dRow("Notes_Main_Description") = .Rows(iCnt).Item("Notes_Main_Description")
                                dRow("FormulaCellWithZero") = .Rows(iCnt).Item("FormulaCellWithZero")
                                dRow("SourceSubCatCode") = .Rows(iCnt).Item("SourceSubCatCode")
                                dRow("SourceSubCat") = .Rows(iCnt).Item("SourceSubCat")
                                dRow("SourceSubTranxCode") = .Rows(iCnt).Item("SourceSubTranxCode")
                                dRow("SourceSubTranx") = .Rows(iCnt).Item("SourceSubTranx")
                                dRow("TargetSubCatCode") = .Rows(iCnt).Item("TargetSubCatCode")
                                dRow("TargetSubCat") = .Rows(iCnt).Item("TargetSubCat")
                                dRow("TargetSubTranxCode") = .Rows(iCnt).Item("TargetSubTranxCode")
                                dRow("TargetSubTranx") = .Rows(iCnt).Item("TargetSubTranx")
                                dRow("SetupNature") = .Rows(iCnt).Item("SetupNature")
                                dRow("RangeFrom") = .Rows(iCnt).Item("RangeFrom")
                                dRow("RangeTo") = .Rows(iCnt).Item("RangeTo")

                                dtExportMain.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Every template in the group is listed, whether or not a setup uses it.
            sSQL = "SELECT Notes_Main_Code, Notes_Main_Description " & _
                   "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                   "ORDER BY Notes_Main_Code"
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportNotes.NewRow

                                dRow("Notes_Main_Code") = .Rows(iCnt).Item("Notes_Main_Code")
                                dRow("Notes_Main_Description") = .Rows(iCnt).Item("Notes_Main_Description")

                                dtExportNotes.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' The source listings offer only cells marked Formula1 to Formula3, the same set
            ' gf_ValidatedNTFSFormulaCellTemplate requires. Keep the two in step.
            sSQL = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS CategoryCode, E.Description AS Category, " & _
                   "       D.Code AS MainCatCode, D.Description AS MainCat, C.Code AS SubCatCode, C.Description AS SubCat " & _
                   "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                   "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                   "     INNER JOIN M_Notes_MainCategory D WITH (NOLOCK) ON C.Fin_Notes_MainCategory_Code = D.Fin_Notes_MainCategory_Code " & _
                   "     INNER JOIN M_Notes_CategoryType E WITH (NOLOCK) ON D.Fin_Notes_CategoryType_Code = E.Fin_Notes_CategoryType_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Row_Values IN ('Formula1', 'Formula2', 'Formula3') " & _
                   "ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"
            ' The query has no DISTINCT, so a sub category that appears in several formula cells
            ' of one template is listed once per cell.
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportSourceSubCat.NewRow

                                dRow("Notes_Main_Code") = .Rows(iCnt).Item("Notes_Main_Code")
                                dRow("Notes_Main_Description") = .Rows(iCnt).Item("Notes_Main_Description")
                                dRow("CategoryCode") = .Rows(iCnt).Item("CategoryCode")
                                dRow("Category") = .Rows(iCnt).Item("Category")
                                dRow("MainCatCode") = .Rows(iCnt).Item("MainCatCode")
                                dRow("MainCat") = .Rows(iCnt).Item("MainCat")
                                dRow("SubCatCode") = .Rows(iCnt).Item("SubCatCode")
                                dRow("SubCat") = .Rows(iCnt).Item("SubCat")

                                dtExportSourceSubCat.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Same pattern for sub transactions. The main transaction and section are joined in,
            ' and duplicates per cell are kept.
            sSQL = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS SectionCode, E.Description AS Section, D.Code AS MainTranxCode, " & _
                   "       D.Description AS MainTranx, C.Code AS SubTranxCode, C.Description AS SubTranx " & _
                   "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                   "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON B.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                   "     INNER JOIN M_Notes_Section E WITH (NOLOCK) ON D.Fin_Notes_Section_Code = E.Fin_Notes_Section_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Row_Values IN ('Formula1', 'Formula2', 'Formula3') " & _
                   "ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportSourceSubTranx.NewRow

                                dRow("Notes_Main_Code") = .Rows(iCnt).Item("Notes_Main_Code")
                                dRow("Notes_Main_Description") = .Rows(iCnt).Item("Notes_Main_Description")
                                dRow("SectionCode") = .Rows(iCnt).Item("SectionCode")
                                dRow("Section") = .Rows(iCnt).Item("Section")
                                dRow("MainTranxCode") = .Rows(iCnt).Item("MainTranxCode")
                                dRow("MainTranx") = .Rows(iCnt).Item("MainTranx")
                                dRow("SubTranxCode") = .Rows(iCnt).Item("SubTranxCode")
                                dRow("SubTranx") = .Rows(iCnt).Item("SubTranx")

                                dtExportSourceSubTranx.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' The target listings offer only cells marked Values1 or Values3, the same set
            ' gf_ValidatedNTFSValueCellTemplate requires. Keep the two in step.
            sSQL = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS CategoryCode, E.Description AS Category, " & _
                   "       D.Code AS MainCatCode, D.Description AS MainCat, C.Code AS SubCatCode, C.Description AS SubCat " & _
                   "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                   "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                   "     INNER JOIN M_Notes_MainCategory D WITH (NOLOCK) ON C.Fin_Notes_MainCategory_Code = D.Fin_Notes_MainCategory_Code " & _
                   "     INNER JOIN M_Notes_CategoryType E WITH (NOLOCK) ON D.Fin_Notes_CategoryType_Code = E.Fin_Notes_CategoryType_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Row_Values IN ('Values1', 'Values3') " & _
                   "ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"
            ' Same cell-level listing as on the source side, also without DISTINCT.
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportTargetSubCat.NewRow

                                dRow("Notes_Main_Code") = .Rows(iCnt).Item("Notes_Main_Code")
                                dRow("Notes_Main_Description") = .Rows(iCnt).Item("Notes_Main_Description")
                                dRow("CategoryCode") = .Rows(iCnt).Item("CategoryCode")
                                dRow("Category") = .Rows(iCnt).Item("Category")
                                dRow("MainCatCode") = .Rows(iCnt).Item("MainCatCode")
                                dRow("MainCat") = .Rows(iCnt).Item("MainCat")
                                dRow("SubCatCode") = .Rows(iCnt).Item("SubCatCode")
                                dRow("SubCat") = .Rows(iCnt).Item("SubCat")

                                dtExportTargetSubCat.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Target sub transactions, filtered to Values1 and Values3 cells in the same way as
            ' the target sub categories.
            sSQL = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS SectionCode, E.Description AS Section, D.Code AS MainTranxCode, " & _
                   "       D.Description AS MainTranx, C.Code AS SubTranxCode, C.Description AS SubTranx " & _
                   "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                   "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON B.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                   "     INNER JOIN M_Notes_Section E WITH (NOLOCK) ON D.Fin_Notes_Section_Code = E.Fin_Notes_Section_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Row_Values IN ('Values1', 'Values3') " & _
                   "ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportTargetSubTranx.NewRow

                                dRow("Notes_Main_Code") = .Rows(iCnt).Item("Notes_Main_Code")
                                dRow("Notes_Main_Description") = .Rows(iCnt).Item("Notes_Main_Description")
                                dRow("SectionCode") = .Rows(iCnt).Item("SectionCode")
                                dRow("Section") = .Rows(iCnt).Item("Section")
                                dRow("MainTranxCode") = .Rows(iCnt).Item("MainTranxCode")
                                dRow("MainTranx") = .Rows(iCnt).Item("MainTranx")
                                dRow("SubTranxCode") = .Rows(iCnt).Item("SubTranxCode")
                                dRow("SubTranx") = .Rows(iCnt).Item("SubTranx")

                                dtExportTargetSubTranx.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' The nature listing is read from the system parameters in descending order. The
            ' import itself accepts only "+", "-" or blank.
            sSQL = "SELECT Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Nature' ORDER BY Description DESC"

            ' The system parameter rows are listed as they are stored, filtered only by parameter
            ' type.
            dsList = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = dtExportNature.NewRow

                                dRow("Description") = .Rows(iCnt).Item("Description")

                                dtExportNature.Rows.Add(dRow)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The error is shown here, and the tables keep whatever rows were added before the
            ' failure. gf_ExportTemplate then stops before the report runs.
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

#Region "Export to Excel"
    ''' <summary>
    ''' Expects the report output to hold sheets Sheet1 to Sheet7. Sheet1 is renamed to the
    ''' import sheet name, so a filled-in template can be imported as it is. Any failure is
    ''' passed on to the caller after Excel is closed.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean

        ' Created before the Try so that the Catch can close it. The workbook variable stays
        ' Nothing if opening fails.
        Dim xlApp As New Excel.Application
        Dim xlWkb As Excel.Workbook
        Dim xlWks1, xlWksSheets As Excel.Worksheet
        Dim xlWks2 As Excel.Worksheet
        Dim xlWks3 As Excel.Worksheet
        Dim xlWks4 As Excel.Worksheet
        Dim xlWks5 As Excel.Worksheet
        Dim xlWks6 As Excel.Worksheet
        Dim xlWks7 As Excel.Worksheet

        Try

            ' Opens the file the report just wrote, built from the same folder, backslash, name
            ' and ".xls" as the existence check in gf_ExportTemplate.
            xlWkb = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' Looking up a sheet name that does not exist throws and sends control to the Catch,
            ' so every one of Sheet1 to Sheet7 has to exist.
            xlWks1 = xlWkb.Sheets.Item("Sheet1")
            xlWks1.Name = strAddNTFSVariancePostingName
            ' Only the data sheet's tab color is changed.
            xlWks1.Tab.ColorIndex = 6

            xlWks2 = xlWkb.Sheets.Item("Sheet2")
            With xlWks2
                ' On each listing sheet, the first row is deleted, and then a title row and a
                ' blank row are inserted. A header that started on row 2 ends up on row 3:
                ' deleted to row 1, pushed to row 2 by the title, and pushed to row 3 by the
                ' blank row.
                .Range("A1", "A1").EntireRow.Delete()
                ' The sheet is renamed after its first row is removed. Renaming does not move any
                ' rows.
                .Name = "NTFSTemplate_Listing"
                .Range("A1").EntireRow.Insert()
                ' Wrap text is turned off for the new first row, so the title stays on one line.
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheet3 to Sheet7 repeat the Sheet2 steps with their own names and titles. Their
            ' order is template, source sub category, source sub transaction, target sub category,
            ' target sub transaction and nature, the same order in which the listing tables were
            ' added to lDSExport.
            xlWks3 = xlWkb.Sheets.Item("Sheet3")
            With xlWks3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSSubCat_SourceListing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template - Sub Category (Source) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlWks4 = xlWkb.Sheets.Item("Sheet4")
            With xlWks4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSSubTranx_SourceListing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template - Sub Transaction (Source) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlWks5 = xlWkb.Sheets.Item("Sheet5")
            With xlWks5
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSSubCat_TargetListing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template - Sub Category (Target) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlWks6 = xlWkb.Sheets.Item("Sheet6")
            With xlWks6
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSSubTranx_TargetListing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template - Sub Transaction (Target) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlWks7 = xlWkb.Sheets.Item("Sheet7")
            With xlWks7
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "Nature_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Nature Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines applies to the active window's sheet, so each sheet is
            ' activated in turn.
            For Each xlWksSheets In xlWkb.Worksheets
                xlWksSheets.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Sheet1 is selected so the saved workbook opens on the data sheet. Alerts are
            ' turned off so Save does not stop on a prompt.
            xlWks1.Select()
            xlApp.DisplayAlerts = False
            ' Save writes back to the same path and file format the workbook was opened from.
            xlWkb.Save()

            ' On the success path, Excel is closed only after the save.
            FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)
        Catch ex As Exception
            ' On the failure path too, alerts are turned off before the instance is closed.
            xlApp.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWkb)
            ' The rethrown exception reaches gf_ExportTemplate's Catch, which shows the message
            ' and returns False. The report file already exists by then.
            Throw
        End Try

    End Function
#End Region

#End Region

#End Region
    ''' <summary>
    ''' Allows the tool only when the user's group may run the "ImpExpNTFSSetupTool" form. An
    ''' exception returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            ' Starts True. Only a refused form check or an exception returns False.
            gf_ValidateBatchProcessUserSecurities = True

            ' The check uses the current user's group id from clsData.
            If FMergeBusiness.clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", FMergeBusiness.clsData.UserGroupId) = False Then
                gf_ValidateBatchProcessUserSecurities = False
                Exit Function
            End If

        Catch ex As Exception
            ' The exception is reported, and the tool is refused.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function
End Class
