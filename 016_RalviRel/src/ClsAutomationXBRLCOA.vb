' Imports an Excel workbook of XBRL taxonomy linkages into the database, and exports a template in
' the same layout. The import opens the workbook through Excel interop to confirm the X_COALink
' and X_ElemExcept sheets exist, then releases Excel and reads each sheet by path into a DataSet
' whose headers are checked and renamed. A format pass and a database pass follow, filling three
' in-memory tables keyed by the sheet Code, and any logged error is written to an ErrorList sheet
' and stops the run. Saving runs inside one transaction: each main row is inserted or updated, and
' its key is used to insert the COA ranges and exception rows that share its Code. The export
' fills nine tables of a class-level DataSet, renders them to an .xls file through
' gf_ExecuteExcel, and renames the generated sheets to the names the import looks for.
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports Microsoft.Office.Interop

''' <summary>
''' Derives from clsData; the shared clsData.GroupId read below limits every lookup, duplicate
''' check, save and export query to the current group, so all data handled here belongs to one group
''' at a time.
''' </summary>
Public Class clsAutomationXBRLCOA
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_ExportTemplate, which hands it the report viewer, the whole export DataSet
    ''' and the report names so it can write the template file.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies gf_FindLastRow, gf_DeleteErrorWs and gf_ExcelConnection, the workbook calls made at
    ''' the start of gf_ImportXBRLLinkageCOA before any row is validated.
    ''' </summary>
    Dim pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Supplies ps_ImportRefEntityExcelValidation, which every validation step calls with the error
    ''' table, sheet column letter, row number, sheet name, a numeric message code and a text, and
    ''' gf_ExportErrorWorkSheet, which receives that table once a pass has logged errors.
    ''' </summary>
    Dim pclsAutomationEntReference As New clsAutomationEntReference

    Dim strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Passed to gf_DeleteErrorWs before the sheets are read and to gf_ExportErrorWorkSheet when
    ''' errors exist, and quoted in the failure message so the user knows which sheet to open.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' Sheet names shared by import and export: gf_ChangeWorksheetName gives the generated sheets
    ''' these names and the import looks for them without regard to case, so changing either value
    ''' breaks reading files made by the other side. A "$" is appended when the name is passed to
    ''' gf_ExcelConnection.
    ''' </summary>
    Dim strAddXBRLTaxonomyCOALinkageWSName As String = "X_COALink"
    Dim strAddXBRLExceptionElementWSName As String = "X_ElemExcept"

    ''' <summary>
    ''' One DataSet holds all nine export tables and is handed whole to gf_ExecuteExcel. The tables
    ''' are fields, created once per instance, so gf_ClearDatatable wipes both rows and columns and
    ''' rebuilds the schema at the start of every export; a second export on the same instance
    ''' therefore starts empty.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Dim dtExportRowException As DataTable = lDSExport.Tables.Add("dtExportRowException")
    Dim dtExportObreRixSource As DataTable = lDSExport.Tables.Add("dtExportObreRixSource")
    ''' <summary>
    ''' The two COA list tables receive the COA list split at level-one code 60, the same split
    ''' gf_ValidateCOA applies when a sheet row is imported.
    ''' </summary>
    Dim dtExportCOABS As DataTable = lDSExport.Tables.Add("dtExportCOABS")
    Dim dtExportCOAPL As DataTable = lDSExport.Tables.Add("dtExportCOAPL")
    Dim dtExportTaxonomyItem As DataTable = lDSExport.Tables.Add("dtExportTaxonomyItem")
    Dim dtExportNature As DataTable = lDSExport.Tables.Add("dtExportNature")
    Dim dtExportValueType As DataTable = lDSExport.Tables.Add("dtExportValueType")
    Dim dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")

#Region "Inherits Functions"

    'Delete Record
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    'Initialize Form Details
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    'Retrieving the record from DB to the Form
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    'Save Record Details
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    'Validation on the Form
    Public Overrides Function gf_Validate() As Boolean
    End Function

#End Region

#Region "Import Functions"

    ''' <summary>
    ''' Runs the whole import for the workbook named in txtDefaultLoc and the XBRL set chosen in
    ''' cboXBRLSet, and returns True only when the data was committed. Steps run in a fixed order:
    ''' open the workbook and confirm both sheets, measure them, remove the old error sheet and
    ''' release Excel, load each sheet and check its headers, run the format checks, run the
    ''' database checks, refuse existing linkages unless chkAllowReimport is ticked, then save
    ''' inside a transaction. Each failure shows a message, resets the progress bar to 0 and leaves
    ''' through Exit Try to the single Return.
    ''' </summary>
    Public Function gf_ImportXBRLLinkageCOA(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                            ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                            ByRef ErrorProvider As ErrorProvider, _
                                            ByRef ProgressBar As ProgressBar, _
                                            ByRef chkAllowReimport As CheckBox, _
                                            ByRef sFormName As String _
                                            ) As Boolean

        ' Excel is started as soon as the method is entered, so every early exit taken before the
        ' release further down calls gf_KillExcelProcess with this application and workbook.
        Dim lobjExcelApp As New Excel.Application
        Dim lobjExcelWorkBook As Excel.Workbook
        Dim lobjExcelWorkSheet As Excel.Worksheet
        ' Starts True and is set False on each failure path; Exit Try jumps to the Return at the
        ' end, which is how every step abandons the import.
        Dim bResult As Boolean = True
        Dim blnAddXBRLTaxonomyCOALinkageWSFound As Boolean = False
        Dim blnAddXBRLExceptionElementWSFound As Boolean = False
        Dim bInsert As Boolean = True
        ' As New Integer only gives 0; these receive the values gf_FindLastRow returns for each
        ' sheet and are later passed to gf_ExcelConnection as the row argument.
        Dim iRowLinkageMainStartRow As New Integer
        Dim iRowLinkageExceptionRowStartRow As New Integer
        Dim lDSXBRLLinkageMain As New DataSet
        Dim lDSXBRLLinkageExceptionRow As New DataSet
        Dim sFin_XBRL_Set_Code As String
        Dim strErrMsg As String
        Dim dtblErrorMessage As New DataTable
        Dim dtblXBRLLinkageMain As New DataTable
        Dim dtblXBRLLinkageCOA As New DataTable
        Dim dtblXBRLLinkageExceptionRow As New DataTable
        ' Holds the trimmed text of txtDefaultLoc, with .xls appended when missing; the same path
        ' is reused by the open check, Excel, gf_ExcelConnection, the error sheet export and the
        ' audit row.
        Dim lEngineFilePath As New Object
        Dim iCheckingResult As Integer

        Try
            lEngineFilePath = CType(txtDefaultLoc.Text, String).Trim
            strErrMsg = ""
            ' The lookup control is indexed by column name to take the key of the chosen XBRL set;
            ' that key limits the section and item lookups of both database passes and is handed
            ' on to the save.
            sFin_XBRL_Set_Code = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' The bar runs to 100. The increments below add up to 80 (10+5+15+12+3+15+12+3+5), and
            ' the last step after the commit sets it straight to 100, while each failure sets it
            ' back to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            ' The error table is rebuilt with four string columns before anything can log to it.
            ' The same table serves the format pass and, after being cleared, the database pass.
            dtblErrorMessage.Rows.Clear()
            dtblErrorMessage.Columns.Clear()
            With dtblErrorMessage
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' Creates the empty working tables that the database passes fill and
            ' gf_SaveXBRLLinkageRecord reads; they are local, so nothing carries over from an
            ' earlier import.
            Call gf_BuildImportDataTable( _
                       dtblXBRLLinkageMain, _
                       dtblXBRLLinkageCOA, _
                       dtblXBRLLinkageExceptionRow)

            ' Appends .xls only when the text has no .xls anywhere, compared without case.
            ' Example: Book becomes Book.xls, while Book.XLS and Book.xlsx are left as typed
            ' because both contain .xls.
            iCheckingResult = CType(lEngineFilePath, String).IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iCheckingResult = -1 Then
                lEngineFilePath = lEngineFilePath & ".xls"
            End If

            'Initially check whether selected template file is opened or not
            If Not clsExtended.gf_ValidateExcelFileIsOpen(lEngineFilePath, strErrMsg) Then
                ' At this point the workbook has not been opened, but gf_KillExcelProcess is still
                ' called so the Excel instance created on entry is released before leaving.
                gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(lobjExcelApp, lobjExcelWorkBook)
                bResult = False
                Exit Try
            End If

            ' Set before opening so this Excel instance ignores remote DDE requests while the
            ' workbook is held.
            lobjExcelApp.IgnoreRemoteRequests = True
            lobjExcelWorkBook = lobjExcelApp.Workbooks.Open(lEngineFilePath)

            ' Names are compared in lower case, so X_COALINK or x_elemexcept are accepted. The
            ' loop only sets flags; the two checks below stop the import when either sheet is
            ' missing, each with the same InvalidIncorrectFile message.
            For Each lobjExcelWorkSheet In lobjExcelWorkBook.Worksheets
                If (lobjExcelWorkSheet.Name).ToLower = strAddXBRLTaxonomyCOALinkageWSName.ToLower Then blnAddXBRLTaxonomyCOALinkageWSFound = True
                If (lobjExcelWorkSheet.Name).ToLower = strAddXBRLExceptionElementWSName.ToLower Then blnAddXBRLExceptionElementWSFound = True
            Next

            ' Both missing-sheet cases release Excel before leaving, since the workbook is now
            ' open in the interop instance.
            If Not blnAddXBRLTaxonomyCOALinkageWSFound Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                clsExtended.gf_KillExcelProcess(lobjExcelApp, lobjExcelWorkBook)
                bResult = False
                Exit Try
            End If

            If Not blnAddXBRLExceptionElementWSFound Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                clsExtended.gf_KillExcelProcess(lobjExcelApp, lobjExcelWorkBook)
                bResult = False
                Exit Try
            End If

            ' Both sheets are measured while the interop workbook is still open. Only the main
            ' sheet's result is tested below: 1 is taken to mean the sheet holds nothing under its
            ' header, and the exception sheet has no such test, so it may be empty.
            iRowLinkageMainStartRow = pclsAutomationCOA.gf_FindLastRow(lobjExcelApp, lobjExcelWorkBook, lobjExcelWorkSheet, strAddXBRLTaxonomyCOALinkageWSName)
            iRowLinkageExceptionRowStartRow = pclsAutomationCOA.gf_FindLastRow(lobjExcelApp, lobjExcelWorkBook, lobjExcelWorkSheet, strAddXBRLExceptionElementWSName)

            If iRowLinkageMainStartRow = 1 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bResult = False
                clsExtended.gf_KillExcelProcess(lobjExcelApp, lobjExcelWorkBook)
                Exit Try
            End If

            'Delete and prepare Error Worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(lobjExcelApp, lobjExcelWorkBook, lobjExcelWorkSheet, lEngineFilePath, strErrorWsNme)

            'Release the obj
            clsExtended.gf_KillExcelProcess(lobjExcelApp, lobjExcelWorkBook)

            ' Excel has been released by now; from here the sheets are read from the file path
            ' through gf_ExcelConnection. Application.DoEvents lets the form repaint the bar
            ' during this long synchronous run.
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' Loads X_COALink with the row value found above and "N"; a False return stops the
            ' import without a message of its own here. When it loads, the header check renames
            ' the columns to the internal names every later step reads, so it must run before any
            ' validation.
            If pclsAutomationCOA.gf_ExcelConnection(lEngineFilePath, _
                                                                        strAddXBRLTaxonomyCOALinkageWSName & "$", _
                                                                        lDSXBRLLinkageMain, _
                                                                        iRowLinkageMainStartRow, _
                                                                        "N") Then
                ' Header mismatches go to a message box rather than to the ErrorList sheet,
                ' because no row has been examined yet.
                If Not gf_ValidateLinkageCOAExcelColumnName(lDSXBRLLinkageMain) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bResult = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bResult = False
                Exit Try
            End If

            ' The exception sheet is loaded the same way with "I" and checked by its own header
            ' routine; after column C its internal names differ from the main sheet's, with Entity
            ' in column D instead of the COA range.
            If pclsAutomationCOA.gf_ExcelConnection(lEngineFilePath, _
                                                                        strAddXBRLExceptionElementWSName & "$", _
                                                                        lDSXBRLLinkageExceptionRow, _
                                                                        iRowLinkageExceptionRowStartRow, _
                                                                        "I") Then
                If Not gf_ValidateExceptionRowExcelColumnName(lDSXBRLLinkageExceptionRow) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bResult = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bResult = False
                Exit Try
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            'Check there is actual record in the Excel
            Dim lLinkageMainDS As DataSet = lDSXBRLLinkageMain
            Dim lLinkageMainDt As DataTable
            Dim iRowLinkageCount As Integer = 0
            ' A DataSet with no table counts as zero rows, so a missing table and an empty one
            ' both end in the NoData message. Only the main sheet must have rows.
            If lLinkageMainDS.Tables.Count > 0 Then
                lLinkageMainDt = lLinkageMainDS.Tables(0)
                iRowLinkageCount = lLinkageMainDt.Rows.Count
            End If

            If iRowLinkageCount = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ProgressBar.Value = 0
                bResult = False
                Exit Try
            End If

            ' Format pass: each call only adds rows to dtblErrorMessage and its Boolean result is
            ' ignored. The decision to stop is made by counting error rows after both sheets are
            ' checked, so one run reports the problems of both sheets together.
            Call pf_ImportXBRLCOALinkageExcelValidation(lDSXBRLLinkageMain, _
                                                                    dtblErrorMessage, _
                                                                    strAddXBRLTaxonomyCOALinkageWSName)
            ProgressBar.Increment(15)
            Application.DoEvents()

            Call pf_ImportExceptionRowExcelValidation(lDSXBRLLinkageExceptionRow, _
                                                                    dtblErrorMessage, _
                                                                    strAddXBRLExceptionElementWSName)
            ProgressBar.Increment(12)
            Application.DoEvents()

            ' Errors from the format pass are written to the ErrorList sheet of the same workbook,
            ' with the main sheet name as the last argument, and the database pass never runs on a
            ' workbook that failed here.
            If dtblErrorMessage.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(lEngineFilePath, dtblErrorMessage, strErrorWsNme, strAddXBRLTaxonomyCOALinkageWSName)
                ' The trailing True appears on the calls that pass a full sentence, while calls
                ' such as NoData and InvalidIncorrectFile pass a message key without it.
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                bResult = False
                Exit Try
            End If
            ProgressBar.Increment(3)
            Application.DoEvents()

            ' Cleared so the database pass reports only its own findings; the format errors were
            ' either written to the sheet already or there were none.
            dtblErrorMessage.Rows.Clear()

            ' Database pass for the main sheet: fills dtblXBRLLinkageMain with one row per
            ' accepted code and description and dtblXBRLLinkageCOA with one row per accepted sheet
            ' row. It must run first, because the exception pass requires each exception row's
            ' code and description to be in dtblXBRLLinkageMain already.
            bResult = gf_ValidatedImportXBRLCOALinkageExcel(sFin_XBRL_Set_Code, _
                                          lDSXBRLLinkageMain, _
                                          dtblErrorMessage, _
                                          dtblXBRLLinkageMain, _
                                          dtblXBRLLinkageCOA, _
                                          strAddXBRLTaxonomyCOALinkageWSName)
            ProgressBar.Increment(15)
            Application.DoEvents()

            ' And, unlike AndAlso, always evaluates both sides, so the exception sheet is still
            ' checked after a main-sheet failure and both sets of errors land in one ErrorList.
            ' "1,2" is the list of source parameter IDs that the lookups insert into SQL IN
            ' clauses.
            bResult = bResult And gf_ValidatedImportXBRLExceptionRowExcel(sFin_XBRL_Set_Code, _
                                         "1,2", _
                                         lDSXBRLLinkageExceptionRow, _
                                         dtblErrorMessage, _
                                         dtblXBRLLinkageMain, _
                                         dtblXBRLLinkageExceptionRow, _
                                         strAddXBRLTaxonomyCOALinkageWSName, _
                                         strAddXBRLExceptionElementWSName)

            ProgressBar.Increment(12)
            Application.DoEvents()

            If dtblErrorMessage.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(lEngineFilePath, dtblErrorMessage, strErrorWsNme, strAddXBRLTaxonomyCOALinkageWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                bResult = False
                Exit Try
            End If
            ProgressBar.Increment(3)
            Application.DoEvents()
            dtblErrorMessage.Rows.Clear()

            ' Reached only when no error rows were logged; a False result here comes from an
            ' exception caught inside a database pass, which fails the run without adding a row to
            ' the error table.
            If Not bResult Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Exit Try
            End If

            ' Without the overwrite box, any working row whose Fin_XBRL_LinkageCode was filled by
            ' gf_ValidatedXBRLLInkage is a linkage already stored in the database. Example: three
            ' sheet linkages of which one matched a stored record give a count of 1, and nothing
            ' is saved. With the box ticked those rows are updated instead.
            If Not chkAllowReimport.Checked Then
                Dim iImportCount As Integer = 0
                Dim lRowsXBRLLinkageMain As DataRow()
                Dim lRowsXBRLLinkageExceptionRow As DataRow()

                'To count the total number of record in each datatable
                lRowsXBRLLinkageMain = dtblXBRLLinkageMain.Select("Fin_XBRL_LinkageCode <> ''")
                iImportCount = iImportCount + lRowsXBRLLinkageMain.Length

                lRowsXBRLLinkageExceptionRow = dtblXBRLLinkageExceptionRow.Select("Fin_XBRL_LinkageCode <> ''")
                iImportCount = iImportCount + lRowsXBRLLinkageExceptionRow.Length

                'If no existing record is found in the Linkage Main and Exception Row tables,
                'proceed with import, else stop import and prompt user.
                If iImportCount > 0 Then
                    ' This refusal happens before the transaction is begun, so a refused run
                    ' writes nothing to the database, not even the upload audit row.
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & _
                                                      "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    bResult = False
                    Exit Try
                End If
            End If
            ProgressBar.Increment(5)
            Application.DoEvents()

            'Begin Transaction
            gf_BeginTrans()
            'Add audit trail for this upload
            If Not clsExtended.gf_AuditTrialInsert(sFormName, lEngineFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_RollbackTrans()
                bResult = False
                Exit Try
            End If

            ' All writes from the audit row to gf_CommitTrans share the transaction begun above:
            ' the upload audit row, then every detail delete, main, COA and exception call. A
            ' False from the audit insert or from gf_SaveXBRLLinkageRecord rolls everything back,
            ' so a partly saved workbook is not committed.
            If Not gf_SaveXBRLLinkageRecord(dtblXBRLLinkageMain, _
                                                    dtblXBRLLinkageCOA, _
                                                    dtblXBRLLinkageExceptionRow, _
                                                    sFin_XBRL_Set_Code) Then
                ProgressBar.Value = 0
                gf_RollbackTrans()
                bResult = False
                Exit Try
            End If

            ' The bar moves from 80 to 100 only after the commit, so a full bar means the data is
            ' stored.
            gf_CommitTrans()
            ProgressBar.Value = 100
            Application.DoEvents()
        Catch ex As Exception
            ' Exceptions not handled inside the called methods end here; Excel is released again
            ' with the same call used on the early exits.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(lobjExcelApp, lobjExcelWorkBook)
            bResult = False
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Creates the schemas of the three working tables. All columns are strings, including keys
    ''' later handed to Int parameters. Code joins the tables: the save matches COA and exception
    ''' rows to a main row by Code, and an empty Fin_XBRL_LinkageCode marks a linkage not yet stored
    ''' in the database.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblXBRLLinkageMain As DataTable, _
                                            ByRef dtblXBRLLinkageCOA As DataTable, _
                                            ByRef dtblXBRLLinkageExceptionRow As DataTable)
        'XBRL Linkage Main
        With dtblXBRLLinkageMain
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("ObreRixSource", GetType(System.String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(System.String))
            .Columns.Add("Nature", GetType(System.String))
            .Columns.Add("ValueType", GetType(System.String))
        End With

        'XBRL Linkage COA
        With dtblXBRLLinkageCOA
            ' The from and to columns receive COA keys returned by gf_ValidateCOA, not the codes
            ' typed on the sheet.
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Fin_From_COA_Code", GetType(System.String))
            .Columns.Add("Fin_To_COA_Code", GetType(System.String))
        End With

        'XBRL Linkage Exception Element
        With dtblXBRLLinkageExceptionRow
            ' EntityCode and IsGroup come from gf_ValidateGroupEntity; IsGroup holds the text Yes
            ' or No, which gf_SaveXBRLExceptionElementRecord turns into a bit.
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("IsGroup", GetType(System.String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(System.String))
        End With

    End Sub

    ''' <summary>
    ''' Checks the 13 headers of X_COALink by position, ignoring case, and renames each matching
    ''' column to the internal name the validation and save code reads. Every column is checked even
    ''' after a mismatch, and any mismatch makes the result False. A sheet with fewer than 13
    ''' columns throws on the missing index and the Catch returns False. A table with no rows, or no
    ''' table, is accepted without renaming.
    ''' </summary>
    Private Function gf_ValidateLinkageCOAExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        gf_ValidateLinkageCOAExcelColumnName = True
        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Example: a header typed as OBRERIX SOURCE passes because both sides
                            ' are lowered, while ObreRix  Source with two spaces fails, since no
                            ' spaces are trimmed or collapsed.
                            If .Columns(0).Caption.ToString.ToLower <> "obrerix source".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "ObreRixSource"
                            End If
                            If .Columns(1).Caption.ToString.ToLower <> "xbrl taxonomy linkage code".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Code"
                            End If
                            If .Columns(2).Caption.ToString.ToLower <> "xbrl taxonomy linkage description".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Description"
                            End If
                            If .Columns(3).Caption.ToString.ToLower <> "coa level four from range code".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "COAFromCode"
                            End If
                            If .Columns(4).Caption.ToString.ToLower <> "coa level four from range description".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "COAFromDesc"
                            End If
                            If .Columns(5).Caption.ToString.ToLower <> "coa level four to range code".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "COAToCode"
                            End If
                            If .Columns(6).Caption.ToString.ToLower <> "coa level four to range description".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "COAToDesc"
                            End If
                            If .Columns(7).Caption.ToString.ToLower <> "xbrl section code".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "XBRLSectionCode"
                            End If
                            If .Columns(8).Caption.ToString.ToLower <> "xbrl section description".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "XBRLSection"
                            End If
                            If .Columns(9).Caption.ToString.ToLower <> "xbrl item code".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "XBRLItemCode"
                            End If
                            If .Columns(10).Caption.ToString.ToLower <> "xbrl item description".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = "XBRLItem"
                            End If
                            If .Columns(11).Caption.ToString.ToLower <> "nature".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = "Nature"
                            End If
                            ' The header must include the "(default is blank)" text exactly, apart
                            ' from case, or the sheet is refused.
                            If .Columns(12).Caption.ToString.ToLower <> "value type (default is blank)".ToLower Then
                                gf_ValidateLinkageCOAExcelColumnName = False
                            Else
                                .Columns(12).ColumnName = "ValueType"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateLinkageCOAExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Does the same for the eight headers of X_ElemExcept. Columns A to C get the same internal
    ''' names as on the main sheet, so both sheets share the Code and Description handling, and
    ''' column D becomes Entity. Columns after the eighth are not examined, as on the main sheet
    ''' after the thirteenth.
    ''' </summary>
    Public Function gf_ValidateExceptionRowExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        gf_ValidateExceptionRowExcelColumnName = True
        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Columns(0).Caption.ToString.ToLower <> "obrerix source".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "ObreRixSource"
                            End If
                            If .Columns(1).Caption.ToString.ToLower <> "xbrl taxonomy linkage code".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Code"
                            End If
                            If .Columns(2).Caption.ToString.ToLower <> "xbrl taxonomy linkage description".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Description"
                            End If
                            ' This header differs from the main sheet's column D, so a main-sheet
                            ' layout loaded as the exception sheet fails here.
                            If .Columns(3).Caption.ToString.ToLower <> "name of group/entity".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "Entity"
                            End If
                            If .Columns(4).Caption.ToString.ToLower <> "exception (element) xbrl section code".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "XBRLSectionCode"
                            End If
                            If .Columns(5).Caption.ToString.ToLower <> "exception (element) xbrl section description".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "XBRLSection"
                            End If
                            If .Columns(6).Caption.ToString.ToLower <> "exception (element) xbrl item code".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "XBRLItemCode"
                            End If
                            If .Columns(7).Caption.ToString.ToLower <> "exception (element) xbrl item description".ToLower Then
                                gf_ValidateExceptionRowExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "XBRLItem"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExceptionRowExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Format pass over X_COALink. Each row is checked in groups: the source, the linkage code and
    ''' description, the COA from range, the COA to range, the section, the item and the nature.
    ''' Inside a group every rule is checked and logged, but a failing group sets bProceed to False
    ''' and later groups of that row are skipped, so a row shows its errors only up to its first bad
    ''' group. Every logged error carries the sheet column letter and iRow + 1, so the first data
    ''' row goes out as row 1.
    ''' </summary>
    Private Function pf_ImportXBRLCOALinkageExcelValidation(ByRef lExcelDataset As DataSet, _
                                                    ByRef tblErrorLog As DataTable, _
                                                    ByRef sOriWorksheetName As String) As Boolean

        Dim bResult As Boolean = True
        Dim iRow As Integer

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The caller has already refused an empty main sheet, so this is a second
                        ' guard; it shows NoData and returns False without logging a row.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            bResult = False
                            Exit Try
                        End If

                        For iRow = 0 To .Rows.Count - 1
                            ' Declared with an initializer inside the loop, so bProceed returns to
                            ' True for each row, while bResult stays False once any row fails.
                            Dim bProceed As Boolean = True
                            Dim sFirstChar As String
                            Dim sCode As String

                            'ObreRix Source - Not Null
                            If clsExtended.IsDBStrNull(.Rows(iRow)("ObreRixSource")).Length = 0 Then
                                ' The message code pairs with the check: 0 for a blank field, 1
                                ' for a length limit with the limit as text, 2 for a leading space
                                ' and 43 for a trailing space, while 16 is used wherever the last
                                ' argument is a ready message text. A blank source skips every
                                ' later group of the row.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "A", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "ObreRix Source")
                                bResult = False
                                bProceed = False
                            End If

                            'Linkage Code - Not Null
                            If bProceed Then
                                ' The blank check sets bProceed, but the length and space rules
                                ' below still run because they sit in the same group; each of them
                                ' looks only at non-blank codes, so a blank code gets a single
                                ' error.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Code")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "B", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "XBRL Taxonomy Linkage Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'Linkage Code - not more than 8
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Code")) <> "" Then
                                    ' Example: ABCDEFGH (8 characters) passes and ABCDEFGHI (9) is
                                    ' logged with eight (8) as the limit text; the space rules
                                    ' below still run for the long code.
                                    If clsExtended.IsDBStrNull(.Rows(iRow)("Code")).Length > 8 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "B", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    1, _
                                                                                                                                    "eight (8)")
                                        bResult = False
                                        bProceed = False
                                    End If

                                    'Linkage Code - No preceding space
                                    If clsExtended.IsDBStrNull(.Rows(iRow)("Code")).Length > 0 Then
                                        ' The first character is taken from the raw cell text. A
                                        ' code that starts with a space gets only this error,
                                        ' because the Else below that looks for inner spaces is
                                        ' skipped.
                                        sFirstChar = .Rows(iRow)("Code").ToString.Substring(0, 1)
                                        If sFirstChar = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                        "B", _
                                                                                                                                        iRow + 1, _
                                                                                                                                        sOriWorksheetName, _
                                                                                                                                        2, _
                                                                                                                                        "XBRL Taxonomy Linkage Code")
                                            bResult = False
                                            bProceed = False
                                        Else
                                            'Linkage Code - No space(s)
                                            sCode = .Rows(iRow)("Code").ToString
                                            ' Any space inside the code is refused, so both A B
                                            ' and AB followed by a trailing space are logged with
                                            ' the CodeWithSpace resource text as the message.
                                            If sCode.Contains(" ") Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                        "B", _
                                                                                                                                        iRow + 1, _
                                                                                                                                        sOriWorksheetName, _
                                                                                                                                        16, _
                                                                                                                                        clsError.resourcesError.GetString("CodeWithSpace"))
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Linkage Desc - Not Null
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Description")).Length = 0 Then
                                    ' The description is checked in the same group as the code, so
                                    ' a row with a bad code and a bad description reports both
                                    ' before the group stops the row.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "XBRL Taxonomy Linkage Description")
                                    bResult = False
                                    bProceed = False
                                End If

                                'Linkage Desc - not more than 255
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Description")) <> "" Then
                                    ' Example: a 256-character description is logged with 255 as
                                    ' the limit text, while 255 characters pass.
                                    If clsExtended.IsDBStrNull(.Rows(iRow)("Description")).Length > 255 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    1, _
                                                                                                                                    "255")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Linkage Desc - No preceding space and trailing space
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Description")).Length > 0 Then
                                    ' Leading and trailing spaces are separate rules, so a
                                    ' description with both gets two errors on column C.
                                    sFirstChar = .Rows(iRow)("Description").ToString.Substring(0, 1)
                                    If sFirstChar = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    2, _
                                                                                                                                    "XBRL Taxonomy Linkage Description")
                                        bResult = False
                                        bProceed = False
                                    End If

                                    ' sFirstChar is reused for the last character here:
                                    ' Substring(Length - 1, 1) on a description ending in a space
                                    ' returns that space and logs the trailing-space error.
                                    sFirstChar = .Rows(iRow)("Description").ToString.Substring(.Rows(iRow)("Description").ToString.Length - 1, 1)
                                    If sFirstChar = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    43, _
                                                                                                                                    "XBRL Taxonomy Linkage Description")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If
                            End If

                            'From Linkage COA Code - Not Null
                            If bProceed Then
                                ' The from-range group runs only when the source, code and
                                ' description all passed. Its code and description are both
                                ' required, each logged on its own column, D or E.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("COAFromCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "D", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "COA Level Four From Range Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'From Linkage COA Desc - Not Null
                                If clsExtended.IsDBStrNull(.Rows(iRow)("COAFromDesc")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "E", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "COA Level Four From Range Description")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If

                            'To Linkage COA Code - Not Null
                            If bProceed Then
                                ' The same pair of rules for the to end of the range, on columns F
                                ' and G; whether the codes exist is checked later against the
                                ' database.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("COAToCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "F", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "COA Level Four To Range Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'To Linkage COA Desc - Not Null
                                If clsExtended.IsDBStrNull(.Rows(iRow)("COAToDesc")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "G", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "COA Level Four To Range Description")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If

                            'XBRL Section Code - Not Null
                            If bProceed Then
                                ' Section code and description, columns H and I, must both be
                                ' present; whether they exist for the chosen set is left to
                                ' gf_ValidatedXBRLSection in the database pass.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLSectionCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "H", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "XBRL Section Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'XBRL Section Desc - Not Null
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLSection")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "I", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "XBRL Section Description")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If

                            'XBRL Item Code - Not Null
                            If bProceed Then
                                ' Item code and description, columns J and K, must both be
                                ' present; their match against the database is checked later by
                                ' gf_ValidatedXBRLItem.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLItemCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "J", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "XBRL Item Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'XBRL Item Desc - Not Null   
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLItem")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "K", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "XBRL Item Description")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If

                            'Nature - must be + or -
                            If bProceed Then
                                ' Nature is optional: a blank cell passes and the database pass
                                ' later stores +. Any other value must be exactly + or -, so a
                                ' cell holding +1 or a word is logged on column L. Value type,
                                ' column M, has no format rule here.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Nature")) <> "" Then
                                    If .Rows(iRow)("Nature") <> "+" And .Rows(iRow)("Nature") <> "-" Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "L", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                19, _
                                                                                                                                "")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception ends the pass for the remaining rows and only sets the result; no error
            ' row is added for it.
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Format pass over X_ElemExcept with the same row and group handling as the main-sheet pass.
    ''' It has no empty-sheet guard, so a sheet without rows simply logs nothing. The linkage code
    ''' and description rules are repeated unchanged, then the entity name (column D), the exception
    ''' section (E and F) and the exception item (G and H) are required; this sheet has no nature or
    ''' value-type columns.
    ''' </summary>
    Public Function pf_ImportExceptionRowExcelValidation(ByRef lExcelDataset As DataSet, _
                                                    ByRef tblErrorLog As DataTable, _
                                                    ByRef sOriWorksheetName As String) As Boolean

        Dim bResult As Boolean = True
        Dim iRow As Integer

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For iRow = 0 To .Rows.Count - 1
                            Dim bProceed As Boolean = True
                            Dim sFirstChar As String
                            Dim sCode As String

                            'ObreRix Source - Not Null
                            If clsExtended.IsDBStrNull(.Rows(iRow)("ObreRixSource")).Length = 0 Then
                                ' Column letters follow the exception sheet layout, so D here is
                                ' the entity name rather than the COA from range.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "A", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "ObreRix Source")
                                bResult = False
                                bProceed = False
                            End If

                            'Linkage Code - Not Null
                            If bProceed Then
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Code")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "B", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "XBRL Taxonomy Linkage Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'Linkage Code - not more than 8
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Code")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(iRow)("Code")).Length > 8 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "B", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    1, _
                                                                                                                                    "eight (8)")
                                        bResult = False
                                        bProceed = False
                                    End If

                                    'Linkage Code - No preceding space
                                    If clsExtended.IsDBStrNull(.Rows(iRow)("Code")).Length > 0 Then
                                        sFirstChar = .Rows(iRow)("Code").ToString.Substring(0, 1)
                                        If sFirstChar = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                        "B", _
                                                                                                                                        iRow + 1, _
                                                                                                                                        sOriWorksheetName, _
                                                                                                                                        2, _
                                                                                                                                        "XBRL Taxonomy Linkage Code")
                                            bResult = False
                                            bProceed = False
                                        Else
                                            'Linkage Code - No space(s)
                                            sCode = .Rows(iRow)("Code").ToString
                                            If sCode.Contains(" ") Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                        "B", _
                                                                                                                                        iRow + 1, _
                                                                                                                                        sOriWorksheetName, _
                                                                                                                                        16, _
                                                                                                                                        clsError.resourcesError.GetString("CodeWithSpace"))
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Linkage Desc - Not Null
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Description")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "XBRL Taxonomy Linkage Description")
                                    bResult = False
                                    bProceed = False
                                End If

                                'Linkage Desc - not more than 255
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Description")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(iRow)("Description")).Length > 255 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    1, _
                                                                                                                                    "255")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Linkage Desc - No preceding space and trailing space
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Description")).Length > 0 Then
                                    sFirstChar = .Rows(iRow)("Description").ToString.Substring(0, 1)
                                    If sFirstChar = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    2, _
                                                                                                                                    "XBRL Taxonomy Linkage Description")
                                        bResult = False
                                        bProceed = False
                                    End If

                                    sFirstChar = .Rows(iRow)("Description").ToString.Substring(.Rows(iRow)("Description").ToString.Length - 1, 1)
                                    If sFirstChar = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    43, _
                                                                                                                                    "XBRL Taxonomy Linkage Description")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If
                            End If

                            'Entity - Not Null
                            If bProceed Then
                                ' Only presence is checked; gf_ValidateGroupEntity later matches
                                ' the name against the stored group and entity descriptions.
                                If clsExtended.IsDBStrNull(.Rows(iRow)("Entity")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "D", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                0, _
                                                                                                                                "Name of Group/Entity")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If

                            'XBRL Section Code - Not Null
                            If bProceed Then
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLSectionCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "E", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "Exception (Element) XBRL Section Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'XBRL Section Desc - Not Null
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLSection")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "F", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "Exception (Element) XBRL Section Description")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If

                            'XBRL Item Code - Not Null
                            If bProceed Then
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLItemCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "G", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "Exception (Element) XBRL Item Code")
                                    bResult = False
                                    bProceed = False
                                End If

                                'XBRL Item Desc - Not Null   
                                If clsExtended.IsDBStrNull(.Rows(iRow)("XBRLItem")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                            "H", _
                                                                                                                            iRow + 1, _
                                                                                                                            sOriWorksheetName, _
                                                                                                                            0, _
                                                                                                                            "Exception (Element) XBRL Item Description")
                                    bResult = False
                                    bProceed = False
                                End If
                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' As in the main-sheet pass, an exception stops the remaining rows and only sets the
            ' result.
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Database pass over X_COALink. Each row's texts are resolved to keys: the source to a
    ''' parameter ID, the linkage to a stored key or none, both COA codes to COA keys, the section
    ''' to a section key and the item to an item key, with duplicates checked against the database
    ''' and against rows accepted earlier in this run. Accepted rows add one linkage row per code
    ''' and description to dtblXBRLLinkageMain and one range row to dtblXBRLLinkageCOA. Rows are
    ''' added as the loop goes, so the in-file checks only compare a row with earlier accepted rows.
    ''' </summary>
    Private Function gf_ValidatedImportXBRLCOALinkageExcel(ByRef sFin_XBRL_Set_Code As String, _
                                             ByRef lExcelDataset As DataSet, _
                                             ByRef tblErrorLog As DataTable, _
                                             ByRef dtblXBRLLinkageMain As DataTable, _
                                             ByRef dtblXBRLLinkageCOA As DataTable, _
                                             ByRef sOriWorksheetName As String) As Boolean

        Dim bResult As Boolean = True
        Dim bProceed As Boolean
        Dim iRow As Integer
        Dim sObreRixSource As String
        Dim sFin_XBRL_LinkageCode As String
        Dim sFin_XBRL_COA_Code_From As String
        Dim sFin_XBRL_COA_Code_To As String
        Dim sFin_XBRL_Item_Code As String
        Dim sFin_XBRL_Val_Category_Code As String
        Dim sNature As String
        Dim sValueType As String
        Dim lRows() As DataRow
        Dim sRowCOACode As String
        Dim sRowCOADesc As String
        Dim lRow As DataRow
        Dim sAmountType As String = ""
        Dim sReturnMsg As String

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                ' Every output variable is reset per row so a value found for one
                                ' row never carries into the next; an empty sFin_XBRL_LinkageCode
                                ' is what marks a new linkage.
                                bProceed = True

                                'Initialize
                                sObreRixSource = ""
                                sFin_XBRL_LinkageCode = ""
                                sFin_XBRL_COA_Code_From = ""
                                sFin_XBRL_COA_Code_To = ""
                                sFin_XBRL_Val_Category_Code = ""
                                sFin_XBRL_Item_Code = ""
                                sNature = ""
                                sValueType = ""
                                sAmountType = ""

                                'Check ObreRix Source exists in the System
                                If Not gf_ValidatedObreRixSource("1,2", _
                                                                                   0, _
                                                                                   Trim(.Rows(iRow)("ObreRixSource")), _
                                                                                   sObreRixSource) Then
                                    ' The source text is matched against the descriptions of
                                    ' XBRLType parameters 1 and 2 and, when found, sObreRixSource
                                    ' receives its ParameterID. On a miss the same function is
                                    ' called with type 1 only to build the list of allowed
                                    ' descriptions; that call always returns False, so the error
                                    ' is always logged with the list as its text.
                                    sReturnMsg = ""

                                    If Not gf_ValidatedObreRixSource("1,2", _
                                                                                       1, _
                                                                                       Trim(.Rows(iRow)("ObreRixSource")), _
                                                                                       sReturnMsg) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "A", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    16, _
                                                                                                                                    sReturnMsg)
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Check XBRL Linkage exists in the System
                                If bProceed Then
                                    ' The return value is not used; only whether
                                    ' sFin_XBRL_LinkageCode was filled matters. A filled key means
                                    ' this exact code and description pair is already stored for
                                    ' the group and source list, the row will update that linkage,
                                    ' and the conflict checks guarded by an empty key are skipped.
                                    gf_ValidatedXBRLLInkage(Trim(.Rows(iRow)("Code")), _
                                                                           Trim(.Rows(iRow)("Description")), _
                                                                           "1,2", _
                                                                           sFin_XBRL_LinkageCode)
                                    'XBRL Linkage duplicate check
                                    If sFin_XBRL_LinkageCode = "" Then

                                        ' For a new linkage, a stored record with the same code
                                        ' but another description is a conflict, logged on column
                                        ' B. Example: the database holds L001 with Cash and the
                                        ' sheet has L001 with Bank; the exact-pair lookup above
                                        ' finds nothing and this check fires.
                                        If gf_ValidatedXBRLLInkageDuplicated(Trim(.Rows(iRow)("Code")), _
                                                                       Trim(.Rows(iRow)("Description")), _
                                                                       "1,2") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "B", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                12, _
                                                                                                                                "XBRL Taxonomy Linkage")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'XBRL Linkage duplicate check
                                If bProceed Then
                                    ' The mirror case, logged on column C: the same description
                                    ' already stored under a different code.
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If gf_ValidatedXBRLLinkageDescDuplicated(Trim(.Rows(iRow)("Code")), _
                                                                       Trim(.Rows(iRow)("Description")), _
                                                                       "1,2") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                12, _
                                                                                                                                "XBRL Taxonomy Linkage")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'XBRL Linkage duplicate check
                                If bProceed Then
                                    ' The same two conflicts are then checked against rows
                                    ' accepted earlier in this run with DataTable.Select filters,
                                    ' again only for new linkages. Apostrophes are doubled so a
                                    ' value such as Owner's Equity stays inside the quoted filter
                                    ' literal as Owner''s Equity.
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                            sRowCOACode = Trim(.Rows(iRow)("Code"))
                                            sRowCOACode = sRowCOACode.Replace("'", "''")
                                            sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                            sRowCOADesc = sRowCOADesc.Replace("'", "''")
                                            ' Example: the filter Code = 'L001' AND Description <>
                                            ' 'Cash' finds an earlier accepted row that used L001
                                            ' for another description, and this row is logged with
                                            ' message code 14 on column B.
                                            lRows = dtblXBRLLinkageMain.Select("Code = '" & sRowCOACode & "' AND Description <> '" & sRowCOADesc & "'")

                                            If lRows.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "B", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    14, _
                                                                                                                                    "XBRL Taxonomy Linkage")
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    End If
                                End If

                                'XBRL LinkageDesc duplicate check
                                If bProceed Then
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                            sRowCOACode = Trim(.Rows(iRow)("Code"))
                                            sRowCOACode = sRowCOACode.Replace("'", "''")
                                            sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                            sRowCOADesc = sRowCOADesc.Replace("'", "''")
                                            ' Same description under a different code earlier in
                                            ' the sheet, logged with message code 15 on column C.
                                            lRows = dtblXBRLLinkageMain.Select("Code <> '" & sRowCOACode & "' AND Description = '" & sRowCOADesc & "'")

                                            If lRows.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    15, _
                                                                                                                                    "XBRL Taxonomy Linkage")
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    End If
                                End If

                                'In XBRL Linkage file, check there is redundant for Code and Description
                                If bProceed Then
                                    ' Unlike the two checks above, this runs for stored linkages
                                    ' too: a row whose code and description equal an earlier
                                    ' accepted row is logged with message code 5.
                                    If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                        sRowCOACode = Trim(.Rows(iRow)("Code"))
                                        sRowCOACode = sRowCOACode.Replace("'", "''")
                                        sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                        sRowCOADesc = sRowCOADesc.Replace("'", "''")

                                        lRows = dtblXBRLLinkageMain.Select("Code = '" & sRowCOACode & "' AND Description = '" & sRowCOADesc & "'")

                                        If lRows.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                5, _
                                                                                                                                "XBRL Taxonomy Linkage")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'Check if COA record is exists in the System
                                If bProceed Then
                                    ' The COA code and its description must match a ListCOA row of
                                    ' the group on the side chosen by the source: source 1
                                    ' searches level-one codes below 60 and any other source
                                    ' searches 60 and above. On success the COA key goes into
                                    ' sFin_XBRL_COA_Code_From for the range row.
                                    If Not gf_ValidateCOA(sObreRixSource, _
                                                                Trim(.Rows(iRow)("COAFromCode")), _
                                                                Trim(.Rows(iRow)("COAFromDesc")), _
                                                                 sFin_XBRL_COA_Code_From) Then
                                        ' The message code differs by source, 20 for source 1 and
                                        ' 21 otherwise, with the range name as the text.
                                        If sObreRixSource = "1" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "D", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                20, _
                                                                                                                                "COA Level Four From Range")
                                        Else
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "D", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                21, _
                                                                                                                                "COA Level Four From Range")
                                        End If
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Check if COA record is exists in the System
                                If bProceed Then
                                    ' The same lookup for the to end of the range; both keys end
                                    ' up in the COA row added at the end of the loop.
                                    If Not gf_ValidateCOA(sObreRixSource, _
                                                                Trim(.Rows(iRow)("COAToCode")), _
                                                                Trim(.Rows(iRow)("COAToDesc")), _
                                                                sFin_XBRL_COA_Code_To) Then
                                        If sObreRixSource = "1" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "F", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                20, _
                                                                                                                                "COA Level Four To Range")
                                        Else
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "F", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                21, _
                                                                                                                                "COA Level Four To Range")
                                        End If
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'COAFromCode cannot more than COAToCode
                                If bProceed Then
                                    ' The sheet codes, not the looked-up keys, are compared, and
                                    ' as text rather than numbers. Example: From 4100 and To 4000
                                    ' is logged as ErrRange, while codes of equal length compare
                                    ' in numeric order.
                                    If Trim(.Rows(iRow)("COAFromCode")) > Trim(.Rows(iRow)("COAToCode")) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                           "D", _
                                                                                                                           iRow + 1, _
                                                                                                                           sOriWorksheetName, _
                                                                                                                           6, _
                                                                                                                           "ErrRange")
                                        bResult = False
                                        bProceed = False

                                    End If
                                End If

                                'Check if XBRL Section is exists in the System
                                If bProceed Then
                                    ' Finds the section for this code, description, source and the
                                    ' chosen XBRL set; its key is returned in
                                    ' sFin_XBRL_Val_Category_Code, which is then passed as the
                                    ' section key to the item lookup, so the item must belong to
                                    ' that section.
                                    If Not gf_ValidatedXBRLSection(Trim(.Rows(iRow)("XBRLSectionCode")), _
                                                                             Trim(.Rows(iRow)("XBRLSection")), _
                                                                             sObreRixSource, _
                                                                             sFin_XBRL_Set_Code, _
                                                                             sFin_XBRL_Val_Category_Code) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                               "H", _
                                                                                                                               iRow + 1, _
                                                                                                                               sOriWorksheetName, _
                                                                                                                               22, _
                                                                                                                               "XBRL Section")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'check if XBRL Item is exists in the System
                                If bProceed Then
                                    ' The item must match its code and description within the
                                    ' chosen set and the section just found; its key becomes the
                                    ' linkage's Fin_XBRL_Item_Code and is used below to read the
                                    ' item's amount type.
                                    If Not gf_ValidatedXBRLItem(Trim(.Rows(iRow)("XBRLItemCode")), _
                                                                       Trim(.Rows(iRow)("XBRLItem")), _
                                                                       sFin_XBRL_Set_Code, _
                                                                       sFin_XBRL_Val_Category_Code, _
                                                                       sFin_XBRL_Item_Code) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "J", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                24, _
                                                                                                                                "XBRL Item")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Check Nature value
                                If Not Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Nature"))) = "" Then
                                    ' Runs even after an earlier check failed, since it only sets
                                    ' a local value; a blank nature is stored as +.
                                    sNature = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Nature")))
                                Else
                                    sNature = "+"
                                End If

                                'Checking on Value Type definition
                                If bProceed Then
                                    ' A blank value type is stored as 0 and is not checked against
                                    ' the item's amount type. A filled one must match the
                                    ' description of an XBRLValueType parameter, whose ParameterID
                                    ' becomes sValueType; on a miss the type 1 call only builds
                                    ' the allowed list for the message and always returns False.
                                    If Not Trim(clsExtended.IsDBStrNull(.Rows(iRow)("ValueType"))) = "" Then
                                        If Not gf_ValidatedValueType(0, Trim(.Rows(iRow)("ValueType")), sValueType) Then
                                            Dim strValueType As String = ""

                                            If Not gf_ValidatedValueType(1, Trim(.Rows(iRow)("ValueType")), strValueType) Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                        "M", _
                                                                                                                                        iRow + 1, _
                                                                                                                                        sOriWorksheetName, _
                                                                                                                                        16, _
                                                                                                                                        strValueType)
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If

                                        ' Reached only when the value type resolved. If the item's
                                        ' amount type, read with ISNULL(AmountType,0), is anything
                                        ' but 0, the value type ID must be 1. Example: amount type
                                        ' 2 with value type ID 3 is logged on column M, while
                                        ' amount type 0 accepts any value type. If no item row is
                                        ' found, sAmountType stays empty, which also counts as not
                                        ' 0.
                                        If bProceed Then
                                            Call gf_RetrieveXBRLItemAmtType(sFin_XBRL_Item_Code, sAmountType)
                                            sReturnMsg = ""

                                            If Not gf_ValidatedValueTypeWithAmtType(sAmountType, sValueType, sReturnMsg) Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                        "M", _
                                                                                                                                        iRow + 1, _
                                                                                                                                        sOriWorksheetName, _
                                                                                                                                        16, _
                                                                                                                                        sReturnMsg)
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    Else
                                        ' The 0 stored for a blank cell is the ID the export maps
                                        ' back to an empty cell, so a file can be exported and
                                        ' imported again without changing this value.
                                        sValueType = "0"
                                    End If
                                End If

                                'Add record to XBRLLinkageMain datatable
                                If bProceed Then
                                    ' check exist in datatable first to avoid insert duplicated record
                                    sRowCOACode = Trim(.Rows(iRow)("Code"))
                                    sRowCOACode = sRowCOACode.Replace("'", "''")
                                    sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                    sRowCOADesc = sRowCOADesc.Replace("'", "''")

                                    ' Main rows are keyed by code and description: a linkage row
                                    ' is created only when the pair is not yet in the table, while
                                    ' every accepted sheet row adds its own COA range row below,
                                    ' joined to the main row through Code at save time.
                                    lRows = dtblXBRLLinkageMain.Select("Code = '" & sRowCOACode & "' AND Description = '" & sRowCOADesc & "'")

                                    If lRows.Length = 0 Then
                                        lRow = dtblXBRLLinkageMain.NewRow
                                        lRow("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                                        lRow("Code") = Trim(.Rows(iRow)("Code"))
                                        lRow("Description") = Trim(.Rows(iRow)("Description"))
                                        lRow("ObreRixSource") = sObreRixSource
                                        lRow("Fin_XBRL_Item_Code") = sFin_XBRL_Item_Code
                                        lRow("Nature") = sNature
                                        lRow("ValueType") = sValueType
                                        dtblXBRLLinkageMain.Rows.Add(lRow)
                                    End If
                                    'Save COA record into datatable
                                    lRow = dtblXBRLLinkageCOA.NewRow
                                    lRow("Fin_XBRL_LinkageCode") = sObreRixSource
                                    lRow("Code") = Trim(.Rows(iRow)("Code"))
                                    ' The range row keeps the two COA keys from gf_ValidateCOA;
                                    ' the linkage key used at save time comes from the main row,
                                    ' matched by Code.
                                    lRow("Fin_From_COA_Code") = sFin_XBRL_COA_Code_From
                                    lRow("Fin_To_COA_Code") = sFin_XBRL_COA_Code_To
                                    dtblXBRLLinkageCOA.Rows.Add(lRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Exceptions, including those rethrown by gf_ValidatedXBRLLInkage and the other
            ' helpers that rethrow, end the pass and go to gf_ErrorHandler without adding an error
            ' row, so the caller sees only a False result.
            gclsError.gf_ErrorHandler(ex, False)
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Database pass over X_ElemExcept, run after the main pass. It resolves the source, linkage,
    ''' group or entity, section and item as the main pass does, takes the source list as
    ''' sParameterID instead of a fixed "1,2", and requires each row's code and description to be
    ''' among the main rows accepted in this run. Accepted rows go to dtblXBRLLinkageExceptionRow
    ''' with the entity key, the Yes or No group flag and the exception item key; no main or COA row
    ''' is added here.
    ''' </summary>
    Public Function gf_ValidatedImportXBRLExceptionRowExcel(ByRef sFin_XBRL_Set_Code As String, _
                                                   ByVal sParameterID As String, _
                                                  ByRef lExcelDataset As DataSet, _
                                                  ByRef tblErrorLog As DataTable, _
                                                  ByRef dtblXBRLLinkageMain As DataTable, _
                                                  ByRef dtblXBRLLinkageExceptionRow As DataTable, _
                                                  ByRef sMainWorksheetName As String, _
                                                  ByRef sOriWorksheetName As String) As Boolean

        Dim bResult As Boolean = True
        Dim bProceed As Boolean
        Dim iRow As Integer
        Dim sObreRixSource As String
        Dim sFin_XBRL_LinkageCode As String
        Dim sFin_XBRL_Item_Code As String
        Dim sFin_XBRL_Val_Category_Code As String
        Dim lRows() As DataRow
        Dim sEntityCode As String
        Dim sIsGroup As String
        Dim sRowCOACode As String
        Dim sRowCOADesc As String
        Dim lRow As DataRow

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                ' Outputs are reset per row as in the main pass, so a failed row
                                ' never reuses an entity or item key found for an earlier row.
                                bProceed = True

                                'Initialize
                                sObreRixSource = ""
                                sFin_XBRL_LinkageCode = ""
                                sEntityCode = ""
                                sIsGroup = ""
                                sFin_XBRL_Val_Category_Code = ""
                                sFin_XBRL_Item_Code = ""

                                'Check ObreRix Source exists in the System
                                If Not gf_ValidatedObreRixSource(sParameterID, _
                                                                                     0, _
                                                                                     Trim(.Rows(iRow)("ObreRixSource")), _
                                                                                     sObreRixSource) Then
                                    ' As in the main pass, the second call only builds the list of
                                    ' allowed sources and always returns False, so a miss is
                                    ' always logged on column A.
                                    Dim strMsg As String = ""

                                    If Not gf_ValidatedObreRixSource(sParameterID, _
                                                                                      1, _
                                                                                      Trim(.Rows(iRow)("ObreRixSource")), _
                                                                                      strMsg) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "A", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    16, _
                                                                                                                                    strMsg)
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Check XBRL Linkage exists in the System
                                If bProceed Then
                                    ' A filled key means a stored linkage, and the database and
                                    ' in-file conflict checks guarded by an empty key are skipped
                                    ' for it.
                                    gf_ValidatedXBRLLInkage(Trim(.Rows(iRow)("Code")), _
                                                               Trim(.Rows(iRow)("Description")), _
                                                               sParameterID, _
                                                               sFin_XBRL_LinkageCode)
                                    'XBRL Linkage duplicate check
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If gf_ValidatedXBRLLInkageDuplicated(Trim(.Rows(iRow)("Code")), _
                                                                       Trim(.Rows(iRow)("Description")), _
                                                                       sParameterID) Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "B", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                12, _
                                                                                                                                "XBRL Taxonomy Linkage")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'XBRL Linkage duplicate check
                                If bProceed Then
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If gf_ValidatedXBRLLinkageDescDuplicated(Trim(.Rows(iRow)("Code")), _
                                                                       Trim(.Rows(iRow)("Description")), _
                                                                       sParameterID) Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                12, _
                                                                                                                                "XBRL Taxonomy Linkage")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'XBRL Linkage duplicate check
                                If bProceed Then
                                    ' These in-file conflicts compare with earlier accepted
                                    ' exception rows, not with the main rows, so the same code
                                    ' with two descriptions is caught within this sheet too.
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If dtblXBRLLinkageExceptionRow.Rows.Count > 0 Then
                                            sRowCOACode = Trim(.Rows(iRow)("Code"))
                                            sRowCOACode = sRowCOACode.Replace("'", "''")
                                            sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                            sRowCOADesc = sRowCOADesc.Replace("'", "''")
                                            ' Example: Code = 'L001' AND Description <> 'Cash'
                                            ' finds an earlier exception row that used L001 with
                                            ' another description; logged with message code 14 on
                                            ' column B.
                                            lRows = dtblXBRLLinkageExceptionRow.Select("Code = '" & sRowCOACode & "' AND Description <> '" & sRowCOADesc & "'")

                                            If lRows.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "B", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    14, _
                                                                                                                                    "XBRL Taxonomy Linkage")
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    End If
                                End If

                                'XBRL Linkage duplicate check
                                If bProceed Then
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If dtblXBRLLinkageExceptionRow.Rows.Count > 0 Then
                                            sRowCOACode = Trim(.Rows(iRow)("Code"))
                                            sRowCOACode = sRowCOACode.Replace("'", "''")
                                            sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                            sRowCOADesc = sRowCOADesc.Replace("'", "''")

                                            ' The mirror case within the exception sheet, the same
                                            ' description under another code, logged with message
                                            ' code 15 on column C.
                                            lRows = dtblXBRLLinkageExceptionRow.Select("Code <> '" & sRowCOACode & "' AND Description = '" & sRowCOADesc & "'")

                                            If lRows.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                    "C", _
                                                                                                                                    iRow + 1, _
                                                                                                                                    sOriWorksheetName, _
                                                                                                                                    15, _
                                                                                                                                    "XBRL Taxonomy Linkage")
                                                bResult = False
                                                bProceed = False
                                            End If
                                        End If
                                    End If
                                End If

                                'COALinkage must existed on LinkageData file
                                If bProceed Then
                                    ' Each exception row must name a code and description pair
                                    ' accepted from the main sheet. Example: a row for L001 with
                                    ' Cash is refused when no accepted main row has that pair, and
                                    ' the message names the main sheet. When no main row was
                                    ' accepted at all the check is skipped; the main pass has then
                                    ' already failed.
                                    If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                        sRowCOACode = Trim(.Rows(iRow)("Code"))
                                        sRowCOACode = sRowCOACode.Replace("'", "''")
                                        sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                        sRowCOADesc = sRowCOADesc.Replace("'", "''")
                                        lRows = dtblXBRLLinkageMain.Select("Code = '" & sRowCOACode & "' AND Description = '" & sRowCOADesc & "'")
                                        If lRows.Length = 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                16, _
                                                                                                                                "Either this XBRL Linkage code or description doesn’t exists on """ & sMainWorksheetName & """ worksheet. Please verify before continue")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'Check if GroupEntity is exists in the System
                                If bProceed Then
                                    ' Matches the entity name against the group's M_Entity_Details
                                    ' descriptions, flagged Yes, and M_Entity_Main descriptions,
                                    ' flagged No; the first match supplies sEntityCode and
                                    ' sIsGroup for the duplicate check and the saved row.
                                    If Not gf_ValidateGroupEntity(Trim(.Rows(iRow)("Entity")), _
                                                                             sEntityCode, _
                                                                             sIsGroup) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                               "D", _
                                                                                                                               iRow + 1, _
                                                                                                                               sOriWorksheetName, _
                                                                                                                               23, _
                                                                                                                               "")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'In XBRL Linkage file, check there is redundant status record
                                If bProceed Then
                                    ' A second row for the same linkage and the same group or
                                    ' entity is refused; the same linkage with another entity, or
                                    ' with the same name found under the other flag, is accepted.
                                    If dtblXBRLLinkageExceptionRow.Rows.Count > 0 Then
                                        'check record in exceptionRowDatatable 
                                        sRowCOACode = Trim(.Rows(iRow)("Code"))
                                        sRowCOACode = sRowCOACode.Replace("'", "''")
                                        sRowCOADesc = Trim(.Rows(iRow)("Description"))
                                        sRowCOADesc = sRowCOADesc.Replace("'", "''")
                                        ' sEntityCode and sIsGroup are the values just returned by
                                        ' the lookup, so this filter compares keys and flags, not
                                        ' the names typed on the sheet.
                                        lRows = dtblXBRLLinkageExceptionRow.Select("Code = '" & sRowCOACode & "' AND Description = '" & sRowCOADesc & "' AND EntityCode = '" & sEntityCode & "' AND IsGroup = '" & sIsGroup & "'")
                                        If lRows.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "C", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                16, _
                                                                                                                                "System detected that this XBRL Linkage record and Group/Entity Name records already exists. Please verify before continue")
                                            bResult = False
                                            bProceed = False
                                        End If
                                    End If
                                End If

                                'Check if XBRL Section is exists in the System
                                If bProceed Then
                                    ' The section and item found here describe the exception
                                    ' element; the item key saved with the row is this one, not
                                    ' the item of the main linkage row.
                                    If Not gf_ValidatedXBRLSection(Trim(.Rows(iRow)("XBRLSectionCode")), _
                                                                             Trim(.Rows(iRow)("XBRLSection")), _
                                                                             sObreRixSource, _
                                                                             sFin_XBRL_Set_Code, _
                                                                             sFin_XBRL_Val_Category_Code) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                               "E", _
                                                                                                                               iRow + 1, _
                                                                                                                               sOriWorksheetName, _
                                                                                                                               22, _
                                                                                                                               "Exception (Element) XBRL Section")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'check if XBRL Item is exists in the System
                                If bProceed Then
                                    If Not gf_ValidatedXBRLItem(Trim(.Rows(iRow)("XBRLItemCode")), _
                                                                       Trim(.Rows(iRow)("XBRLItem")), _
                                                                       sFin_XBRL_Set_Code, _
                                                                       sFin_XBRL_Val_Category_Code, _
                                                                       sFin_XBRL_Item_Code) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                                                "G", _
                                                                                                                                iRow + 1, _
                                                                                                                                sOriWorksheetName, _
                                                                                                                                24, _
                                                                                                                                "Exception (Element) XBRL Item")
                                        bResult = False
                                        bProceed = False
                                    End If
                                End If

                                'Add record to XBRLLinkageExcetionRow datatable
                                If bProceed Then
                                    ' Fin_XBRL_LinkageCode stays empty for a new linkage;
                                    ' gf_SaveXBRLLinkageRecord fills it once the main row is
                                    ' inserted and its key is known.
                                    lRow = dtblXBRLLinkageExceptionRow.NewRow
                                    lRow("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                                    lRow("Code") = Trim(.Rows(iRow)("Code"))
                                    lRow("Description") = Trim(.Rows(iRow)("Description"))
                                    lRow("EntityCode") = sEntityCode
                                    lRow("IsGroup") = sIsGroup
                                    lRow("Fin_XBRL_Item_Code") = sFin_XBRL_Item_Code
                                    dtblXBRLLinkageExceptionRow.Rows.Add(lRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Same handling as the main pass: exceptions go to gf_ErrorHandler and only the False
            ' result reaches the caller.
            gclsError.gf_ErrorHandler(ex, False)
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Looks up XBRLType system parameters limited to the IDs in sParameterID, which is placed as
    ''' is into an IN list and so must be a comma-separated list such as 1,2. With iType 0 it
    ''' matches sDesc exactly and returns True with the ParameterID in sReturnMsg. With any other
    ''' iType it ignores sDesc, returns False and puts a sentence listing every allowed description
    ''' in sReturnMsg. Exceptions give False.
    ''' </summary>
    Public Function gf_ValidatedObreRixSource(ByRef sParameterID As String, _
                                                      ByRef iType As Integer, _
                                                      ByRef sDesc As String, _
                                                      ByRef sReturnMsg As String _
                                                     ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim iIndex As Integer
        Dim strDesc As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            'Purpose for iType = 0:Indicate want to retrieve the parameterID
            '                         1:Just indicate for the purpose of the error message displaying
            strSql = "SELECT ParameterID, Description " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'XBRLType' " & _
                     "AND ParameterID IN (" & sParameterID & ") "

            ' Only the type 0 query filters by description; doubling apostrophes keeps the value
            ' inside the SQL literal.
            If iType = 0 Then
                strDesc = sDesc
                strDesc = strDesc.Replace("'", "''")
                strSql = strSql & " AND Description = '" & strDesc & "'"
            Else
                ' The type 1 query lists every allowed parameter in ID order, so the message shows
                ' the choices in that order.
                strSql = strSql & "ORDER BY ParameterID"
            End If

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                bResult = True
                                sReturnMsg = CType(.Rows(0)("ParameterID"), String)
                            Else
                                ' Example with descriptions P and Q: each pass appends ''P''
                                ' followed by or, then the last pass removes the final three
                                ' characters, the word or and its following space, and adds on
                                ' this field, giving You are just allowed to define ''P'' or ''Q''
                                ' on this field. With no rows the message stays as passed in.
                                sReturnMsg = "You are just allowed to define "

                                For iIndex = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(iIndex)("Description") & "''" & " or "

                                    If iIndex = .Rows.Count - 1 Then
                                        ' Removing three of the four characters of the trailing
                                        ' separator leaves its leading space, which separates the
                                        ' last description from on this field.
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg = sReturnMsg & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Returns the key of the stored linkage whose group, source list, code and description all
    ''' match exactly. sFin_XBRL_LinkageCode is left untouched when nothing matches, so callers
    ''' clear it first. Exceptions are rethrown to the calling pass.
    ''' </summary>
    Public Function gf_ValidatedXBRLLInkage(ByRef sCode As String, _
                                                      ByRef sDesc As String, _
                                                      ByRef sParameterID As String, _
                                                      ByRef sFin_XBRL_LinkageCode As String _
                                                     ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strDesc As String
        Dim strCode As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")
            ' ObreRixSource IN the list means a linkage stored under either listed source matches;
            ' the first row's key is taken.
            strSql = "SELECT Fin_XBRL_LinkageCode " & _
                     "FROM M_XBRL_Linkage_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                     "AND ObreRixSource IN (" & sParameterID & ") AND " & _
                     "      Code = '" & strCode & "' " & _
                     "AND Description = '" & strDesc & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_XBRL_LinkageCode = CType(.Rows(0)("Fin_XBRL_LinkageCode"), String)
                            bResult = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' True when the group already stores this code, within the given sources, under a different
    ''' description; only whether any row comes back is used, so SELECT * is enough. Exceptions are
    ''' rethrown.
    ''' </summary>
    Public Function gf_ValidatedXBRLLInkageDuplicated(ByRef sCode As String, _
                                       ByRef sDesc As String, _
                                       ByRef sParameterID As String _
                                        ) As Boolean

        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strDesc As String
        Dim strCode As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' The equality on Code and inequality on Description make this the code-clash test;
            ' the description-clash test below swaps them.
            strSql = "SELECT * " & _
                     "FROM M_XBRL_Linkage_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                     "AND ObreRixSource IN (" & sParameterID & ") AND " & _
                     "      Code = '" & strCode & "' " & _
                     "AND Description <> '" & strDesc & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bResult = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' True when the group already stores this description, within the given sources, under a
    ''' different code. Exceptions are rethrown to the calling pass.
    ''' </summary>
    Public Function gf_ValidatedXBRLLinkageDescDuplicated(ByRef sCode As String, _
                                           ByRef sDesc As String, _
                                           ByRef sParameterID As String _
                                        ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strDesc As String
        Dim strCode As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")
            ' Only the presence of a row is tested, as in gf_ValidatedXBRLLInkageDuplicated.
            strSql = "SELECT * " & _
                     "FROM M_XBRL_Linkage_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                     "AND ObreRixSource IN (" & sParameterID & ") AND " & _
                     "      Code <> '" & strCode & "' " & _
                     "AND Description = '" & strDesc & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bResult = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Resolves a COA code and its level-four description to Fin_COA_Code. sParameterID here is a
    ''' single source ID, not a list: 1 selects COA_LevelOne_Code below 60 and anything else 60 and
    ''' above, the same split the export uses for its two COA lists. Exceptions go to
    ''' gf_ErrorHandler and give False.
    ''' </summary>
    Private Function gf_ValidateCOA(ByRef sParameterID As String, _
                                                   ByRef sCode As String, _
                                                       ByRef sDesc As String, _
                                                       ByRef sFin_COA_Code As String _
                                                      ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strLevel As String
        Dim strDesc As String
        Dim strCode As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            ' Example: with source 1, a COA whose level-one code is 45 can be found; the same COA
            ' under source 2 is not found, and the row is logged with message code 21.
            If sParameterID = "1" Then
                strLevel = "COA_LevelOne_Code < 60"
            Else
                strLevel = "COA_LevelOne_Code >= 60"
            End If

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")
            ' Both the code and the Level4 description must match, so a correct code with a
            ' changed description is refused.
            strSql = "SELECT Fin_COA_Code " & _
                     "FROM ListCOA WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.intGroupId & "' AND " & strLevel & " AND " & _
                     "COA_Code = '" & strCode & "' AND " & _
                     "      Level4 = '" & strDesc & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_COA_Code = CType(.Rows(0)("Fin_COA_Code"), String)
                            bResult = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Resolves a section by code and description for the group, the source and the XBRL set,
    ''' returning its key in sFin_XBRL_Section_Code. The inner join with M_XBRL_SectionDetail means
    ''' a section with no detail rows is not found. Exceptions give False.
    ''' </summary>
    Public Function gf_ValidatedXBRLSection(ByRef sCode As String, _
                                                      ByRef sDesc As String, _
                                                      ByRef ObreRixSource As String, _
                                                      ByRef sFin_XBRL_Set_Code As String, _
                                                      ByRef sFin_XBRL_Section_Code As String _
                                                     ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strDesc As String
        Dim strCode As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")
            ' The source here is a single ParameterID compared with =, as resolved by
            ' gf_ValidatedObreRixSource.
            strSql = "SELECT A.Fin_XBRL_Section_Code " & _
                     "FROM M_XBRL_SectionMain A WITH (NOLOCK) INNER JOIN M_XBRL_SectionDetail B WITH (NOLOCK) ON " & _
                     "      A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                     "      ObreRixSource = '" & ObreRixSource & "' AND " & _
                      "      Code = '" & strCode & "' AND " & _
                      "      Description = '" & strDesc & "' AND  " & _
                     "      Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_XBRL_Section_Code = CType(.Rows(0)("Fin_XBRL_Section_Code"), String)
                            bResult = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Resolves an item within the chosen set and the given section; the joins through
    ''' M_XBRL_SectionMain to M_XBRL_Set tie the item to the set, so an item with the same code in
    ''' another set or section is not returned. Exceptions give False.
    ''' </summary>
    Public Function gf_ValidatedXBRLItem(ByRef sCode As String, _
                                                       ByRef sDesc As String, _
                                                       ByRef sFin_XBRL_Set_Code As String, _
                                                       ByRef sFin_XBRL_Section_Code As String, _
                                                       ByRef sFin_XBRL_Item_Code As String _
                                                      ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strDesc As String
        Dim strCode As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")
            ' The first matching row's key is taken, and the caller stores it as the linkage's or
            ' exception's item key.
            strSql = "SELECT Fin_XBRL_Item_Code " & _
                     "FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON " & _
                     "      A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code " & _
                     "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " & _
                     "WHERE A.GroupCode = '" & clsData.GroupId & "' AND " & _
                     "      A.Code = '" & strCode & "' AND " & _
                     "      A.Description = '" & strDesc & "' AND  " & _
                     "      C.Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "' AND " & _
                     "      B.Fin_XBRL_Section_Code = '" & sFin_XBRL_Section_Code & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_XBRL_Item_Code = CType(.Rows(0)("Fin_XBRL_Item_Code"), String)
                            bResult = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' The same two modes as gf_ValidatedObreRixSource for XBRLValueType parameters, without a
    ''' source list: type 0 returns the ParameterID of the exact description and True, any other
    ''' type builds the allowed-values message and returns False.
    ''' </summary>
    Public Function gf_ValidatedValueType(ByRef iType As Integer, _
                                                         ByRef sDesc As String, _
                                                         ByRef sReturnMsg As String _
                                                        ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim iIndex As Integer
        Dim strDesc As String

        Try
            bResult = False
            strSql = ""
            dsData = New DataSet

            'Purpose for iType = 0:Indicate want to retrieve the parameterID
            '                         1:Just indicate for the purpose of the error message displaying
            strSql = "SELECT ParameterID, Description " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'XBRLValueType' "

            ' Example: a value type typed with different spacing from its stored description
            ' fails, since the match is exact; case handling depends on the database collation.
            If iType = 0 Then
                strDesc = sDesc
                strDesc = strDesc.Replace("'", "''")
                strSql = strSql & " AND Description = '" & strDesc & "'"
            Else
                strSql = strSql & "ORDER BY ParameterID"
            End If

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                bResult = True
                                sReturnMsg = CType(.Rows(0)("ParameterID"), String)
                            Else
                                sReturnMsg = "You are just allowed to define "

                                For iIndex = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(iIndex)("Description") & "''" & " or "

                                    If iIndex = .Rows.Count - 1 Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg = sReturnMsg & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Reads the amount type of one item for the group into sAmountType. When no row matches,
    ''' sAmountType keeps its incoming value, which the caller sets to empty for each row.
    ''' Exceptions are rethrown.
    ''' </summary>
    Public Sub gf_RetrieveXBRLItemAmtType(ByRef sFin_XBRL_Item_Code As String, _
                                                          ByRef sAmountType As String _
                                                         )
        Dim dsData As DataSet
        Dim strSql As String

        Try
            strSql = ""
            dsData = New DataSet

            ' ISNULL makes a missing amount type read as 0, which gf_ValidatedValueTypeWithAmtType
            ' accepts with any value type.
            strSql = "SELECT ISNULL(AmountType,0) AS AmountType " & _
                     "FROM M_XBRL_Item WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                     "AND Fin_XBRL_Item_Code = '" & sFin_XBRL_Item_Code & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sAmountType = CType(.Rows(0)("AmountType"), String)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Applies one rule: when the item's amount type is not 0, the value type ID must be 1, and
    ''' every other combination returns True. On a refusal the message names the description of
    ''' value type 1 read from the system parameters; if that parameter is missing, the description
    ''' part is empty. Exceptions give False with no message.
    ''' </summary>
    Public Function gf_ValidatedValueTypeWithAmtType(ByRef sXBRLItemAmountType As String, _
                                                         ByRef sValueType As String, _
                                                         ByRef sReturnMsg As String _
                                                        ) As Boolean
        Dim strSql As String
        Dim dsData As DataSet
        Dim strDefaultValueTypeDesc As String

        Try
            gf_ValidatedValueTypeWithAmtType = True
            strSql = ""
            dsData = New DataSet
            strDefaultValueTypeDesc = ""

            ' Example: amount type 1 with value type 2 fails, amount type 1 with value type 1
            ' passes, and amount type 0 passes with any value type.
            If sXBRLItemAmountType <> "0" Then
                If sValueType <> "1" Then
                    strSql = "SELECT ParameterID, Description " & _
                                  "FROM M_SystemParameter WITH (NOLOCK) " & _
                                  "WHERE ParameterType = 'XBRLValueType' AND ParameterID = '1'"

                    dsData = gf_ExecuteDataset(strSql)

                    With dsData
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strDefaultValueTypeDesc = CType(.Rows(0)("Description"), String)
                                End If
                            End With
                        End If
                    End With

                    ' The query above only supplies the description placed in this sentence; it
                    ' does not affect whether the check fails.
                    sReturnMsg = "You are just allowed to define " & strDefaultValueTypeDesc & " for this XBRL taxonomy element id"
                    gf_ValidatedValueTypeWithAmtType = False
                End If
            End If

        Catch ex As Exception
            gf_ValidatedValueTypeWithAmtType = False
        End Try

    End Function

    ''' <summary>
    ''' Looks up an entity name among the group's M_Entity_Details descriptions, flagged Yes, and
    ''' M_Entity_Main descriptions, flagged No, and returns the first match's Fin_Entity_Main_Code
    ''' and flag. No match gives False and leaves both outputs as passed in. Exceptions go to
    ''' gf_ErrorHandler and give False.
    ''' </summary>
    Public Function gf_ValidateGroupEntity(ByRef sDesc As String, _
                                                        ByRef sFin_Entity_Main_Code As String, _
                                                        ByRef sIsGroup As String _
                                                       ) As Boolean
        Dim bResult As Boolean
        Dim dsData As DataSet
        Dim strSql As String
        Dim strDesc As String

        Try
            bResult = False
            dsData = New DataSet

            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' The leading semicolon ends any earlier statement so the WITH clause is read as a
            ' common table expression; UNION ALL keeps both lists in one result so one exact
            ' filter covers them.
            strSql = ";WITH tblTemp(Fin_Entity_Main_Code, Description, IsGroup) AS  " & _
                                "(          " & _
                                        "SELECT A.Fin_Entity_Main_Code, B.Description, 'Yes' " & _
                                        "FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                                        "      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                        "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                "      UNION ALL " & _
                                "      SELECT Fin_Entity_Main_Code, Description, 'No' " & _
                                "      FROM M_Entity_Main WITH (NOLOCK) " & _
                                "      WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                "  ) " & _
                             "SELECT Fin_Entity_Main_Code, IsGroup " & _
                             "FROM tblTemp " & _
                             "WHERE Description = '" & strDesc & "'"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Entity_Main_Code = CType(.Rows(0)("Fin_Entity_Main_Code"), String)
                            sIsGroup = CType(.Rows(0)("IsGroup"), String)
                            bResult = True
                            ' Exit Try skips straight to the Return with bResult True.
                            Exit Try
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Saves the three working tables inside the caller's transaction. For each main row, a stored
    ''' linkage first goes through gf_DeleteXBRLLinkageDetailRecord, then the main row is updated or
    ''' inserted, which yields the key in sDetailSaveCode. For a new linkage that key is copied into
    ''' working rows that still have an empty key and the same Code, and finally the COA ranges and
    ''' exception rows with that Code are inserted under the key. Any False stops the loop and
    ''' returns False so the caller rolls back.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageRecord(ByRef dtblXBRLLinkageMain As DataTable, _
                                                     ByRef dtblXBRLLinkageCOA As DataTable, _
                                                     ByRef dtblXBRLLinkageExceptionRow As DataTable, _
                                                     ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim iRow As Integer
        Dim lRows() As DataRow
        Dim sFin_XBRL_LinkageCode As String
        Dim sCode As String
        Dim sDesc As String
        Dim sObreRixSource As String
        Dim sFin_XBRL_Item_Code As String
        Dim sNature As String
        Dim sValueType As String
        Dim sDetailSaveCode As String
        Dim i As Integer
        Dim strCode As String

        Try
            gf_SaveXBRLLinkageRecord = True

            sFin_XBRL_LinkageCode = ""
            sCode = ""
            sDesc = ""
            sObreRixSource = ""
            sFin_XBRL_Item_Code = ""
            sNature = ""
            sValueType = ""
            sDetailSaveCode = ""

            With dtblXBRLLinkageMain
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        sFin_XBRL_LinkageCode = ""
                        sCode = ""
                        sDesc = ""
                        sObreRixSource = ""
                        sFin_XBRL_Item_Code = ""
                        sNature = ""
                        sValueType = ""
                        sDetailSaveCode = ""

                        ' Values are read through IsDBStrNull and trimmed, so the save works with
                        ' the same text the validation matched.
                        sFin_XBRL_LinkageCode = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Fin_XBRL_LinkageCode")))
                        sCode = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Code")))
                        sDesc = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Description")))
                        sObreRixSource = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("ObreRixSource")))
                        sFin_XBRL_Item_Code = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Fin_XBRL_Item_Code")))
                        sNature = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("Nature")))
                        sValueType = Trim(clsExtended.IsDBStrNull(.Rows(iRow)("ValueType")))

                        ' An empty key means the lookup found no stored linkage, and only a stored
                        ' one goes through the detail delete before its update.
                        If sFin_XBRL_LinkageCode <> "" Then
                            If Not gf_DeleteXBRLLinkageDetailRecord(sFin_XBRL_LinkageCode) Then
                                gf_SaveXBRLLinkageRecord = False
                                Exit For
                            End If
                        End If

                        ' The per-row audit entry is written under the name M_XBRL_Linkage_COA,
                        ' passed in the form-name position, separate from the upload entry written
                        ' by the caller.
                        If Not gf_SaveXBRLLinkageMainRecord(sFin_XBRL_LinkageCode, _
                                                                                sCode, _
                                                                                sDesc, _
                                                                                sObreRixSource, _
                                                                                sFin_XBRL_Item_Code, _
                                                                                sNature, _
                                                                                sValueType, _
                                                                                sDetailSaveCode, _
                                                                                "M_XBRL_Linkage_COA") Then

                            gf_SaveXBRLLinkageRecord = False
                            Exit For
                        End If

                        'Update the Fin_XBRL_LinkageCode in the DataTable for COA Linkage & Exception Element for save base on the retrieve primary key record.
                        If sFin_XBRL_LinkageCode = "" Then
                            ' Example: a new code L002 is inserted and the procedure returns key
                            ' 57; every working row with code L002 and an empty key then gets 57.
                            ' Rows of a stored linkage keep the key found during validation.
                            If Not clsExtended.IsDBStrNull(sDetailSaveCode) = "" Then
                                strCode = sCode
                                strCode = strCode.Replace("'", "''")

                                If Not dtblXBRLLinkageCOA Is Nothing Then
                                    If dtblXBRLLinkageCOA.Rows.Count > 0 Then
                                        lRows = dtblXBRLLinkageCOA.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & strCode & "'")
                                        If lRows.Length > 0 Then
                                            For i = 0 To lRows.Length - 1
                                                lRows(i)("Fin_XBRL_LinkageCode") = sDetailSaveCode
                                            Next
                                        End If
                                    End If
                                End If

                                If Not dtblXBRLLinkageExceptionRow Is Nothing Then
                                    If dtblXBRLLinkageExceptionRow.Rows.Count > 0 Then
                                        lRows = dtblXBRLLinkageExceptionRow.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & strCode & "'")
                                        If lRows.Length > 0 Then
                                            For i = 0 To lRows.Length - 1
                                                lRows(i)("Fin_XBRL_LinkageCode") = sDetailSaveCode
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' The COA and exception inserts take the key directly from sDetailSaveCode
                        ' and pick their rows by Code alone, so every working row with that code
                        ' is stored under this linkage.
                        If Not gf_SaveXBRLLinkageCOARecord(sDetailSaveCode, sCode, dtblXBRLLinkageCOA) Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit For
                        End If

                        If Not gf_SaveXBRLExceptionElementRecord(sDetailSaveCode, sCode, dtblXBRLLinkageExceptionRow) Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit For
                        End If
                    Next
                End If
            End With

            ' Exit Try leaves the result as set inside the loop; without an early failure it stays
            ' True.
            Exit Try
        Catch ex As Exception
            gf_SaveXBRLLinkageRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_SaveXBRLLinkageMainRecord(ByRef sFinCode As String, _
                                                        ByRef sCode As String, _
                                                        ByRef sDesc As String, _
                                                        ByRef sObreRixSource As String, _
                                                        ByRef sFin_XBRL_Item_Code As String, _
                                                        ByRef sNature As String, _
                                                        ByRef sValueType As String, _
                                                        ByRef sDetailSaveCode As String, _
                                                        ByRef sFormName As String _
                                                       ) As Boolean
        Dim sprmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sprmCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
        Dim sprmDesc As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
        Dim sprmObreRixSource As New SqlClient.SqlParameter("@ObreRixSource", SqlDbType.Int)
        Dim sprmFin_XBRL_Item_Code As New SqlClient.SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)
        Dim sprmNature As New SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)
        Dim sprmValueType As New SqlClient.SqlParameter("@ValueType", SqlDbType.Int)
        Dim sprmFinCode As New SqlClient.SqlParameter("@Fin_XBRL_LinkageCodeReturn", SqlDbType.Int)
        Dim strAction As String = ""
        Dim strOldCode As String = ""
        Dim strMsg As String = ""
        Dim strSPName As String
        Dim bAdd As Boolean

        Try
            If sFinCode = "" Then
                strSPName = "Finproc_M_XBRL_Linkage_MainInsert"
                ' The output parameter's starting value ends as 0; after the call its Value holds
                ' what the procedure returned and is read below.
                sprmFinCode.Direction = ParameterDirection.Output
                sprmFinCode.Value = ""
                sprmFinCode.Value = 0
                strAction = "Insert"
            Else
                strOldCode = CType(sCode, String)

                If strOldCode <> Trim(sCode) Then
                    strMsg = "Code has been change from """ & strOldCode & """ to """ & Trim(sCode) & """"
                End If

                strSPName = "Finproc_M_XBRL_Linkage_MainUpdate"
                ' For an update the key parameter is recreated as an input named
                ' @Fin_XBRL_LinkageCode, so both procedures receive the same parameter list apart
                ' from that name and direction.
                sprmFinCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
                sprmFinCode.Value = sFinCode
                strAction = "Update"
            End If

            sprmGroupCode.Value = clsData.GroupId
            sprmCode.Value = Trim(sCode)
            sprmDesc.Value = Trim(sDesc)
            sprmObreRixSource.Value = sObreRixSource
            sprmFin_XBRL_Item_Code.Value = sFin_XBRL_Item_Code
            sprmNature.Value = sNature
            sprmValueType.Value = sValueType

            ' sprmCode.Value carries the trimmed code into the audit row, strMsg is passed as the
            ' message text, and strAction records Insert or Update.
            bAdd = clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sprmCode.Value, "", "", "", "", "", "", "", "", strMsg, strAction, True, "")

            If Not bAdd Then
                gf_SaveXBRLLinkageMainRecord = False
                Exit Try
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sprmGroupCode, _
                                                                                                sprmCode, _
                                                                                                sprmDesc, _
                                                                                                sprmObreRixSource, _
                                                                                                sprmFin_XBRL_Item_Code, _
                                                                                                sprmNature, _
                                                                                                sprmValueType, _
                                                                                                sprmFinCode)

            ' For an update the existing key is returned unchanged; for an insert the key comes
            ' from the output parameter, converted to text.
            If sFinCode <> "" Then
                sDetailSaveCode = sFinCode
            Else
                sDetailSaveCode = CType(sprmFinCode.Value, String)
            End If

            gf_SaveXBRLLinkageMainRecord = True
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLLinkageMainRecord = False
        End Try
    End Function

    Public Function gf_DeleteXBRLLinkageDetailRecord(ByRef sFinCode As String) As Boolean
        Dim sprmFinCode As New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
        Dim sprmFin_Notes_Code As New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
        Dim sprmbAll As New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
        Dim strSPName As String
        Dim strMsg As String = ""

        Try
            strMsg = ""

            ' With an empty key Exit Try skips the call and the result stays at the default of an
            ' unset Boolean function; gf_SaveXBRLLinkageRecord only calls this with a non-empty
            ' key.
            If sFinCode = "" Then
                Exit Try
            End If

            'Assign all the parameter value
            sprmFinCode.Value = sFinCode
            sprmFin_Notes_Code.Value = "0"
            sprmbAll.Value = False

            strSPName = "Finproc_M_XBRL_Linkage_Delete"

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sprmFinCode, _
                                                                                                                            sprmFin_Notes_Code, _
                                                                                                                            sprmbAll)

            gf_DeleteXBRLLinkageDetailRecord = True
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteXBRLLinkageDetailRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one M_XBRL_Linkage_COA row per working row whose Code matches, under the key
    ''' sFinCode. The parameter objects are created once and only their values change between calls.
    ''' With no matching rows nothing is inserted and the result is True.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageCOARecord(ByRef sFinCode As String, ByRef sCode As String, ByRef dtblXBRLLinkageCOA As DataTable) As Boolean
        Dim lRows() As DataRow
        Dim sprmFinCode As SqlClient.SqlParameter
        Dim sprmCOACode As SqlClient.SqlParameter
        Dim sprmCOADesc As SqlClient.SqlParameter
        Dim strSPName As String
        Dim strCode As String
        Dim i As Integer

        Try
            gf_SaveXBRLLinkageCOARecord = True

            strSPName = "Finproc_M_XBRL_Linkage_COAInsert"

            sprmFinCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            sprmCOACode = New SqlClient.SqlParameter("@Fin_From_COA_Code", SqlDbType.Int)
            sprmCOADesc = New SqlClient.SqlParameter("@Fin_To_COA_Code", SqlDbType.Int)

            sprmFinCode.Value = sFinCode
            strCode = sCode
            strCode = strCode.Replace("'", "''")
            ' Apostrophes are doubled for the Select filter, as everywhere the working tables are
            ' searched by code.
            lRows = dtblXBRLLinkageCOA.Select("Code = '" & strCode & "'")

            If lRows.Length > 0 Then
                For i = 0 To lRows.Length - 1
                    ' IsDBStrNull turns each stored key into text for the Int parameters; the from
                    ' and to keys were set by gf_ValidateCOA during validation.
                    sprmCOACode.Value = clsExtended.IsDBStrNull(lRows(i)("Fin_From_COA_Code"))
                    sprmCOADesc.Value = clsExtended.IsDBStrNull(lRows(i)("Fin_To_COA_Code"))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sprmFinCode, _
                                                                                                                                sprmCOACode, _
                                                                                                                                sprmCOADesc)
                Next
            End If

            Exit Try

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLLinkageCOARecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one exception row per working row with the matching Code under key sFinCode.
    ''' Parameter objects are reused across calls, as in the COA insert, and no matching rows means
    ''' nothing is inserted and True is returned.
    ''' </summary>
    Public Function gf_SaveXBRLExceptionElementRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef dtblXBRLLinkageExceptionRow As DataTable) As Boolean
        Dim lRows() As DataRow
        Dim sprmFinCode As SqlClient.SqlParameter
        Dim sprmEntityCode As SqlClient.SqlParameter
        Dim sprmIsGroup As SqlClient.SqlParameter
        Dim sprmXBRLItemCode As SqlClient.SqlParameter
        Dim strSPName As String
        Dim i As Integer
        Dim strCode As String

        Try
            gf_SaveXBRLExceptionElementRecord = True

            strSPName = "Finproc_M_XBRL_Linkage_ExceptionRowInsert"

            sprmFinCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            sprmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sprmIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            sprmXBRLItemCode = New SqlClient.SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)

            sprmFinCode.Value = sFinCode
            strCode = sCode
            strCode = strCode.Replace("'", "''")
            lRows = dtblXBRLLinkageExceptionRow.Select("Code = '" & strCode & "'")

            If lRows.Length > 0 Then
                For i = 0 To lRows.Length - 1
                    sprmEntityCode.Value = clsExtended.IsDBStrNull(lRows(i)("EntityCode"))

                    ' The IsGroup text becomes a bit: exactly Yes gives True and anything else,
                    ' including No, gives False.
                    If clsExtended.IsDBStrNull(lRows(i)("IsGroup")) = "Yes" Then
                        sprmIsGroup.Value = True
                    Else
                        sprmIsGroup.Value = False
                    End If

                    sprmXBRLItemCode.Value = clsExtended.IsDBStrNull(lRows(i)("Fin_XBRL_Item_Code"))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sprmFinCode, _
                                                                                                sprmEntityCode, _
                                                                                                sprmIsGroup, _
                                                                                                sprmXBRLItemCode)
                Next
            End If

            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLExceptionElementRecord = False
        End Try
    End Function

#End Region

#Region "Export Functions"

    ''' <summary>
    ''' Builds and saves the import template for the chosen XBRL set. The file name is the default
    ''' built from the set text and clsData.GroupName or the name typed in txtFileName, and an
    ''' existing file is replaced only after the user agrees. The export tables are rebuilt and
    ''' filled, rendered by gf_ExecuteExcel, then gf_ChangeWorksheetName renames the sheets so the
    ''' import can find them, and an Export audit row is written.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                                  ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                                  ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                                  ByRef chkDefaultName As CheckBox, _
                                                  ByRef sFormName As String _
                                                 ) As Boolean
        Dim dlgResult As System.Windows.Forms.DialogResult
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim strRDLCFileName As String
        Dim strRptDataSetName As String
        Dim strRDLCReportName As String
        Dim strExportPath As String
        Dim strFileName As String
        Dim strCurrRptLanguage As String
        Dim sErrMsg As String
        Dim sMsg As String

        Try
            gf_ExportTemplate = True
            strExportPath = CType(txtDefaultLoc.Text, String).Trim
            'Determine the export file name
            If chkDefaultName.Checked Or CType(txtFileName.Text, String).Trim = "" Then
                ' Or evaluates both sides; the default name is used when the box is ticked or the
                ' typed name is blank. Example: set text S1 and group name G give
                ' XBRLTaxonomy_COALinkage_Automation_S1 G.
                strFileName = "XBRLTaxonomy_COALinkage_Automation_" & cboXBRLSet.Text & " " & clsData.GroupName
            Else
                strFileName = CType(txtFileName.Text, String).Trim
            End If

            ' Runs before the existence check, so both the check and the export use the name as it
            ' stands after this call.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            'Check File Exists
            If System.IO.File.Exists(strExportPath & "\" & strFileName & ".xls") Then
                ' The check looks for the name with .xls in the chosen folder, the same path
                ' gf_ChangeWorksheetName opens later; any answer other than Yes stops the export
                ' with False.
                dlgResult = gclsError.gf_DialogResult("OverWriteExcel")
                If dlgResult <> System.Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    gf_ExportTemplate = False
                    Exit Try
                End If
            End If

            ' The schemas must be rebuilt before filling, since gf_ClearDatatable drops all
            ' columns as well as all rows.
            Call gf_ClearDatatable()

            If gf_InitializeExportDataTable(cboXBRLSet) = False Then
                gf_ExportTemplate = False
                ' Exit Function returns the False just set; no report is produced and no audit row
                ' is written.
                Exit Function
            End If

            sErrMsg = ""

            ' The report file name, its dataset name and its report name below are passed to
            ' gf_ExecuteExcel together with the whole lDSExport; strCurrRptLanguage is passed as
            ' it stands.
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer

            'Configuration of the report Name
            ' strRDLCFileName is the file name
            'strRptDataSetName is the dataset name
            'strRDLCReportName is file name without file extension 
            strRDLCFileName = "XBRLCOAAutomation.rdlc"
            strRptDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strRDLCReportName = "XBRLTaxonomy_COALinkage_Automation"
            strCurrRptLanguage = "ABC"

            ' The renaming step below opens the written file, so a file that was not produced
            ' surfaces as an exception in the Catch rather than through sErrMsg.
            Call pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, _
                                                    rptViewer, _
                                                    lDSExport, _
                                                    strRDLCReportName, _
                                                    strRptDataSetName, _
                                                    strRDLCFileName, _
                                                    strFileName, _
                                                    strCurrRptLanguage, _
                                                    sErrMsg, _
                                                    strExportPath, _
                                                    "" _
                                                    )

            'Change the worksheet name
            Call gf_ChangeWorksheetName(strExportPath, strFileName)

            'Audit Trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strFileName, "", "", "", "", "", "", "", "", "", "", "", _
                                            "Export", False, "") Then
                ' The Export audit row is written after the file is complete; if it fails the
                ' method returns False, though the file stays on disk.
                gf_ExportTemplate = False
                Exit Try
            End If

            Exit Try
        Catch ex As Exception
            ' A file-in-use message is replaced by a shorter one only when both phrases are
            ' present; other messages are shown unchanged.
            sMsg = ex.Message
            If sMsg.Contains("The process cannot access the file") And sMsg.Contains("because it is being used by another process") Then
                sMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties every export table and rebuilds its columns, so each export starts from a fixed
    ''' schema whatever an earlier export loaded. The column names must match those written by
    ''' gf_InitializeExportDataTable and gf_InitializeExportDataTableCommon. Exceptions are ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportRowException.Rows.Clear()
            dtExportRowException.Columns.Clear()

            dtExportObreRixSource.Rows.Clear()
            dtExportObreRixSource.Columns.Clear()

            dtExportCOABS.Rows.Clear()
            dtExportCOABS.Columns.Clear()

            dtExportCOAPL.Rows.Clear()
            dtExportCOAPL.Columns.Clear()

            dtExportTaxonomyItem.Rows.Clear()
            dtExportTaxonomyItem.Columns.Clear()

            dtExportNature.Rows.Clear()
            dtExportNature.Columns.Clear()

            dtExportValueType.Rows.Clear()
            dtExportValueType.Columns.Clear()

            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()

            ' dtExportMain holds one row per stored COA range, with the set, section, item and
            ' element data repeated so each sheet row is complete on its own.
            With dtExportMain
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("ObreRixSource", Type.GetType("System.String"))
                .Columns.Add("COAFromCode", Type.GetType("System.String"))
                .Columns.Add("COAFromDesc", Type.GetType("System.String"))
                .Columns.Add("COAToCode", Type.GetType("System.String"))
                .Columns.Add("COAToDesc", Type.GetType("System.String"))
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))
                .Columns.Add("XBRLSet", Type.GetType("System.String"))
                .Columns.Add("XBRLSectionCode", Type.GetType("System.String"))
                .Columns.Add("XBRLSection", Type.GetType("System.String"))
                .Columns.Add("XBRLItemCode", Type.GetType("System.String"))
                .Columns.Add("XBRLItem", Type.GetType("System.String"))
                .Columns.Add("ElementLabel", Type.GetType("System.String"))
                .Columns.Add("ElementID", Type.GetType("System.String"))
                .Columns.Add("Nature", Type.GetType("System.String"))
                .Columns.Add("ValueType", Type.GetType("System.String"))
            End With

            ' dtExportRowException mirrors the exception sheet and keeps IsGroup as well as the
            ' entity name.
            With dtExportRowException
                .Columns.Add("ObreRixSource", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("IsGroup", Type.GetType("System.String"))
                .Columns.Add("Entity", Type.GetType("System.String"))
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))
                .Columns.Add("XBRLSet", Type.GetType("System.String"))
                .Columns.Add("XBRLSectionCode", Type.GetType("System.String"))
                .Columns.Add("XBRLSection", Type.GetType("System.String"))
                .Columns.Add("XBRLItemCode", Type.GetType("System.String"))
                .Columns.Add("XBRLItem", Type.GetType("System.String"))
                .Columns.Add("ElementLabel", Type.GetType("System.String"))
            End With

            With dtExportObreRixSource
                .Columns.Add("ParameterID", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' The two COA list tables share one layout; they are filled from ListCOA split at
            ' level-one code 60.
            With dtExportCOABS
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Level4", Type.GetType("System.String"))
            End With

            With dtExportCOAPL
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Level4", Type.GetType("System.String"))
            End With

            ' dtExportTaxonomyItem lists every item of the chosen set with its section and element
            ' data, for reference while filling the sheets.
            With dtExportTaxonomyItem
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))
                .Columns.Add("XBRLSet", Type.GetType("System.String"))
                .Columns.Add("XBRLSectionCode", Type.GetType("System.String"))
                .Columns.Add("XBRLSection", Type.GetType("System.String"))
                .Columns.Add("XBRLItemCode", Type.GetType("System.String"))
                .Columns.Add("XBRLItem", Type.GetType("System.String"))
                .Columns.Add("ElementLabel", Type.GetType("System.String"))
                .Columns.Add("ElementID", Type.GetType("System.String"))
            End With

            ' Nature, value type and source lists share the ParameterID and Description layout of
            ' M_SystemParameter.
            With dtExportNature
                .Columns.Add("ParameterID", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportValueType
                .Columns.Add("ParameterID", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' The entity list carries the IsGroup flag next to each description, as returned by
            ' the same common table expression used on import.
            With dtExportEntity
                .Columns.Add("IsGroup", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills dtExportMain and the two COA lists for the set chosen in cboXBRLSet, then lets
    ''' gf_InitializeExportDataTableCommon fill the other six tables for sources 1 and 2. Any
    ''' exception shows a message and returns False, which stops the export.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Dim iRow As Integer
        Dim dsData As DataSet
        Dim strSql As String
        Dim sFinXBRLSetCode As String

        Dim lRow As DataRow
        Dim drCOABS As DataRow
        Dim drCOAPL As DataRow

        Try
            gf_InitializeExportDataTable = True
            strSql = ""
            dsData = New DataSet

            sFinXBRLSetCode = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            strSql = "SELECT A.Code, A.Description, C.Description AS ObreRixSource, G.COA_Code AS COAFromCode, G.Description AS COAFromDesc, " & _
                     "       H.COA_Code AS COAToCode, H.Description AS COAToDesc, F.Code AS XBRLSetCode, F.Description AS XBRLSet, " & _
                     "       E.Code AS XBRLSectionCode, E.Description AS XBRLSection, D.Code AS XBRLItemCode, D.Description AS XBRLItem, " & _
                     "       ElementLabel, ElementID, Nature, I.Description AS ValueType " & _
                     "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Linkage_COA B WITH (NOLOCK) ON " & _
                     "      A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode " & _
                     "      INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ObreRixSource = C.ParameterID " & _
                     "      INNER JOIN M_XBRL_Item D WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = D.Fin_XBRL_Item_Code " & _
                     "      INNER JOIN M_XBRL_SectionMain E WITH (NOLOCK) ON D.Fin_XBRL_Section_Code = E.Fin_XBRL_Section_Code " & _
                     "      INNER JOIN M_XBRL_Set F WITH (NOLOCK) ON E.Fin_XBRL_Set_Code = F.Fin_XBRL_Set_Code " & _
                     "      INNER JOIN M_COA_LevelFour G WITH (NOLOCK) ON B.Fin_From_COA_Code = G.Fin_COA_Code " & _
                     "      INNER JOIN M_COA_LevelFour H WITH (NOLOCK) ON B.Fin_To_COA_Code = H.Fin_COA_Code " & _
                     "      INNER JOIN " & _
                     "      (SELECT 0 AS ParameterID, '' AS Description " & _
                     "       UNION ALL " & _
                     "       SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType') I ON " & _
                     "      ISNULL(A.ValueType, 0) = i.ParameterID " & _
                     "WHERE A.GroupCode = '" & clsData.GroupId & "' AND C.ParameterType = 'XBRLType' AND C.ParameterID IN (1, 2) AND " & _
                     "       F.Fin_XBRL_Set_Code = '" & sFinXBRLSetCode & "' " & _
                     "ORDER BY C.ParameterID, A.Code, F.Code, E.Code, D.Code"

            ' Each result row is copied field by field into a new export row; no rows leaves the
            ' table empty and the export still runs.
            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                lRow = dtExportMain.NewRow
                                lRow("Code") = .Rows(iRow)("Code")
                                lRow("Description") = .Rows(iRow)("Description")
                                lRow("ObreRixSource") = .Rows(iRow)("ObreRixSource")
                                lRow("COAFromCode") = .Rows(iRow)("COAFromCode")
                                lRow("COAFromDesc") = .Rows(iRow)("COAFromDesc")
                                lRow("COAToCode") = .Rows(iRow)("COAToCode")
                                lRow("COAToDesc") = .Rows(iRow)("COAToDesc")
                                lRow("XBRLSetCode") = .Rows(iRow)("XBRLSetCode")
                                lRow("XBRLSet") = .Rows(iRow)("XBRLSet")
                                lRow("XBRLSectionCode") = .Rows(iRow)("XBRLSectionCode")
                                lRow("XBRLSection") = .Rows(iRow)("XBRLSection")
                                lRow("XBRLItemCode") = .Rows(iRow)("XBRLItemCode")
                                lRow("XBRLItem") = .Rows(iRow)("XBRLItem")
                                lRow("ElementLabel") = .Rows(iRow)("ElementLabel")
                                lRow("ElementID") = .Rows(iRow)("ElementID")
                                lRow("Nature") = .Rows(iRow)("Nature")
                                lRow("ValueType") = .Rows(iRow)("ValueType")
                                dtExportMain.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Level-one codes below 60, ordered by COA code; these are the only COA codes
            ' gf_ValidateCOA accepts for source 1.
            strSql = "SELECT COA_Code, Level4 " & _
                     "FROM ListCOA WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' AND COA_LevelOne_Code < 60 " & _
                     "ORDER BY COA_Code"
            dsData = gf_ExecuteDataset(strSql)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                drCOABS = dtExportCOABS.NewRow
                                drCOABS("COA_Code") = .Rows(iRow)("COA_Code")
                                drCOABS("Level4") = .Rows(iRow)("Level4")
                                dtExportCOABS.Rows.Add(drCOABS)
                            Next
                        End If
                    End With
                End If
            End With

            ' Level-one codes of 60 and above, matching what gf_ValidateCOA accepts for any source
            ' other than 1.
            strSql = "SELECT COA_Code, Level4 " & _
                     "FROM ListCOA WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' AND COA_LevelOne_Code >= 60 " & _
                     "ORDER BY COA_Code"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                drCOAPL = dtExportCOAPL.NewRow
                                drCOAPL("COA_Code") = .Rows(iRow)("COA_Code")
                                drCOAPL("Level4") = .Rows(iRow)("Level4")
                                dtExportCOAPL.Rows.Add(drCOAPL)
                            Next
                        End If
                    End With
                End If
            End With

            'Initialize for other worksheets
            Call gf_InitializeExportDataTableCommon(cboXBRLSet, _
                                                                                "1,2", _
                                                                                dtExportRowException, _
                                                                                dtExportObreRixSource, _
                                                                                dtExportTaxonomyItem, _
                                                                                dtExportNature, _
                                                                                dtExportValueType, _
                                                                                dtExportEntity)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Fills six lookup and exception tables for the chosen set and the sources in sObreRixSource,
    ''' which is placed into IN clauses and so must be a list such as 1,2. Each query's rows are
    ''' copied column by column into the table passed in, and a query with no rows leaves its table
    ''' empty. The Boolean result is not read by gf_InitializeExportDataTable; an exception goes to
    ''' gf_ErrorHandler and returns False.
    ''' </summary>
    Public Function gf_InitializeExportDataTableCommon(ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                                               ByRef sObreRixSource As String, _
                                                               ByRef dtblRowException As DataTable, _
                                                               ByRef dtblObreRixSource As DataTable, _
                                                               ByRef dtblTaxonomyItem As DataTable, _
                                                               ByRef dtblNature As DataTable, _
                                                               ByRef dtblValueType As DataTable, _
                                                               ByRef dtblEntity As DataTable) As Boolean

        Dim iRow As Integer
        Dim dsData As DataSet
        Dim strSql As String
        Dim sFinXBRLSetCode As String

        Dim rowException As DataRow
        Dim rowObreRixSource As DataRow
        Dim rowTaxonomyItem As DataRow
        Dim rowNature As DataRow
        Dim rowValueType As DataRow
        Dim rowEntity As DataRow

        Try
            gf_InitializeExportDataTableCommon = True
            strSql = ""
            dsData = New DataSet

            sFinXBRLSetCode = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' The common table expression lists each description with a bit flag, TRUE for
            ' M_Entity_Details rows and FALSE for M_Entity_Main rows, so B.IsGroup, saved from a
            ' bit parameter, can join back to the right name. The set filter applies to the main
            ' linkage's item (F), while the exported set, section and item columns come from the
            ' exception item (G, H and I).
            strSql = ";WITH tblTemp(Fin_Entity_Main_Code, Description, IsGroup) AS " & _
                                " ( " & _
                                "    SELECT A.Fin_Entity_Main_Code, B.Description, CAST('TRUE' AS BIT) " & _
                                "    FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                                "         A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                "    WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                "    UNION ALL " & _
                                "    SELECT Fin_Entity_Main_Code, Description, CAST('FALSE' AS BIT) FROM M_Entity_Main WITH (NOLOCK) " & _
                                "    WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                " ) " & _
                                "SELECT C.Description AS ObreRixSource, A.Code, A.Description, B.IsGroup, J.Description AS Entity, I.Code AS XBRLSetCode, " & _
                                "       I.Description AS XBRLSet, H.Code AS XBRLSectionCode, H.Description AS XBRLSection, G.Code AS XBRLItemCode, " & _
                                "       G.Description AS XBRLItem, G.ElementLabel " & _
                                "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Linkage_ExceptionRow B WITH (NOLOCK) ON " & _
                                "     A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode " & _
                                "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ObreRixSource = C.ParameterID	 " & _
                                "     INNER JOIN M_XBRL_Item D WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = D.Fin_XBRL_Item_Code " & _
                                "     INNER JOIN M_XBRL_SectionMain E WITH (NOLOCK) ON D.Fin_XBRL_Section_Code = E.Fin_XBRL_Section_Code " & _
                                "     INNER JOIN M_XBRL_Set F WITH (NOLOCK) ON E.Fin_XBRL_Set_Code = F.Fin_XBRL_Set_Code " & _
                                "     INNER JOIN M_XBRL_Item G WITH (NOLOCK) ON B.Fin_XBRL_Item_Code = G.Fin_XBRL_Item_Code " & _
                                "     INNER JOIN M_XBRL_SectionMain H WITH (NOLOCK) ON G.Fin_XBRL_Section_Code = H.Fin_XBRL_Section_Code " & _
                                "     INNER JOIN M_XBRL_Set I WITH (NOLOCK) ON H.Fin_XBRL_Set_Code = I.Fin_XBRL_Set_Code " & _
                                "     INNER JOIN tblTemp J WITH (NOLOCK) ON B.IsGroup = J.IsGroup AND B.EntityCode = J.Fin_Entity_Main_Code " & _
                                "WHERE A.GroupCode = '" & clsData.GroupId & "' AND C.ParameterType = 'XBRLType' AND " & _
                                "      C.ParameterID IN (" & sObreRixSource & ") AND F.Fin_XBRL_Set_Code = '" & sFinXBRLSetCode & "' " & _
                                "ORDER BY C.ParameterID, A.Code, B.IsGroup DESC, J.Description, I.Code, H.Code, G.Code"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                rowException = dtblRowException.NewRow
                                rowException("ObreRixSource") = .Rows(iRow)("ObreRixSource")
                                rowException("Code") = .Rows(iRow)("Code")
                                rowException("Description") = .Rows(iRow)("Description")
                                rowException("IsGroup") = .Rows(iRow)("IsGroup")
                                rowException("Entity") = .Rows(iRow)("Entity")
                                rowException("XBRLSetCode") = .Rows(iRow)("XBRLSetCode")
                                rowException("XBRLSet") = .Rows(iRow)("XBRLSet")
                                rowException("XBRLSectionCode") = .Rows(iRow)("XBRLSectionCode")
                                rowException("XBRLSection") = .Rows(iRow)("XBRLSection")
                                rowException("XBRLItemCode") = .Rows(iRow)("XBRLItemCode")
                                rowException("XBRLItem") = .Rows(iRow)("XBRLItem")
                                rowException("ElementLabel") = .Rows(iRow)("ElementLabel")
                                dtblRowException.Rows.Add(rowException)
                            Next
                        End If
                    End With
                End If
            End With

            ' The source list sheet: the XBRLType parameters named in sObreRixSource, ordered by
            ' ID.
            strSql = "SELECT ParameterID, Description " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'XBRLType' AND ParameterID IN (" & sObreRixSource & ") " & _
                     "ORDER BY ParameterID"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                rowObreRixSource = dtblObreRixSource.NewRow
                                rowObreRixSource("ParameterID") = .Rows(iRow)("ParameterID")
                                rowObreRixSource("Description") = .Rows(iRow)("Description")
                                dtblObreRixSource.Rows.Add(rowObreRixSource)
                            Next
                        End If
                    End With
                End If
            End With

            ' Every item of the chosen set whose section has detail rows for the listed sources,
            ' ordered by set, section and item code.
            strSql = "SELECT A.Code AS XBRLSetCode, A.Description AS XBRLSet, B.Code AS XBRLSectionCode, B.Description AS XBRLSection, " & _
                        "       D.Code AS XBRLItemCode, D.Description AS XBRLItem, ElementLabel, ElementID " & _
                        "FROM M_XBRL_Set A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON " & _
                        "A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code " & _
                        "     INNER JOIN M_XBRL_SectionDetail C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code " & _
                        "     INNER JOIN M_XBRL_Item D WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = D.Fin_XBRL_Section_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_XBRL_Set_Code = '" & sFinXBRLSetCode & "' AND " & _
                        "      ObreRixSource IN (" & sObreRixSource & ") " & _
                        "ORDER BY A.Code, B.Code, D.Code"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                rowTaxonomyItem = dtblTaxonomyItem.NewRow
                                rowTaxonomyItem("XBRLSetCode") = .Rows(iRow)("XBRLSetCode")
                                rowTaxonomyItem("XBRLSet") = .Rows(iRow)("XBRLSet")
                                rowTaxonomyItem("XBRLSectionCode") = .Rows(iRow)("XBRLSectionCode")
                                rowTaxonomyItem("XBRLSection") = .Rows(iRow)("XBRLSection")
                                rowTaxonomyItem("XBRLItemCode") = .Rows(iRow)("XBRLItemCode")
                                rowTaxonomyItem("XBRLItem") = .Rows(iRow)("XBRLItem")
                                rowTaxonomyItem("ElementLabel") = .Rows(iRow)("ElementLabel")
                                rowTaxonomyItem("ElementID") = .Rows(iRow)("ElementID")
                                dtblTaxonomyItem.Rows.Add(rowTaxonomyItem)
                            Next
                        End If
                    End With
                End If
            End With

            ' Nature choices come from Report_Custom_Nature parameters in descending ID order.
            strSql = "SELECT ParameterID, Description " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'Report_Custom_Nature' " & _
                     "ORDER BY ParameterID DESC"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                rowNature = dtblNature.NewRow
                                rowNature("ParameterID") = .Rows(iRow)("ParameterID")
                                rowNature("Description") = .Rows(iRow)("Description")
                                dtblNature.Rows.Add(rowNature)
                            Next
                        End If
                    End With
                End If
            End With

            ' Value types in ID order; the blank choice that imports as 0 is not among them.
            strSql = "SELECT ParameterID, Description " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'XBRLValueType' " & _
                     "ORDER BY ParameterID"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                rowValueType = dtblValueType.NewRow
                                rowValueType("ParameterID") = .Rows(iRow)("ParameterID")
                                rowValueType("Description") = .Rows(iRow)("Description")
                                dtblValueType.Rows.Add(rowValueType)
                            Next
                        End If
                    End With
                End If
            End With

            ' The same group and entity list the import matches names against, ordered with TRUE
            ' flags first and then by description.
            strSql = ";WITH tblTemp(Fin_Entity_Main_Code, Description, IsGroup) AS  " & _
                                "( " & _
                                "    SELECT A.Fin_Entity_Main_Code, B.Description, CAST('TRUE' AS BIT) " & _
                                "    FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                                "         A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                "    WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                "    UNION ALL " & _
                                "    SELECT Fin_Entity_Main_Code, Description, CAST('FALSE' AS BIT) FROM M_Entity_Main WITH (NOLOCK) " & _
                                "    WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                "  ) " & _
                                "SELECT IsGroup, Description " & _
                                "FROM tblTemp " & _
                                "ORDER BY IsGroup DESC, Description"

            dsData = gf_ExecuteDataset(strSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                rowEntity = dtblEntity.NewRow
                                rowEntity("IsGroup") = .Rows(iRow)("IsGroup")
                                rowEntity("Description") = .Rows(iRow)("Description")
                                dtblEntity.Rows.Add(rowEntity)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeExportDataTableCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the exported workbook and looks its sheets up as Sheet1 to Sheet9. Sheet1 and Sheet2
    ''' receive the names the import checks for; Sheet3 to Sheet9 become reference lists with a bold
    ''' title in row 1 and an empty row 2. Any exception releases Excel and is rethrown to
    ''' gf_ExportTemplate, whose Catch shows it.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim l_objExcelApp As New Microsoft.Office.Interop.Excel.Application
        Dim l_objExcelWKB As Microsoft.Office.Interop.Excel.Workbook
        Dim l_objExcelWKS As Microsoft.Office.Interop.Excel.Worksheet
        Dim l_objAddXBRLTaxonomyCOALinkageExcelWKS As Microsoft.Office.Interop.Excel.Worksheet
        Dim l_objExceptionRowExcelWKS As Microsoft.Office.Interop.Excel.Worksheet
        Dim oFinSourceWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim OBSCOAL4Worksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim OISCOAL4Worksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim oTItemWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim oNatureWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim oValueTypeWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim oGroupEntity As Microsoft.Office.Interop.Excel.Worksheet

        Try
            ' The path is built as gf_ExportTemplate checked it: folder, backslash, name and .xls.
            l_objExcelWKB = l_objExcelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            'Change worksheet name
            l_objAddXBRLTaxonomyCOALinkageExcelWKS = CType(l_objExcelWKB.Sheets.Item("Sheet1"), Microsoft.Office.Interop.Excel.Worksheet)
            ' Sheet1 keeps its first row; only its name and tab colour change.
            l_objAddXBRLTaxonomyCOALinkageExcelWKS.Name = strAddXBRLTaxonomyCOALinkageWSName
            l_objAddXBRLTaxonomyCOALinkageExcelWKS.Tab.ColorIndex = CType(6, Microsoft.Office.Interop.Excel.XlColorIndex)

            'Change worksheet name
            l_objExceptionRowExcelWKS = CType(l_objExcelWKB.Sheets.Item("Sheet2"), Microsoft.Office.Interop.Excel.Worksheet)
            With l_objExceptionRowExcelWKS
                ' The first row of Sheet2 is deleted before renaming, so the sheet starts with
                ' what was its second row.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLExceptionElementWSName
                .Tab.ColorIndex = CType(6, Microsoft.Office.Interop.Excel.XlColorIndex)
            End With

            'FinSource
            oFinSourceWorksheet = CType(l_objExcelWKB.Sheets.Item("Sheet3"), Microsoft.Office.Interop.Excel.Worksheet)
            With oFinSourceWorksheet
                ' Each list sheet follows the same steps: drop the generated first row, rename,
                ' insert a new row 1 without wrapping for a bold title, then insert an empty row 2
                ' between the title and the data.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "FinSource"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "ObreRix Source Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'BSCOAL4
            OBSCOAL4Worksheet = CType(l_objExcelWKB.Sheets.Item("Sheet4"), Microsoft.Office.Interop.Excel.Worksheet)
            With OBSCOAL4Worksheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "BSCOAL4"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Accounts Level Four (Financial Position) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'ISCOAL4
            OISCOAL4Worksheet = CType(l_objExcelWKB.Sheets.Item("Sheet5"), Microsoft.Office.Interop.Excel.Worksheet)
            With OISCOAL4Worksheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "ISCOAL4"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Accounts Level Four (Income Statement) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'TItem
            oTItemWorksheet = CType(l_objExcelWKB.Sheets.Item("Sheet6"), Microsoft.Office.Interop.Excel.Worksheet)
            With oTItemWorksheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "TItem"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL Taxonomy Item Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'Nature
            oNatureWorksheet = CType(l_objExcelWKB.Sheets.Item("Sheet7"), Microsoft.Office.Interop.Excel.Worksheet)
            With oNatureWorksheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "Nature"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Nature Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'ValueType
            oValueTypeWorksheet = CType(l_objExcelWKB.Sheets.Item("Sheet8"), Microsoft.Office.Interop.Excel.Worksheet)
            With oValueTypeWorksheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "ValueType"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Value Type Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'GroupEntity
            oGroupEntity = CType(l_objExcelWKB.Sheets.Item("Sheet9"), Microsoft.Office.Interop.Excel.Worksheet)
            With oGroupEntity
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "GroupEntity"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Group/Entity Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Each sheet is activated because DisplayGridlines belongs to the window and applies
            ' to the active sheet.
            For Each l_objExcelWKS In l_objExcelWKB.Worksheets
                l_objExcelWKS.Activate()
                l_objExcelApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting X_COALink before saving makes it the sheet shown when the file is next
            ' opened.
            l_objAddXBRLTaxonomyCOALinkageExcelWKS.Select()

            ' Alerts are turned off so Save does not stop on an Excel prompt.
            l_objExcelApp.DisplayAlerts = False
            l_objExcelWKB.Save()

            Call clsExtended.gf_KillExcelProcess(l_objExcelApp, l_objExcelWKB)

        Catch ex As Exception
            ' Alerts are turned off here as on the success path before Excel is released.
            l_objExcelApp.DisplayAlerts = False
            Call clsExtended.gf_KillExcelProcess(l_objExcelApp, l_objExcelWKB)
            Throw
        End Try

    End Function

#End Region

End Class
