' Imports and exports the OCI form of an XBRL taxonomy linkage through an Excel workbook that
' holds an X_OCILink sheet and an X_ElemExcept sheet. On import, gf_ImportXBRLLinkageOCI opens the
' file with Excel Interop only to confirm both sheets exist and to find their last rows. It then
' reads the sheets as data, renames and checks the headers, and runs a mandatory-field pass
' followed by a lookup-and-duplicate pass that fills three in-memory staging tables. Those tables
' are written inside one database transaction. Errors from either pass go into one log table,
' which is written back to an ErrorList sheet in place of a save. On export, gf_ExportTemplate
' fills the nine class-level export tables from the database, renders them to a workbook and
' renames the generated sheets so that a later import finds them.
Imports System.Globalization.CultureInfo
Imports System.Data.SqlClient

''' <summary>
''' The public entry points are gf_ImportXBRLLinkageOCI, gf_ExportTemplate and
''' gf_ValidatedOCITranxType. The five base-class overrides have empty bodies, so each of them
''' returns its type's default value.
''' </summary>
Public Class clsAutomationXBRLOCI
    Inherits FMergeBusiness.clsData

#Region " Class-level Declarations "
    ''' <summary>
    ''' Helper instances are created with the object. pclsAutomationXBRLCOA supplies the source,
    ''' linkage, section, item, value-type and exception-sheet checks. pclsAutomationCOA supplies
    ''' the last-row, error-sheet and sheet-read calls. pclsAutomationEntReference supplies the
    ''' error-log row writer and the ErrorList export, and pclsConvertingRuleSetupBatch supplies the
    ''' report-to-Excel call.
    ''' </summary>
    Private pclsAutomationXBRLCOA As New clsAutomationXBRLCOA
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationEntReference As New clsAutomationEntReference

    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet into which a failed import writes its error log. The same name appears
    ''' in the message shown to the user, so both stay in step.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The import looks for these sheet names, comparing them case-insensitively.
    ''' gf_ChangeWorksheetName gives the first two sheets of an exported template these same names,
    ''' so changing either side breaks the export-then-import round trip.
    ''' </summary>
    Private strAddXBRLTaxonomyOCILinkageWSName As String = "X_OCILink"
    Private strAddXBRLExceptionElementWSName As String = "X_ElemExcept"

    ''' <summary>
    ''' This dataset is handed whole to the report-to-Excel call. Its tables are created once with
    ''' the object and reused by every export, which is why gf_ClearDatatable empties and redefines
    ''' them first.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Filled from the linkage query in gf_InitializeExportDataTable with one row per stored OCI
    ''' detail row, so a linkage with several detail rows appears several times.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' This table and the ObreRixSource, taxonomy item, nature, value type and entity tables below
    ''' get their rows from pclsAutomationXBRLCOA.gf_InitializeExportDataTableCommon, not from this
    ''' class.
    ''' </summary>
    Private dtExportRowException As DataTable = lDSExport.Tables.Add("dtExportRowException")
    Private dtExportObreRixSource As DataTable = lDSExport.Tables.Add("dtExportObreRixSource")
    ''' <summary>
    ''' Filled with the XBRLOCIType parameters, the same list against which the import resolves OCI
    ''' Transaction Type descriptions.
    ''' </summary>
    Private dtExportTranxType As DataTable = lDSExport.Tables.Add("dtExportTranxType")
    ''' <summary>
    ''' Filled with every main/sub category pair of the current group, as listed by the export
    ''' query.
    ''' </summary>
    Private dtExportOCISubTranx As DataTable = lDSExport.Tables.Add("dtExportOCISubTranx")
    Private dtExportTaxonomyItem As DataTable = lDSExport.Tables.Add("dtExportTaxonomyItem")
    Private dtExportNature As DataTable = lDSExport.Tables.Add("dtExportNature")
    Private dtExportValueType As DataTable = lDSExport.Tables.Add("dtExportValueType")
    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
#End Region

#Region " gf_DeleteRecord "
    ''' <summary>
    ''' Empty override: it does nothing and returns False. The next three Boolean overrides behave
    ''' the same way, and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
#End Region

#Region " gf_IntializeForm "
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

#Region " gf_RetrieveRecord "
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function
#End Region

#Region " gf_SaveRecord "
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
#End Region

#Region " gf_Validate "
    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region " gf_ImportXBRLLinkageOCI "
    ''' <summary>
    ''' Imports the workbook named in txtDefaultLoc into the set selected in cboXBRLSet and returns
    ''' True only when the data was committed. Control runs through the Excel sheet checks, the
    ''' header checks, a mandatory-field pass, a lookup pass and an optional already-exists gate.
    ''' Last come an audit row and the save, both in one transaction. Every failure path shows a
    ''' message, sets the progress bar back to 0 and returns False.
    ''' </summary>
    Public Function gf_ImportXBRLLinkageOCI(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        ' Excel starts as soon as the function is entered. Every early exit up to the shutdown
        ' after the sheet scan therefore calls gf_KillExcelProcess; after that point the sheets
        ' are read without Interop.
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim wkb As Microsoft.Office.Interop.Excel.Workbook
        Dim wks As Microsoft.Office.Interop.Excel.Worksheet

        Try
            ' Assumed successful; each failure branch sets it to False before leaving.
            gf_ImportXBRLLinkageOCI = True

            Dim bValid As Boolean
            Dim bBypassValidate As Boolean = True

            Dim bAddXBRLTaxonomyOCILinkage As Boolean = False
            Dim bAddXBRLExceptionElement As Boolean = False
            Dim ExcelAddXBRLTaxonomyOCILinkage As DataTable
            Dim ExcelAddXBRLExceptionElement As DataTable
            Dim nAddXBRLTaxonomyOCILinkageLastRow As Integer
            Dim nAddXBRLExceptionElementLastRow As Integer

            Dim dtsAddXBRLTaxonomyOCILinkageExcel As New DataSet
            Dim dtsAddXBRLExceptionElementExcel As New DataSet
            Dim nRowCnt As Integer
            Dim sOriPath As String = txtDefaultLoc.Text.Trim
            Dim sErrMsg As String = ""
            ' The set code is read from the lookup's Fin_XBRL_Set_Code column. It scopes the
            ' section and item lookups of the second pass and is passed to the save.
            Dim sFin_XBRL_Set_Code As String = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' The progress steps add 10, 5, 15, 13, 2, 15, 13, 2 and 5, which is 80 in total.
            ' After the commit the bar is set straight to 100, and every failure sets it back to
            ' 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' One error log is shared by every check. Rows are added through
            ' ps_ImportRefEntityExcelValidation, which is given a column letter, a row number, the
            ' sheet name, a message index and a text. Any row at all blocks the import, and the
            ' log is cleared between the two passes so each pass reports only its own errors.
            Dim tblErrLog As DataTable = New DataTable
            With tblErrLog
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("ColumnIndex", System.Type.GetType("System.String"))
                .Columns.Add("RowCode", System.Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", System.Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", System.Type.GetType("System.String"))
            End With

            Dim dtXBRLLinkageOCIMain As New DataTable
            Dim dtXBRLLinkageOCI As New DataTable
            Dim dtXBRLLinkageExceptionRow As New DataTable
            ' Creates the three staging tables that the second pass fills and that
            ' gf_SaveXBRLLinkageRecord writes.
            Call gf_BuildImportDataTable(dtXBRLLinkageOCIMain, dtXBRLLinkageOCI, dtXBRLLinkageExceptionRow)

            Dim nPosition As Integer = 0
            ' The extension is appended only when '.xls' appears nowhere in the path, compared
            ' case-insensitively. For example, 'Book1' becomes 'Book1.xls', while 'Book1.xlsx'
            ' already contains '.xls' and is left as it is.
            nPosition = sOriPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If nPosition = -1 Then
                sOriPath = sOriPath & ".xls"
            End If
            ' If this file check fails, its own message is shown and Excel is shut down before
            ' leaving.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(sOriPath, sErrMsg) = False Then
                GlobalModule.gclsError.gf_ErrorHandler(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ' Makes this Excel instance ignore DDE requests from other programs while it has the
            ' workbook open.
            app.IgnoreRemoteRequests = True
            wkb = app.Workbooks.Open(sOriPath)

            ' Both sheet names are matched case-insensitively and extra sheets are ignored. A
            ' workbook missing either sheet is rejected as the wrong file.
            For Each wks In wkb.Worksheets
                If wks.Name.ToLower = strAddXBRLTaxonomyOCILinkageWSName.ToLower Then bAddXBRLTaxonomyOCILinkage = True
                If wks.Name.ToLower = strAddXBRLExceptionElementWSName.ToLower Then bAddXBRLExceptionElement = True
            Next

            If bAddXBRLTaxonomyOCILinkage = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If
            If bAddXBRLExceptionElement = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ' The last-row numbers found through Interop are passed on to gf_ExcelConnection
            ' together with a column letter when the sheets are read.
            nAddXBRLTaxonomyOCILinkageLastRow = pclsAutomationCOA.gf_FindLastRow(app, wkb, wks, strAddXBRLTaxonomyOCILinkageWSName)
            nAddXBRLExceptionElementLastRow = pclsAutomationCOA.gf_FindLastRow(app, wkb, wks, strAddXBRLExceptionElementWSName)

            ' A last row of 1 is treated as an empty file. Only X_OCILink gets this check, so a
            ' last row of 1 on X_ElemExcept still passes.
            If nAddXBRLTaxonomyOCILinkageLastRow = 1 Then
                GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportXBRLLinkageOCI = False
                FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
                Exit Function
            End If

            ' This call gets the open workbook and the ErrorList sheet name before Excel is shut
            ' down on the next line. From then on the sheets are read through gf_ExcelConnection
            ' on the file path, not through the Interop objects.
            pclsAutomationCOA.gf_DeleteErrorWs(app, wkb, wks, sOriPath, strErrorWsNme)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)

            ProgressBar.Increment(10)
            Application.DoEvents()

            ' Reads X_OCILink, named as the sheet name plus '$' (the usual Excel data-source table
            ' name), then checks and renames its sixteen headers by position. If the read itself
            ' fails, the function returns False without showing a message here.
            If pclsAutomationCOA.gf_ExcelConnection(sOriPath, strAddXBRLTaxonomyOCILinkageWSName & "$", dtsAddXBRLTaxonomyOCILinkageExcel, nAddXBRLTaxonomyOCILinkageLastRow, "Q") Then
                bValid = gf_ValidateLinkageOCIExcelColumnName(dtsAddXBRLTaxonomyOCILinkageExcel)
                If bValid = False Then
                    GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportXBRLLinkageOCI = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ' The same steps run for X_ElemExcept, whose header check lives in
            ' pclsAutomationXBRLCOA. Both sheets must pass before any row is validated.
            If pclsAutomationCOA.gf_ExcelConnection(sOriPath, strAddXBRLExceptionElementWSName & "$", dtsAddXBRLExceptionElementExcel, nAddXBRLExceptionElementLastRow, "I") Then
                bValid = pclsAutomationXBRLCOA.gf_ValidateExceptionRowExcelColumnName(dtsAddXBRLExceptionElementExcel)
                If bValid = False Then
                    GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportXBRLLinkageOCI = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            '/* check if data contain in worksheet X_OCILink */
            nRowCnt = 0
            ' Catches a read that returned headers but no rows.
            ' gf_ValidateLinkageOCIExcelColumnName skips its checks and returns True for an empty
            ' table, so an empty sheet is caught here.
            With dtsAddXBRLTaxonomyOCILinkageExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        nRowCnt = .Rows.Count
                    End With
                End If
            End With
            If nRowCnt = 0 Then
                GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            '/* validate if any mandatory fiend haven't key-in*/
            Call pf_ImportXBRLOCILinkageExcelValidation(dtsAddXBRLTaxonomyOCILinkageExcel, tblErrLog, strAddXBRLTaxonomyOCILinkageWSName)

            ProgressBar.Increment(15)
            Application.DoEvents()

            ' The exception sheet gets its own mandatory-field pass into the same log, so errors
            ' from both sheets are listed together. The Boolean results of both first-pass calls
            ' are not used; only the log's row count decides.
            Call pclsAutomationXBRLCOA.pf_ImportExceptionRowExcelValidation(dtsAddXBRLExceptionElementExcel, tblErrLog, strAddXBRLExceptionElementWSName)

            ProgressBar.Increment(13)
            Application.DoEvents()

            ' Any first-pass error stops the import before the database lookups of the second
            ' pass. The log is written to the ErrorList sheet of the source workbook, and the user
            ' is pointed at it.
            If tblErrLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(sOriPath, tblErrLog, strErrorWsNme, strAddXBRLTaxonomyOCILinkageWSName)
                GlobalModule.gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            '/* validate others like duplication, format etc*/
            tblErrLog.Rows.Clear()
            ' Second pass: each X_OCILink row is resolved against the database and against rows
            ' accepted earlier, filling dtXBRLLinkageOCIMain and dtXBRLLinkageOCI. The result is
            ' kept rather than acted on at once, so the exception sheet is still checked and its
            ' errors join the same log.
            Dim blnValidated As Boolean = gf_ValidatedImportXBRLOCILinkageExcel(sFin_XBRL_Set_Code, dtsAddXBRLTaxonomyOCILinkageExcel, tblErrLog, dtXBRLLinkageOCIMain, dtXBRLLinkageOCI, strAddXBRLTaxonomyOCILinkageWSName)

            ProgressBar.Increment(15)
            Application.DoEvents()

            ' This "3" is the same value passed to gf_ValidatedObreRixSource and matched by
            ' ParameterID IN (3) in the export query; keep them equal.
            blnValidated = pclsAutomationXBRLCOA.gf_ValidatedImportXBRLExceptionRowExcel(sFin_XBRL_Set_Code, "3", dtsAddXBRLExceptionElementExcel, tblErrLog, dtXBRLLinkageOCIMain, dtXBRLLinkageExceptionRow, strAddXBRLTaxonomyOCILinkageWSName, strAddXBRLExceptionElementWSName) And blnValidated

            ProgressBar.Increment(13)
            Application.DoEvents()

            ' Errors from both second-pass checks are exported together. The exception-sheet check
            ' is given dtXBRLLinkageOCIMain, which holds the accepted linkage rows only after the
            ' linkage pass has run, so the two calls keep this order.
            If tblErrLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(sOriPath, tblErrLog, strErrorWsNme, strAddXBRLTaxonomyOCILinkageWSName)
                GlobalModule.gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ' A False result with an empty log means a check failed without logging a row, for
            ' example when gf_ValidatedImportXBRLOCILinkageExcel caught an exception. In that case
            ' only a generic message can be shown.
            If Not blnValidated Then
                GlobalModule.gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            tblErrLog.Rows.Clear()
            ' Unless the overwrite box is ticked, any staged linkage or exception row that carries
            ' a Fin_XBRL_LinkageCode blocks the whole import. For example, 9 new rows plus 1 row
            ' with a key give iTot = 1, and nothing is saved.
            If chkAllowReimport.Checked = False Then
                Dim iTot As Integer
                iTot = 0
                Dim drArray As DataRow()
                Dim drArrayRowException As DataRow()
                drArray = dtXBRLLinkageOCIMain.Select("Fin_XBRL_LinkageCode <> ''")
                iTot = iTot + drArray.Length
                drArrayRowException = dtXBRLLinkageExceptionRow.Select("Fin_XBRL_LinkageCode <> ''")
                iTot = iTot + drArrayRowException.Length

                If iTot > 0 Then
                    GlobalModule.gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportXBRLLinkageOCI = False
                    Exit Function
                End If
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            ' The audit entry and all the inserts share one transaction, so a failed save also
            ' discards the audit row.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sOriPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                GlobalModule.gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ' On a False result the transaction is rolled back. gf_SaveXBRLLinkageRecord shows an
            ' error itself when it catches an exception, so no message is added here.
            If gf_SaveXBRLLinkageRecord(dtXBRLLinkageOCIMain, dtXBRLLinkageOCI, dtXBRLLinkageExceptionRow, sFin_XBRL_Set_Code) = False Then
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_ImportXBRLLinkageOCI = False
                Exit Function
            End If

            ' The commit is reached only after every main row and its detail and exception rows
            ' were written without a False result.
            FMergeBusiness.clsConnection.gf_CommitTrans()

            ProgressBar.Value = 100
            Application.DoEvents()
        Catch ex As Exception
            ' Any unexpected exception shows its message and shuts Excel down. This matters when
            ' the exception happens before the Interop workbook was closed.
            GlobalModule.gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
            gf_ImportXBRLLinkageOCI = False
        End Try
    End Function
#End Region

#Region " gf_BuildImportDataTable "
    ''' <summary>
    ''' Defines the staging tables with string columns only. Fin_XBRL_LinkageCode is empty for a
    ''' linkage that has no stored key yet and is filled during the save. Code is the field on which
    ''' detail and exception rows are matched to their main row.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageOCI As DataTable, ByRef dtblXBRLLinkageExceptionRow As DataTable)
        ' Holds one row per distinct Code/Description pair, with the resolved source, item, nature
        ' and value-type values.
        With dtblXBRLLinkageMain
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("ObreRixSource", GetType(System.String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(System.String))
            .Columns.Add("Nature", GetType(System.String))
            .Columns.Add("ValueType", GetType(System.String))
        End With

        ' Holds one row per accepted sheet row, with the resolved transaction type and
        ' sub-category keys.
        With dtblXBRLLinkageOCI
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("TransactionType", GetType(System.String))
            .Columns.Add("Fin_From_OtherSubCategoryCode", GetType(System.String))
            .Columns.Add("Fin_To_OtherSubCategoryCode", GetType(System.String))
        End With

        ' Filled by the exception-sheet check in pclsAutomationXBRLCOA, which receives this table
        ' from the caller.
        With dtblXBRLLinkageExceptionRow
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("IsGroup", GetType(System.String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(System.String))
        End With
    End Sub
#End Region

#Region " gf_ValidateLinkageOCIExcelColumnName "
    ''' <summary>
    ''' Checks the sixteen headers of the first table by position, case-insensitively, and renames
    ''' each matching column to the internal name used by the later Item(...) lookups. A mismatch
    ''' does not stop the scan: every column is still checked and each matching one renamed, but the
    ''' result is False. With fewer than sixteen columns, Columns(n) throws, which is caught and
    ''' returned as False. A table with no rows skips every check and returns True.
    ''' </summary>
    Private Function gf_ValidateLinkageOCIExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateLinkageOCIExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' For example, a first header of 'ObreRix Source' lowercases to the
                            ' expected text and is renamed ObreRixSource. A header of 'Source'
                            ' leaves the result False.
                            If .Columns(0).Caption.ToString.ToLower <> "obrerix source" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "ObreRixSource"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "xbrl taxonomy linkage code" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Code"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "xbrl taxonomy linkage description" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Description"
                            End If

                            ' Columns 3 to 9 (D to J) hold the OCI transaction data. Whether those
                            ' cells are required or must be blank depends on the transaction type,
                            ' which the second pass checks.
                            If .Columns(3).Caption.ToString.ToLower <> "oci transaction type" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "TransactionType"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "oci main transaction code" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "OCIMainTranxCode"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "oci main transaction description" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "OCIMainTranx"
                            End If

                            If .Columns(6).Caption.ToString.ToLower <> "oci sub transaction from range code" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "OCIFromSubTranxCode"
                            End If

                            If .Columns(7).Caption.ToString.ToLower <> "oci sub transaction from range description" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "OCIFromSubTranx"
                            End If

                            If .Columns(8).Caption.ToString.ToLower <> "oci sub transaction to range code" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "OCIToSubTranxCode"
                            End If

                            If .Columns(9).Caption.ToString.ToLower <> "oci sub transaction to range description" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "OCIToSubTranx"
                            End If

                            If .Columns(10).Caption.ToString.ToLower <> "xbrl section code" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = "XBRLSectionCode"
                            End If

                            If .Columns(11).Caption.ToString.ToLower <> "xbrl section description" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = "XBRLSection"
                            End If

                            If .Columns(12).Caption.ToString.ToLower <> "xbrl item code" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(12).ColumnName = "XBRLItemCode"
                            End If

                            If .Columns(13).Caption.ToString.ToLower <> "xbrl item description" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(13).ColumnName = "XBRLItem"
                            End If

                            If .Columns(14).Caption.ToString.ToLower <> "nature" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(14).ColumnName = "Nature"
                            End If

                            ' The expected header includes the words '(default is blank)', so the
                            ' template must keep that wording exactly, apart from case.
                            If .Columns(15).Caption.ToString.ToLower <> "value type (default is blank)" Then
                                gf_ValidateLinkageOCIExcelColumnName = False
                            Else
                                .Columns(15).ColumnName = "ValueType"
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateLinkageOCIExcelColumnName = False
        End Try
    End Function
#End Region

#Region " pf_ImportXBRLOCILinkageExcelValidation "
    ''' <summary>
    ''' First pass: checks each X_OCILink row for required values, lengths and stray spaces without
    ''' touching the database, adding one log row per problem. The column letters A to P match the
    ''' positions fixed by the header check. The stages are guarded by bValid, so once a stage
    ''' fails, the later stages of that row are skipped. Within a stage every check runs, so one row
    ''' can log several errors. The row number passed is nRowCnt + 1.
    ''' </summary>
    Private Function pf_ImportXBRLOCILinkageExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim bValid As Boolean
        Dim nRowCnt As Integer
        Dim sNumSpace As String
        Dim sCodeText As String
        Dim sNumDot As String
        Try
            pf_ImportXBRLOCILinkageExcelValidation = True

            Dim tblExcel As DataTable
            With lExcelDataset
                If .Tables.Count > 0 Then
                    tblExcel = .Tables(0)
                    ' An empty table shows NoData and returns False. When the function is reached
                    ' from the import, the caller has already rejected that case.
                    If tblExcel.Rows.Count = 0 Then
                        GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        pf_ImportXBRLOCILinkageExcelValidation = False
                        Exit Function
                    End If

                    For nRowCnt = 0 To tblExcel.Rows.Count - 1

                        bValid = True

                        '/* if ObreRixSource is empty  */
                        If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("ObreRixSource")).Length() = 0 Then
                            ' A missing source skips every other check for the row, because bValid
                            ' guards the later stages. Message index 0 with a field label is the
                            ' form used for every missing-value error in this pass.
                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", nRowCnt + 1, sOriWorksheetName, 0, "ObreRix Source")
                            pf_ImportXBRLOCILinkageExcelValidation = False
                            bValid = False
                        End If

                        If bValid = True Then
                            '/* if Code is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Code")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 0, "XBRL Taxonomy Linkage Code")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                            ' Code rules: at most 8 characters, no leading space and no space
                            ' anywhere. For 'ABCDEFGHI', the length of 9 logs index 1 with 'eight
                            ' (8)'. For 'AB CD', the first character is 'A', so the inner-space
                            ' check logs index 16 with the CodeWithSpace resource text.
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Code")) <> "" Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Code")).Length > 8 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 1, "eight (8)")
                                    pf_ImportXBRLOCILinkageExcelValidation = False
                                    bValid = False
                                End If
                                If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Code")).Length > 0 Then
                                    ' The check reads the raw cell text. A code that starts with a
                                    ' space logs only the leading-space error, not the inner-space
                                    ' one, because the two are in separate branches.
                                    sNumSpace = tblExcel.Rows(nRowCnt).Item("Code").ToString().Substring(0, 1)
                                    If sNumSpace = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 2, "XBRL Taxonomy Linkage Code")
                                        pf_ImportXBRLOCILinkageExcelValidation = False
                                        bValid = False
                                    Else
                                        sCodeText = tblExcel.Rows(nRowCnt).Item("Code").ToString()
                                        If sCodeText.Contains(" ") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 16, FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace"))
                                            pf_ImportXBRLOCILinkageExcelValidation = False
                                            bValid = False
                                        End If
                                    End If
                                End If
                            End If

                            '/* if Description is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Description")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 0, "XBRL Taxonomy Linkage Description")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                            ' Description rules: at most 255 characters and no leading or trailing
                            ' space (indexes 2 and 43). These checks are independent, so ' Cash '
                            ' logs both the leading-space and the trailing-space error.
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Description")) <> "" Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Description")).Length > 255 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 1, "255")
                                    pf_ImportXBRLOCILinkageExcelValidation = False
                                    bValid = False
                                End If
                            End If
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Description")).Length > 0 Then
                                sNumDot = tblExcel.Rows(nRowCnt).Item("Description").ToString().Substring(0, 1)
                                If sNumDot = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 2, "XBRL Taxonomy Linkage Description")
                                    pf_ImportXBRLOCILinkageExcelValidation = False
                                    bValid = False
                                End If
                                ' Takes the last character with Substring(Length - 1, 1). The
                                ' Length > 0 guard above keeps the start index from going
                                ' negative.
                                sNumDot = tblExcel.Rows(nRowCnt).Item("Description").ToString().Substring(tblExcel.Rows(nRowCnt).Item("Description").ToString().Length - 1, 1)
                                If sNumDot = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 43, "XBRL Taxonomy Linkage Description")
                                    pf_ImportXBRLOCILinkageExcelValidation = False
                                    bValid = False
                                End If
                            End If
                        End If
                        ' Transaction type is only checked for presence here. Whether its text
                        ' names a known type is decided in the second pass.
                        If bValid = True Then
                            '/* if TransactionType is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("TransactionType")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", nRowCnt + 1, sOriWorksheetName, 0, "OCI Transaction Type")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                        End If
                        ' The section and item code/description pairs in columns K to N are each
                        ' required here. They are resolved against the database only in the second
                        ' pass.
                        If bValid = True Then
                            '/* if XBRLSection is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("XBRLSectionCode")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", nRowCnt + 1, sOriWorksheetName, 0, "XBRL Section Code")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                            '/* if XBRLSection is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("XBRLSection")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", nRowCnt + 1, sOriWorksheetName, 0, "XBRL Section Description")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                        End If
                        If bValid = True Then
                            '/* if XBRLItem is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("XBRLItemCode")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", nRowCnt + 1, sOriWorksheetName, 0, "XBRL Item Code")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                            '/* if XBRLItem is empty  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("XBRLItem")).Length() = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "N", nRowCnt + 1, sOriWorksheetName, 0, "XBRL Item Description")
                                pf_ImportXBRLOCILinkageExcelValidation = False
                                bValid = False
                            End If
                        End If
                        ' Nature may be left blank, in which case the second pass uses '+'. Any
                        ' value given must be exactly '+' or '-'; otherwise index 19 is logged
                        ' against column O. Value Type in column P has no check in this pass.
                        If bValid = True Then
                            '/* if value of Nature currently is available  */
                            If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Nature")) <> "" Then
                                '/* if value of Nature  not insert as "+" or "-" => throw error */
                                If tblExcel.Rows(nRowCnt).Item("Nature") <> "+" And tblExcel.Rows(nRowCnt).Item("Nature") <> "-" Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "O", nRowCnt + 1, sOriWorksheetName, 19, "")
                                    pf_ImportXBRLOCILinkageExcelValidation = False
                                    bValid = False
                                End If
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_ImportXBRLOCILinkageExcelValidation = False
        End Try
    End Function
#End Region

#Region " gf_ValidatedImportXBRLOCILinkageExcel "
    ''' <summary>
    ''' Second pass: for each sheet row, text is resolved to database keys in a fixed order: source,
    ''' linkage, transaction type, OCI main and sub categories, section, item, value type.
    ''' Duplicates are checked against the database and against rows accepted earlier in the sheet.
    ''' A row that passes every stage adds a detail row to dtblXBRLLinkageOCI, and also a main row
    ''' if its Code/Description pair is new. Order matters because later lookups use keys found
    ''' earlier, and the in-sheet checks see only preceding rows.
    ''' </summary>
    Private Function gf_ValidatedImportXBRLOCILinkageExcel(ByRef sFin_XBRL_Set_Code As String, ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageOCI As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim bValid As Boolean
        Dim nRowCnt As Integer
        Dim sTranxType As String
        Dim sOCIMainCode As String
        Dim sOCIFromSubCode As String
        Dim sOCIToSubCode As String
        Dim sXBRLSection As String
        Dim sNature As String
        Dim sValueType As String
        Dim sAmountType As String
        Dim sIntegrateSource As String
        Dim sFin_XBRL_LinkageCode As String
        Dim sFin_XBRL_Item_Code As String
        Dim sTempDesc As String
        Dim sTempCode As String
        Dim sTempDescFull As String
        Dim sTempCodeFull As String
        Dim drArray() As DataRow
        Dim drNew As DataRow
        Dim sTempCodeFromSub As String
        Dim sTempCodeToSub As String

        Try
            gf_ValidatedImportXBRLOCILinkageExcel = True

            Dim tblExcel As DataTable
            With lExcelDataset
                If .Tables.Count > 0 Then
                    tblExcel = .Tables(0)
                    If tblExcel.Rows.Count > 0 Then
                        For nRowCnt = 0 To tblExcel.Rows.Count - 1
                            ' Every per-row key is reset, so a value resolved for one row cannot
                            ' carry over into the next row's lookups or staged data.
                            bValid = True
                            sIntegrateSource = ""
                            sFin_XBRL_LinkageCode = ""
                            sTranxType = ""
                            sOCIMainCode = ""
                            sOCIFromSubCode = ""
                            sOCIToSubCode = ""
                            sXBRLSection = ""
                            sFin_XBRL_Item_Code = ""
                            sNature = ""
                            sValueType = ""
                            sAmountType = ""
                            sTempCodeFromSub = ""
                            sTempCodeToSub = ""

                            '/* if ObreRixSource is available */
                            If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource("3", 0, Trim(tblExcel.Rows(nRowCnt).Item("ObreRixSource")), sIntegrateSource) = False Then
                                Dim sThrowMsg As String = ""
                                If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource("3", 1, Trim(tblExcel.Rows(nRowCnt).Item("ObreRixSource")), sThrowMsg) = False Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", nRowCnt + 1, sOriWorksheetName, 16, sThrowMsg)
                                    gf_ValidatedImportXBRLOCILinkageExcel = False
                                    bValid = False
                                End If
                            End If

                            If bValid = True Then
                                '/* get XBRLLinkage should be exist at Fin Database first*/
                                Call pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkage(Trim(tblExcel.Rows(nRowCnt).Item("Code")), Trim(tblExcel.Rows(nRowCnt).Item("Description")), "3", sFin_XBRL_LinkageCode)
                                ' An empty key after this call marks the row as a new linkage. The
                                ' checks against stored records and the in-sheet clash checks
                                ' below run only for such rows. A row that got a key is treated as
                                ' existing, which the reimport gate and the save's detail delete
                                ' depend on.
                                If sFin_XBRL_LinkageCode = "" Then
                                    If pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkageDuplicated(Trim(tblExcel.Rows(nRowCnt).Item("Code")), Trim(tblExcel.Rows(nRowCnt).Item("Description")), "3") = True Then
                                        '/* throw error whether has duplicated record with XBRLLinkage Fin Database */
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 12, "XBRL Taxonomy Linkage")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            If bValid = True Then
                                ' For a new pair, a clash reported on the Description side is
                                ' logged against column C, separately from the Code-side clash
                                ' logged against column B above.
                                If sFin_XBRL_LinkageCode = "" Then
                                    '/* if Description already exists with another code at Fin Database */
                                    If pclsAutomationXBRLCOA.gf_ValidatedXBRLLinkageDescDuplicated(Trim(tblExcel.Rows(nRowCnt).Item("Code")), Trim(tblExcel.Rows(nRowCnt).Item("Description")), "3") = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 12, "XBRL Taxonomy Linkage")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            If bValid = True Then
                                '/* validate existed data and data insert/update from current excel sheet */
                                If sFin_XBRL_LinkageCode = "" Then
                                    If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                        ' Single quotes are doubled because the values are placed
                                        ' inside quoted DataTable.Select literals; for example, a
                                        ' code of O'B becomes 'O''B' in the filter.
                                        sTempCode = Trim(tblExcel.Rows(nRowCnt).Item("Code"))
                                        sTempCode = sTempCode.Replace("'", "''")
                                        sTempDesc = Trim(tblExcel.Rows(nRowCnt).Item("Description"))
                                        sTempDesc = sTempDesc.Replace("'", "''")
                                        ' Catches the same Code accepted earlier in the sheet with
                                        ' a different Description. For example, row 1 'L01'/'Cash'
                                        ' followed by row 2 'L01'/'Bank' logs index 14 on column B
                                        ' for row 2.
                                        drArray = dtblXBRLLinkageMain.Select("Code = '" & sTempCode & "' AND Description <> '" & sTempDesc & "'")
                                        If drArray.Length > 0 Then
                                            '/* if value of combination of code and description for certain row of excel 
                                            '   already exists=> throw error */
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 14, "XBRL Taxonomy Linkage")
                                            gf_ValidatedImportXBRLOCILinkageExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If
                            End If

                            If bValid = True Then
                                '/* validate existed data and data insert/update from current excel sheet */
                                If sFin_XBRL_LinkageCode = "" Then
                                    If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                        sTempCode = Trim(tblExcel.Rows(nRowCnt).Item("Code"))
                                        sTempCode = sTempCode.Replace("'", "''")
                                        sTempDesc = Trim(tblExcel.Rows(nRowCnt).Item("Description"))
                                        sTempDesc = sTempDesc.Replace("'", "''")
                                        ' Mirror check for a different Code with the same
                                        ' Description. For example, row 3 'L02'/'Cash' after row 1
                                        ' above logs index 15 on column C.
                                        drArray = dtblXBRLLinkageMain.Select("Code <> '" & sTempCode & "' AND Description = '" & sTempDesc & "'")
                                        If drArray.Length > 0 Then
                                            '/* if value of combination of code and description for certain row of excel 
                                            '   already exists=> throw error */
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 15, "XBRL Taxonomy Linkage")
                                            gf_ValidatedImportXBRLOCILinkageExcel = False
                                            bValid = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Applies to new and existing pairs alike: a Code/Description pair may
                            ' appear on only one accepted sheet row, so a second 'L01'/'Cash' row
                            ' logs index 5.
                            If bValid = True Then
                                '/* if Code already exist with insert/update from excel sheet till that row */
                                If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                    sTempCodeFull = Trim(tblExcel.Rows(nRowCnt).Item("Code"))
                                    sTempCodeFull = sTempCodeFull.Replace("'", "''")
                                    sTempDescFull = Trim(tblExcel.Rows(nRowCnt).Item("Description"))
                                    sTempDescFull = sTempDescFull.Replace("'", "''")
                                    drArray = dtblXBRLLinkageMain.Select("Code = '" & sTempCodeFull & "' AND Description = '" & sTempDescFull & "'")
                                    If drArray.Length > 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 5, "XBRL Taxonomy Linkage")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            ' The transaction type description is resolved to its ParameterID in
                            ' sTranxType. On failure, the error text is the allowed-values list
                            ' built by mode 1, which always returns False.
                            If bValid = True Then
                                '/* if TranxType is available */
                                If gf_ValidatedOCITranxType(0, Trim(tblExcel.Rows(nRowCnt).Item("TransactionType")), sTranxType) = False Then
                                    Dim sThrowMsg As String = ""
                                    If gf_ValidatedOCITranxType(1, Trim(tblExcel.Rows(nRowCnt).Item("TransactionType")), sThrowMsg) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", nRowCnt + 1, sOriWorksheetName, 16, sThrowMsg)
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            ' For ParameterIDs 4 and 5, the OCI main code and description must be
                            ' blank, and index 30 is logged if either is filled. Every other type
                            ' requires both. The same rule repeats below for the From range (G/H)
                            ' and the To range (I/J).
                            If bValid = True Then
                                '/* if TranxType included reserve OCI and Disposal & Reclassfication OCI
                                '   the require enter OCI Main transaction */
                                If sTranxType = "4" Or sTranxType = "5" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIMainTranxCode")).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", nRowCnt + 1, sOriWorksheetName, 30, "")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIMainTranx")).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", nRowCnt + 1, sOriWorksheetName, 30, "")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                Else
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIMainTranxCode")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", nRowCnt + 1, sOriWorksheetName, 0, "OCI Main Transaction Code")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIMainTranx")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", nRowCnt + 1, sOriWorksheetName, 0, "OCI Main Transaction Description")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            ' When both main fields are present, the pair is resolved to its
                            ' category key, sOCIMainCode. The sub-range lookups below need that
                            ' key, so this step must run first. For types 4 and 5 the fields are
                            ' blank, and sOCIMainCode stays empty.
                            If bValid = True Then
                                '/* if OCI Main Tranx is available */
                                If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIMainTranxCode")) <> "" And _
                                    FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIMainTranx")) <> "" Then
                                    If gf_ValidatedOCIMainTranx(Trim(tblExcel.Rows(nRowCnt).Item("OCIMainTranxCode")), Trim(tblExcel.Rows(nRowCnt).Item("OCIMainTranx")), sOCIMainCode) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", nRowCnt + 1, sOriWorksheetName, 26, "OCI Main Transaction")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            If bValid = True Then
                                '/* if TranxType included reserve OCI and Disposal & Reclassfication OCI
                                '   the require enter OCI Main transaction */
                                If sTranxType = "4" Or sTranxType = "5" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranxCode")).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", nRowCnt + 1, sOriWorksheetName, 30, "")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranx")).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", nRowCnt + 1, sOriWorksheetName, 30, "")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                Else
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranxCode")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", nRowCnt + 1, sOriWorksheetName, 0, "OCI Sub Transaction From Range Code")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranx")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", nRowCnt + 1, sOriWorksheetName, 0, "OCI Sub Transaction From Range Description")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            ' The From sub category must belong to the resolved main category,
                            ' because the lookup filters on sOCIMainCode. A sub category filed
                            ' under another main category logs index 34.
                            If bValid = True Then
                                '/* if OCI Sub Transaction From is available */
                                If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranxCode")) <> "" And _
                                    FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranx")) <> "" Then
                                    If gf_ValidatedOCISubTranx(Trim(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranxCode")), Trim(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranx")), sOCIMainCode, sOCIFromSubCode) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", nRowCnt + 1, sOriWorksheetName, 34, "OCI Sub Transaction From Range")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            If bValid = True Then
                                '/* if TranxType included reserve OCI and Disposal & Reclassfication OCI
                                '   the require enter OCI Main transaction */
                                If sTranxType = "4" Or sTranxType = "5" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranxCode")).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", nRowCnt + 1, sOriWorksheetName, 30, "")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranx")).Length <> 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", nRowCnt + 1, sOriWorksheetName, 30, "")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                Else
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranxCode")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", nRowCnt + 1, sOriWorksheetName, 0, "OCI Sub Transaction To Range Code")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                    If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranx")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", nRowCnt + 1, sOriWorksheetName, 0, "OCI Sub Transaction To Range Description")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            If bValid = True Then
                                '/* if OCI Sub Transaction To is available */
                                If FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranxCode")) <> "" And _
                                    FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranx")) <> "" Then
                                    If gf_ValidatedOCISubTranx(Trim(tblExcel.Rows(nRowCnt).Item("OCIToSubTranxCode")), Trim(tblExcel.Rows(nRowCnt).Item("OCIToSubTranx")), sOCIMainCode, sOCIToSubCode) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", nRowCnt + 1, sOriWorksheetName, 34, "OCI Sub Transaction To Range")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            ' The range check compares the sheet codes as strings, not the
                            ' resolved keys. For example, From 'S020' with To 'S010' fails because
                            ' 'S020' sorts after 'S010', and the error is logged on column G.
                            If bValid = True Then
                                '* If both OCI Sub Transaction From and To are available, From cannot be greater than To
                                If sOCIFromSubCode <> "" And sOCIToSubCode <> "" Then
                                    sTempCodeFromSub = FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIFromSubTranxCode"))
                                    sTempCodeToSub = FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("OCIToSubTranxCode"))
                                    If FMergeBusiness.clsExtended.IsDBStrNull(sTempCodeFromSub) > FMergeBusiness.clsExtended.IsDBStrNull(sTempCodeToSub) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", nRowCnt + 1, sOriWorksheetName, 6, "ErrRange")
                                        gf_ValidatedImportXBRLOCILinkageExcel = False
                                        bValid = False
                                    End If
                                End If
                            End If

                            ' The section is looked up with the resolved source and the selected
                            ' set. Its key in sXBRLSection then restricts the item lookup below,
                            ' so these two steps must stay in this order.
                            If bValid = True Then
                                '/* if XBRLSection is available */
                                If pclsAutomationXBRLCOA.gf_ValidatedXBRLSection(Trim(tblExcel.Rows(nRowCnt).Item("XBRLSectionCode")), Trim(tblExcel.Rows(nRowCnt).Item("XBRLSection")), sIntegrateSource, sFin_XBRL_Set_Code, sXBRLSection) = False Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", nRowCnt + 1, sOriWorksheetName, 22, "XBRL Section")
                                    gf_ValidatedImportXBRLOCILinkageExcel = False
                                    bValid = False
                                End If
                            End If

                            If bValid = True Then
                                '/* if XBRLItem is available */
                                If pclsAutomationXBRLCOA.gf_ValidatedXBRLItem(Trim(tblExcel.Rows(nRowCnt).Item("XBRLItemCode")), Trim(tblExcel.Rows(nRowCnt).Item("XBRLItem")), sFin_XBRL_Set_Code, sXBRLSection, sFin_XBRL_Item_Code) = False Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", nRowCnt + 1, sOriWorksheetName, 24, "XBRL Item")
                                    gf_ValidatedImportXBRLOCILinkageExcel = False
                                    bValid = False
                                End If
                            End If

                            '/* if Nature is available */
                            If Trim(FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Nature"))) <> "" Then
                                ' Nature is worked out even for rows that already failed, but it
                                ' is used only when the row is staged. The first pass has already
                                ' limited non-blank values to '+' or '-'.
                                sNature = Trim(FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("Nature")))
                            Else
                                '/* default Nature will be "+" if DB is null */
                                sNature = "+"
                            End If

                            ' A blank Value Type is stored as '0'. A value that is given is
                            ' resolved to sValueType and then checked against the amount type of
                            ' the item found above, so this step must follow the item lookup.
                            If bValid = True Then
                                '* check if ValueType is empty, then default value to 0 (""), if not empty then check if valid for value type
                                If Trim(FMergeBusiness.clsExtended.IsDBStrNull(tblExcel.Rows(nRowCnt).Item("ValueType"))) <> "" Then
                                    If pclsAutomationXBRLCOA.gf_ValidatedValueType(0, Trim(tblExcel.Rows(nRowCnt).Item("ValueType")), sValueType) = False Then
                                        Dim sThrowMsg As String = ""
                                        If pclsAutomationXBRLCOA.gf_ValidatedValueType(1, Trim(tblExcel.Rows(nRowCnt).Item("ValueType")), sThrowMsg) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "P", nRowCnt + 1, sOriWorksheetName, 16, sThrowMsg)
                                            gf_ValidatedImportXBRLOCILinkageExcel = False
                                            bValid = False
                                        End If
                                    End If

                                    If bValid = True Then
                                        '* check if the ValueType allow to apply to current XBRLItem (Amount type)
                                        Call pclsAutomationXBRLCOA.gf_RetrieveXBRLItemAmtType(sFin_XBRL_Item_Code, sAmountType)
                                        Dim sThrowMsg As String = ""
                                        If pclsAutomationXBRLCOA.gf_ValidatedValueTypeWithAmtType(sAmountType, sValueType, sThrowMsg) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "P", nRowCnt + 1, sOriWorksheetName, 16, sThrowMsg)
                                            gf_ValidatedImportXBRLOCILinkageExcel = False
                                            bValid = False
                                        End If
                                    End If
                                Else
                                    sValueType = "0"
                                End If
                            End If

                            ' Reached only when every stage passed, so a row with any logged error
                            ' adds nothing to the staging tables.
                            If bValid = True Then
                                '/* if data still not exist, then insert into DataTable */
                                sTempCode = Trim(tblExcel.Rows(nRowCnt).Item("Code"))
                                sTempCode = sTempCode.Replace("'", "''")
                                sTempDesc = Trim(tblExcel.Rows(nRowCnt).Item("Description"))
                                sTempDesc = sTempDesc.Replace("'", "''")
                                ' Keeps one main row per Code/Description pair.
                                ' Fin_XBRL_LinkageCode stays empty for a new pair until the save
                                ' fills it in.
                                drArray = dtblXBRLLinkageMain.Select("Code = '" & sTempCode & "' AND Description = '" & sTempDesc & "'")
                                If drArray.Length = 0 Then
                                    drNew = dtblXBRLLinkageMain.NewRow
                                    drNew.Item("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                                    drNew.Item("Code") = Trim(tblExcel.Rows(nRowCnt).Item("Code"))
                                    drNew.Item("Description") = Trim(tblExcel.Rows(nRowCnt).Item("Description"))
                                    drNew.Item("ObreRixSource") = sIntegrateSource
                                    drNew.Item("Fin_XBRL_Item_Code") = sFin_XBRL_Item_Code
                                    drNew.Item("Nature") = sNature
                                    drNew.Item("ValueType") = sValueType
                                    dtblXBRLLinkageMain.Rows.Add(drNew)
                                End If

                                '/* insert OCI detail into DataTable */
                                drNew = dtblXBRLLinkageOCI.NewRow
                                drNew.Item("Fin_XBRL_LinkageCode") = sIntegrateSource
                                ' gf_SaveXBRLLinkageOCIRecord later finds detail rows by Code
                                ' alone and sends empty sub keys as 0.
                                drNew.Item("Code") = Trim(tblExcel.Rows(nRowCnt).Item("Code"))
                                drNew.Item("TransactionType") = sTranxType

                                drNew.Item("Fin_From_OtherSubCategoryCode") = sOCIFromSubCode
                                drNew.Item("Fin_To_OtherSubCategoryCode") = sOCIToSubCode
                                dtblXBRLLinkageOCI.Rows.Add(drNew)
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' An unexpected error is reported and the pass returns False. Rows staged so far stay
            ' in the tables, but the caller stops before saving.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportXBRLOCILinkageExcel = False
        End Try
    End Function
#End Region

#Region " gf_ValidatedOCITranxType "
    ''' <summary>
    ''' With iType 0, looks up the exact description among the XBRLOCIType parameters and returns
    ''' True with its ParameterID in sReturnMsg. With any other iType it never returns True; it only
    ''' fills sReturnMsg with the allowed descriptions for an error message. No match, an empty list
    ''' or an exception gives False and leaves sReturnMsg unchanged.
    ''' </summary>
    Public Function gf_ValidatedOCITranxType(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedOCITranxType = False
            Dim strSQLScript As String = ""
            Dim dsRetrieval As New DataSet

            '/* retrieve XBRL Tranx based on entered Code or Description*/
            strSQLScript = "SELECT ParameterID, Description " & _
                           "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLOCIType' "

            If iType = 0 Then
                Dim sTranxDesc As String = sDesc
                ' Quotes are doubled because the text is embedded in a SQL string literal.
                sTranxDesc = sTranxDesc.Replace("'", "''")
                strSQLScript += " AND Description = '" & sTranxDesc & "'"
            Else
                ' This clause gets its leading space from the trailing space of the base query.
                strSQLScript += "ORDER BY ParameterID"
            End If

            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLScript)
            With dsRetrieval
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedOCITranxType = True
                                sReturnMsg = .Rows(0).Item("ParameterID")
                            Else
                                ' For example, with descriptions A and B the loop builds "You are
                                ' just allowed to define ''A'' or ''B'' or ". It then removes the
                                ' last three characters, 'or ', and appends the ending, giving
                                ' "You are just allowed to define ''A'' or ''B'' on this field".
                                sReturnMsg = "You are just allowed to define "
                                Dim i As Integer
                                For i = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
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
            gf_ValidatedOCITranxType = False
        End Try
    End Function
#End Region

#Region " gf_ValidatedOCIMainTranx "
    ''' <summary>
    ''' Resolves an OCI main transaction within the current group; the code and the description must
    ''' both match. The first row's Fin_OtherCategoryCode is returned through
    ''' sFin_OtherCategoryCode. No row or an exception gives False and leaves the output unchanged.
    ''' </summary>
    Private Function gf_ValidatedOCIMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_OtherCategoryCode As String) As Boolean
        Try
            gf_ValidatedOCIMainTranx = False
            Dim strSQLScript As String = ""
            Dim dsRetrieval As New DataSet
            Dim Code As String
            Dim Desc As String

            Code = sCode
            Code = Code.Replace("'", "''")
            Desc = sDesc
            Desc = Desc.Replace("'", "''")

            strSQLScript = "SELECT Fin_OtherCategoryCode, OtherCategoryCode, Description " & _
                        "FROM Trx_OtherCategory WITH (NOLOCK) " & _
                        "WHERE GroupCode = " & "'" & FMergeBusiness.clsData.GroupId & "' " & _
                        "AND OtherCategoryCode = " & "'" & Code & "'" & " " & _
                        "AND Description = " & "'" & Desc & "'"

            ' Both values are matched exactly as text, after the caller has trimmed them.
            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLScript)
            With dsRetrieval
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read; any further matches are
                            ' ignored.
                            sFin_OtherCategoryCode = .Rows(0).Item("Fin_OtherCategoryCode")
                            gf_ValidatedOCIMainTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedOCIMainTranx = False
        End Try
    End Function
#End Region

#Region " gf_ValidatedOCISubTranx "
    ''' <summary>
    ''' Resolves a sub transaction code and description within the current group and under the given
    ''' main category key, so a sub category filed under another main category is not found. The
    ''' first match's Fin_OtherSubCategoryCode is returned through the last argument, and no match
    ''' leaves it unchanged.
    ''' </summary>
    Private Function gf_ValidatedOCISubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_OtherCategoryCode As String, ByRef sFin_OtherSubCategoryCode As String) As Boolean
        Try
            gf_ValidatedOCISubTranx = False
            Dim strSQLScript As String = ""
            Dim dsRetrieval As New DataSet
            Dim Code As String
            Dim Desc As String

            Code = sCode
            Code = Code.Replace("'", "''")
            Desc = sDesc
            Desc = Desc.Replace("'", "''")

            strSQLScript = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode, Description, " & _
                            "Fin_OtherCategoryCode " & _
                            "FROM Trx_OtherSubCategory WITH (NOLOCK) " & _
                            "WHERE GroupCode = " & "'" & FMergeBusiness.clsData.GroupId & "' " & _
                            "AND OtherSubCategoryCode = " & "'" & Code & "'" & " " & _
                            "AND       Description = " & "'" & Desc & "'" & " " & _
                            "AND Fin_OtherCategoryCode = " & "'" & sFin_OtherCategoryCode & "'"

            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLScript)
            With dsRetrieval
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_OtherSubCategoryCode = .Rows(0).Item("Fin_OtherSubCategoryCode")
                            gf_ValidatedOCISubTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedOCISubTranx = False
        End Try
    End Function
#End Region

#Region " gf_SaveXBRLLinkageRecord "
    ''' <summary>
    ''' Writes the staging tables one linkage at a time, inside the caller's transaction. For each
    ''' main row, the detail records of an existing linkage are deleted and the main record is
    ''' saved. A new key is then copied into the matching detail and exception rows. Finally, the
    ''' OCI detail rows and exception rows for that Code are written. The first failure returns
    ''' False and leaves the rollback to the caller.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageRecord(ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageOCI As DataTable, ByRef dtblXBRLLinkageExceptionRow As DataTable, ByRef sFin_XBRL_Set_Code As String) As Boolean

        Dim nRow As Integer
        Dim sFin_XBRL_LinkageCode As String
        Dim sCode As String
        Dim sDesc As String
        Dim sFin_XBRL_Item_Code As String
        Dim sValueType As String
        Dim sIntiSource As String
        Dim sNature As String
        Dim sTempCode As String

        Dim drNew As DataRow()
        Dim ndxd As Integer
        Dim drRowException As DataRow()
        Dim ndxg As Integer

        Try
            gf_SaveXBRLLinkageRecord = True

            sFin_XBRL_LinkageCode = ""
            sCode = ""
            sDesc = ""
            sIntiSource = ""
            sFin_XBRL_Item_Code = ""
            sNature = ""
            sValueType = ""
            sTempCode = ""

            With dtblXBRLLinkageMain
                If .Rows.Count > 0 Then
                    For nRow = 0 To .Rows.Count - 1
                        ' Reset for every row so that sTempCode, which the main-record call
                        ' receives by reference, never carries the previous linkage's key into
                        ' this row's detail saves.
                        sFin_XBRL_LinkageCode = ""
                        sCode = ""
                        sDesc = ""
                        sIntiSource = ""
                        sFin_XBRL_Item_Code = ""
                        sNature = ""
                        sValueType = ""
                        sTempCode = ""
                        sFin_XBRL_LinkageCode = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("Fin_XBRL_LinkageCode")))
                        sCode = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("Code")))
                        sDesc = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("Description")))
                        sIntiSource = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("ObreRixSource")))
                        sFin_XBRL_Item_Code = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("Fin_XBRL_Item_Code")))
                        sNature = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("Nature")))
                        sValueType = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(nRow).Item("ValueType")))

                        ' Only linkages that received a key during validation have their old
                        ' details removed first. This is the overwrite behaviour that the reimport
                        ' gate allows when the box is ticked.
                        If sFin_XBRL_LinkageCode <> "" Then
                            If pclsAutomationXBRLCOA.gf_DeleteXBRLLinkageDetailRecord(sFin_XBRL_LinkageCode) = False Then
                                gf_SaveXBRLLinkageRecord = False
                                Exit Function
                            End If
                        End If

                        ' The main record is saved with M_XBRL_Linkage_OCI as the target name.
                        ' sTempCode, passed by reference, is the value the following detail saves
                        ' use as the linkage key.
                        If pclsAutomationXBRLCOA.gf_SaveXBRLLinkageMainRecord(sFin_XBRL_LinkageCode, sCode, sDesc, sIntiSource, sFin_XBRL_Item_Code, sNature, sValueType, sTempCode, "M_XBRL_Linkage_OCI") = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If

                        ' For a new linkage, staged rows that still have an empty key and this
                        ' Code get the returned key written into them, so they are tied to the
                        ' record just created.
                        If sFin_XBRL_LinkageCode = "" Then
                            If FMergeBusiness.clsExtended.IsDBStrNull(sTempCode) <> "" Then
                                Dim sTempCodeReplace As String = ""
                                sTempCodeReplace = sCode
                                ' Quotes are doubled for the Select filter literal.
                                sTempCodeReplace = sTempCodeReplace.Replace("'", "''")
                                'update old pk to all detail tab table 
                                If Not dtblXBRLLinkageOCI Is Nothing Then
                                    If dtblXBRLLinkageOCI.Rows.Count > 0 Then
                                        drNew = dtblXBRLLinkageOCI.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & sTempCodeReplace & "'")
                                        If drNew.Length > 0 Then
                                            For ndxd = 0 To drNew.Length - 1
                                                drNew(ndxd).Item("Fin_XBRL_LinkageCode") = sTempCode
                                            Next
                                        End If
                                    End If
                                End If
                                If Not dtblXBRLLinkageExceptionRow Is Nothing Then
                                    If dtblXBRLLinkageExceptionRow.Rows.Count > 0 Then
                                        drRowException = dtblXBRLLinkageExceptionRow.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & sTempCodeReplace & "'")
                                        If drRowException.Length > 0 Then
                                            For ndxg = 0 To drRowException.Length - 1
                                                drRowException(ndxg).Item("Fin_XBRL_LinkageCode") = sTempCode
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' The OCI detail rows are written with the returned key, then the
                        ' exception rows for the same Code are written through
                        ' pclsAutomationXBRLCOA.
                        If gf_SaveXBRLLinkageOCIRecord(sTempCode, sCode, dtblXBRLLinkageOCI) = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If

                        '/* save data into XBRL row exception table */
                        If pclsAutomationXBRLCOA.gf_SaveXBRLExceptionElementRecord(sTempCode, sCode, dtblXBRLLinkageExceptionRow) = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveXBRLLinkageRecord = False
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "gf_SaveXBRLLinkageOCIRecord"
    ''' <summary>
    ''' Inserts every OCI detail row whose Code matches, with one stored-procedure call per row. The
    ''' same four parameter objects are reused, and only their values change. All four are typed
    ''' Int, so the string values from the staging table are converted when the command runs, and an
    ''' empty From or To sub key is sent as 0. For example, TransactionType '4' with both sub keys
    ''' empty is sent as 4, 0, 0.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageOCIRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef dtblXBRLLinkageOCI As DataTable) As Boolean
        Try
            gf_SaveXBRLLinkageOCIRecord = True

            Dim sqlComm As String = "Finproc_M_XBRL_Linkage_OCIInsert"
            Dim drNewDetail As DataRow()
            Dim nRowD As Integer

            Dim prmLinkageCode As New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            Dim prmTransactionType As New SqlParameter("@TransactionType", SqlDbType.Int)
            Dim prmFromSubCode As New SqlParameter("@Fin_From_OtherSubCategoryCode", SqlDbType.Int)
            Dim prmToSubCode As New SqlParameter("@Fin_To_OtherSubCategoryCode", SqlDbType.Int)

            Dim sCodeReplace As String
            ' The linkage key is the same for every detail row of this Code, so it is set once,
            ' outside the loop.
            prmLinkageCode.Value = sFinCode
            sCodeReplace = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            drNewDetail = dtblXBRLLinkageOCI.Select("Code = '" & sCodeReplace & "'")
            If drNewDetail.Length > 0 Then
                For nRowD = 0 To drNewDetail.Length - 1
                    prmTransactionType.Value = FMergeBusiness.clsExtended.IsDBStrNull(drNewDetail(nRowD).Item("TransactionType"))
                    If FMergeBusiness.clsExtended.IsDBStrNull(drNewDetail(nRowD).Item("Fin_From_OtherSubCategoryCode")) <> "" Then
                        prmFromSubCode.Value = FMergeBusiness.clsExtended.IsDBStrNull(drNewDetail(nRowD).Item("Fin_From_OtherSubCategoryCode"))
                    Else
                        prmFromSubCode.Value = 0
                    End If
                    If FMergeBusiness.clsExtended.IsDBStrNull(drNewDetail(nRowD).Item("Fin_To_OtherSubCategoryCode")) <> "" Then
                        prmToSubCode.Value = FMergeBusiness.clsExtended.IsDBStrNull(drNewDetail(nRowD).Item("Fin_To_OtherSubCategoryCode"))
                    Else
                        prmToSubCode.Value = 0
                    End If
                    ' Any exception from a call is reported and turns into a False result, which
                    ' makes the import roll back.
                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sqlComm, prmLinkageCode, prmTransactionType, prmFromSubCode, prmToSubCode)
                Next
            End If
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLLinkageOCIRecord = False
        End Try
    End Function
#End Region

#Region " gf_ExportTemplate "
    ''' <summary>
    ''' Builds an Excel template in the folder from txtDefaultLoc, holding the stored linkages of
    ''' the selected set plus lookup listings. The file name is either the default built from the
    ''' set text and group name or the typed name, with disallowed characters replaced. An existing
    ''' file is replaced only after the user agrees. The tables are cleared and refilled, rendered
    ''' through the report, the sheets renamed, and an audit row written last.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Dim sPath As String
        Dim sRDLCFileName As String
        Dim sReportPath As String
        Dim sReportTitle As String
        Dim sSignCompany As String
        Dim result As DialogResult
        Dim reportTemp As Microsoft.Reporting.WinForms.ReportViewer
        Dim sFileName As String
        Dim sTemplateName As String
        Try
            gf_ExportTemplate = True

            sPath = txtDefaultLoc.Text.Trim
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' For example, set text 'S1' and group name 'G' give
                ' 'XBRLTaxonomy_OCILinkage_Automation_S1 G' before the character replacement on
                ' the next line.
                sFileName = "XBRLTaxonomy_OCILinkage_Automation_" & cboXBRLSet.Text & " " & FMergeBusiness.clsData.GroupName
            Else
                sFileName = txtFileName.Text.Trim
            End If
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The existence check uses the cleaned name plus '.xls', the same name that
            ' gf_ChangeWorksheetName opens afterwards.
            If System.IO.File.Exists(sPath & "\" & sFileName & ".xls") = True Then
                result = GlobalModule.gclsError.gf_DialogResult("OverWriteExcel")
                If result <> Windows.Forms.DialogResult.Yes Then
                    GlobalModule.gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' Must run before the tables are filled, because the export tables are class fields
            ' that still hold the previous export's rows and columns.
            Call gf_ClearDatatable()

            If gf_InitializeExportDataTable(cboXBRLSet) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            sReportTitle = ""
            reportTemp = New Microsoft.Reporting.WinForms.ReportViewer
            ' The RDLC file, dataset name, sign-company label and template name are fixed strings.
            ' They are passed with lDSExport to the shared report-to-Excel routine.
            sRDLCFileName = "XBRLOCIAutomation.rdlc" 'RDLC file name
            sReportPath = "DS_Temp_Rpt_QuanliyingSummary" 'Name of DataSet
            sSignCompany = "XBRLTaxonomy_OCILinkage_Automation"
            sTemplateName = "ABC" 'excel file template name
            Call pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, reportTemp, lDSExport, sSignCompany, sReportPath, sRDLCFileName, sFileName, sTemplateName, sReportTitle, sPath, "")
            ' Runs after the workbook has been written, reopening it to rename the generated
            ' sheets. Its exceptions propagate into the Catch below.
            Call gf_ChangeWorksheetName(sPath, sFileName)

            ' The audit entry is written only after the file exists. A failed audit returns False
            ' even though the file has already been created.
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sPath, sFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If
        Catch ex As Exception
            Dim errMsg As String = ex.Message
            ' A file-in-use error is replaced by a shorter message; any other error text is shown
            ' unchanged, as a warning.
            If errMsg.Contains("The process cannot access the file") = True And errMsg.Contains("because it is being used by another process") Then
                errMsg = "The process cannot access to the Excel file because it is already open"
            End If
            GlobalModule.gclsError.gf_ErrorHandler(errMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try
    End Function
#End Region

#Region " gf_ClearDatatable "
    ''' <summary>
    ''' Empties the nine export tables and redefines their columns, all as strings, so every export
    ''' starts from the same layout. Exceptions are swallowed, so a failure here is not reported and
    ''' the filling step runs on whatever state remains.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportRowException.Rows.Clear()
            dtExportRowException.Columns.Clear()
            dtExportObreRixSource.Rows.Clear()
            dtExportObreRixSource.Columns.Clear()
            dtExportTranxType.Rows.Clear()
            dtExportTranxType.Columns.Clear()
            dtExportOCISubTranx.Rows.Clear()
            dtExportOCISubTranx.Columns.Clear()
            dtExportTaxonomyItem.Rows.Clear()
            dtExportTaxonomyItem.Columns.Clear()
            dtExportNature.Rows.Clear()
            dtExportNature.Columns.Clear()
            dtExportValueType.Rows.Clear()
            dtExportValueType.Columns.Clear()
            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()

            ' The column names match the aliases of the main export query, because
            ' gf_InitializeExportDataTable copies the rows field by field using those names.
            With dtExportMain
                .Columns.Add("Code", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
                .Columns.Add("ObreRixSource", System.Type.GetType("System.String"))
                .Columns.Add("TranxType", System.Type.GetType("System.String"))
                .Columns.Add("OCIMainTranxCode", System.Type.GetType("System.String"))
                .Columns.Add("OCIMainTranx", System.Type.GetType("System.String"))
                .Columns.Add("FromOCISubTranxCode", System.Type.GetType("System.String"))
                .Columns.Add("FromOCISubTranx", System.Type.GetType("System.String"))
                .Columns.Add("ToOCISubTranxCode", System.Type.GetType("System.String"))
                .Columns.Add("ToOCISubTranx", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSectionCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSection", System.Type.GetType("System.String"))
                .Columns.Add("XBRLItemCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLItem", System.Type.GetType("System.String"))
                .Columns.Add("Nature", System.Type.GetType("System.String"))
                .Columns.Add("ValueType", System.Type.GetType("System.String"))
            End With

            ' This table and the ones after it get their rows from
            ' gf_InitializeExportDataTableCommon, but their columns are defined here.
            With dtExportRowException
                .Columns.Add("ObreRixSource", System.Type.GetType("System.String"))
                .Columns.Add("Code", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
                .Columns.Add("IsGroup", System.Type.GetType("System.String"))
                .Columns.Add("Entity", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSetCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSet", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSectionCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSection", System.Type.GetType("System.String"))
                .Columns.Add("XBRLItemCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLItem", System.Type.GetType("System.String"))
                .Columns.Add("ElementLabel", System.Type.GetType("System.String"))
            End With

            With dtExportObreRixSource
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportTranxType
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportOCISubTranx
                .Columns.Add("OtherCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("OtherCategoryDesc", System.Type.GetType("System.String"))
                .Columns.Add("OtherSubCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("OtherSubCategoryDesc", System.Type.GetType("System.String"))
            End With

            With dtExportTaxonomyItem
                .Columns.Add("XBRLSetCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSet", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSectionCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLSection", System.Type.GetType("System.String"))
                .Columns.Add("XBRLItemCode", System.Type.GetType("System.String"))
                .Columns.Add("XBRLItem", System.Type.GetType("System.String"))
                .Columns.Add("ElementLabel", System.Type.GetType("System.String"))
                .Columns.Add("ElementID", System.Type.GetType("System.String"))
            End With

            With dtExportNature
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportValueType
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportEntity
                .Columns.Add("IsGroup", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " gf_InitializeExportDataTable "
    ''' <summary>
    ''' Fills dtExportMain with the OCI linkage detail rows of the selected set and current group
    ''' that the joins find. It also fills dtExportTranxType with the transaction types and
    ''' dtExportOCISubTranx with the main/sub category pairs. The other six tables are passed to the
    ''' common routine with the argument '3'. Any exception is reported and returns False, which
    ''' stops the export.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_InitializeExportDataTable = True
            Dim nRow As Integer
            Dim strSQLScript As String = ""
            Dim dsRetrieval As New DataSet
            Dim drNew As DataRow
            Dim sFin_XBRL_Set_Code As String

            sFin_XBRL_Set_Code = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' Returns one row per stored OCI detail row. Sub categories are outer-joined behind
            ' ISNULL, so rows without sub ranges export blank cells, and a missing key joins as 0.
            ' The main transaction comes from the From sub category's parent (K joins on
            ' J.FinMainCode), so a row without a From sub category exports a blank main
            ' transaction. The value-type derived table adds an ID-0 row with a blank description,
            ' so a null or 0 ValueType still joins.
            strSQLScript = "SELECT A.Code, A.Description, C.Description AS ObreRixSource, " & _
                            "D.Description AS TranxType, Q.Code AS XBRLSetCode, " & _
                            "Q.Description AS XBRLSet, ISNULL(K.Code,'') AS OCIMainTranxCode, " & _
                            "ISNULL(K.Description,'') AS OCIMainTranx, " & _
                            "ISNULL(J.Code,'') AS FromOCISubTranxCode, " & _
                            "ISNULL(J.Description,'') AS FromOCISubTranx, " & _
                            "ISNULL(L.Code,'') AS ToOCISubTranxCode, " & _
                            "ISNULL(L.Description,'') AS ToOCISubTranx, O.Code AS XBRLSectionCode, " & _
                            "O.Description AS XBRLSection, M.Code AS XBRLItemCode, M.Description AS XBRLItem, " & _
                            "Nature, P.Description AS ValueType " & _
                            "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) " & _
                            "INNER JOIN M_XBRL_Linkage_OCI B WITH (NOLOCK) ON " & _
                            "A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode " & _
                            "INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ObreRixSource = C.ParameterID " & _
                            "INNER JOIN M_SystemParameter D WITH (NOLOCK) ON B.TransactionType = D.ParameterID " & _
                            "LEFT JOIN " & _
                            "(SELECT Fin_OtherSubCategoryCode AS FinSubCode, OtherSubCategoryCode AS Code, Description, " & _
                            "Fin_OtherCategoryCode AS FinMainCode " & _
                            "FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "') J ON " & _
                            "ISNULL(B.Fin_From_OtherSubCategoryCode, 0) = J.FinSubCode " & _
                            "LEFT JOIN " & _
                            "(SELECT Fin_OtherCategoryCode AS FinMainCode, OtherCategoryCode AS Code, Description " & _
                            "FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "') K ON " & _
                            "ISNULL(J.FinMainCode, 0) = K.FinMainCode " & _
                            "LEFT JOIN " & _
                            "(SELECT Fin_OtherSubCategoryCode AS FinSubCode, OtherSubCategoryCode AS Code, Description, " & _
                            "Fin_OtherCategoryCode AS FinMainCode " & _
                            "FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "') L ON " & _
                            "ISNULL(B.Fin_To_OtherSubCategoryCode, 0) = L.FinSubCode " & _
                            "INNER JOIN M_XBRL_Item M WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = M.Fin_XBRL_Item_Code " & _
                            "INNER JOIN M_XBRL_SectionMain O WITH (NOLOCK) ON M.Fin_XBRL_Section_Code = O.Fin_XBRL_Section_Code " & _
                            "INNER JOIN " & _
                            "(SELECT 0 AS ParameterID, '' AS Description " & _
                            "UNION ALL " & _
                            "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType') P ON " & _
                            "ISNULL(A.ValueType, 0) = P.ParameterID " & _
                            "INNER JOIN M_XBRL_Set Q WITH (NOLOCK) ON O.Fin_XBRL_Set_Code = Q.Fin_XBRL_Set_Code " & _
                            "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND C.ParameterType = 'XBRLType' AND C.ParameterID IN (3) AND " & _
                            "D.ParameterType = 'XBRLOCIType' AND Q.Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "' " & _
                            "ORDER BY C.Description, A.Code, Q.Code, O.Code, M.Code"

            ' Each row is copied column by column into dtExportMain. Because of the ISNULLs above,
            ' the OCI columns hold empty strings rather than DBNull.
            dsRetrieval = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQLScript)

            With dsRetrieval
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRow = 0 To .Rows.Count - 1
                                drNew = dtExportMain.NewRow
                                drNew.Item("Code") = .Rows(nRow).Item("Code")
                                drNew.Item("Description") = .Rows(nRow).Item("Description")
                                drNew.Item("ObreRixSource") = .Rows(nRow).Item("ObreRixSource")
                                drNew.Item("TranxType") = .Rows(nRow).Item("TranxType")
                                drNew.Item("OCIMainTranxCode") = .Rows(nRow).Item("OCIMainTranxCode")
                                drNew.Item("OCIMainTranx") = .Rows(nRow).Item("OCIMainTranx")
                                drNew.Item("FromOCISubTranxCode") = .Rows(nRow).Item("FromOCISubTranxCode")
                                drNew.Item("FromOCISubTranx") = .Rows(nRow).Item("FromOCISubTranx")
                                drNew.Item("ToOCISubTranxCode") = .Rows(nRow).Item("ToOCISubTranxCode")
                                drNew.Item("ToOCISubTranx") = .Rows(nRow).Item("ToOCISubTranx")
                                drNew.Item("XBRLSectionCode") = .Rows(nRow).Item("XBRLSectionCode")
                                drNew.Item("XBRLSection") = .Rows(nRow).Item("XBRLSection")
                                drNew.Item("XBRLItemCode") = .Rows(nRow).Item("XBRLItemCode")
                                drNew.Item("XBRLItem") = .Rows(nRow).Item("XBRLItem")
                                drNew.Item("Nature") = .Rows(nRow).Item("Nature")
                                drNew.Item("ValueType") = .Rows(nRow).Item("ValueType")

                                dtExportMain.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            ' This is the same XBRLOCIType list, in ParameterID order, that
            ' gf_ValidatedOCITranxType checks against on import.
            strSQLScript = "SELECT ParameterID, Description " & _
                           "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLOCIType' ORDER BY ParameterID"

            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLScript)

            With dsRetrieval
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRow = 0 To .Rows.Count - 1
                                drNew = dtExportTranxType.NewRow
                                drNew.Item("ParameterID") = .Rows(nRow).Item("ParameterID")
                                drNew.Item("Description") = .Rows(nRow).Item("Description")

                                dtExportTranxType.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            ' The inner join of main and sub categories leaves out any main category that has no
            ' sub categories. Rows are sorted by main code, then sub code.
            strSQLScript = "SELECT OtherCategoryCode, A.Description AS OtherCategoryDesc, " & _
                            "OtherSubCategoryCode, B.Description AS OtherSubCategoryDesc " & _
                            "FROM Trx_OtherCategory A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                            "A.Fin_OtherCategoryCode = B.Fin_OtherCategoryCode " & _
                            "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                            "ORDER BY OtherCategoryCode, OtherSubCategoryCode"

            dsRetrieval = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQLScript)

            With dsRetrieval
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRow = 0 To .Rows.Count - 1
                                drNew = dtExportOCISubTranx.NewRow
                                drNew.Item("OtherCategoryCode") = .Rows(nRow).Item("OtherCategoryCode")
                                drNew.Item("OtherCategoryDesc") = .Rows(nRow).Item("OtherCategoryDesc")
                                drNew.Item("OtherSubCategoryCode") = .Rows(nRow).Item("OtherSubCategoryCode")
                                drNew.Item("OtherSubCategoryDesc") = .Rows(nRow).Item("OtherSubCategoryDesc")

                                dtExportOCISubTranx.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            '/* dump common data */
            Call pclsAutomationXBRLCOA.gf_InitializeExportDataTableCommon(cboXBRLSet, "3", dtExportRowException, dtExportObreRixSource, dtExportTaxonomyItem, dtExportNature, dtExportValueType, dtExportEntity)
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function
#End Region


#Region " gf_ChangeWorksheetName "
    ''' <summary>
    ''' Reopens the exported workbook and turns the report's sheets Sheet1 to Sheet9 into the
    ''' template layout. The first two sheets get the names the import requires, and sheets 3 to 9
    ''' become titled listings. Gridlines are switched on, the first sheet is selected, and the file
    ''' is saved over itself before Excel is shut down. On error, Excel is shut down and the
    ''' exception is rethrown to gf_ExportTemplate.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim wkb As Microsoft.Office.Interop.Excel.Workbook
        Dim wks, wksFirst, wksSecond, wksThird, wksFour, wksFive, wksSix, wksSeven, wksEight, wksNine As Microsoft.Office.Interop.Excel.Worksheet

        Try
            wkb = app.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            '/* set first worksheet (X_OCILink)*/
            wksFirst = wkb.Sheets.Item("Sheet1")
            ' X_OCILink keeps its first row as rendered; every other sheet loses its first row
            ' below.
            wksFirst.Name = strAddXBRLTaxonomyOCILinkageWSName
            wksFirst.Tab.ColorIndex = 6

            '/* set second worksheet (X_ElemExcept)*/
            wksSecond = wkb.Sheets.Item("Sheet2")
            With wksSecond
                ' Deletes the first row of the exception sheet before giving the sheet the name
                ' the import looks for.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLExceptionElementWSName
                .Tab.ColorIndex = 6
            End With
            '/* set thrid worksheet (ObreRixSource List)*/
            wksThird = wkb.Sheets.Item("Sheet3")
            With wksThird
                ' Each listing sheet follows the same steps: delete the first row, rename, insert
                ' a new row 1 for a bold title, then insert a blank row 2. For example, a header
                ' that was on row 2 moves to row 1 after the delete and to row 3 after the two
                ' inserts.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "FinSource"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "ObreRix Source Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            '/* set fourth worksheet (Transaction Type)*/
            wksFour = wkb.Sheets.Item("Sheet4")
            With wksFour
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "TranxType"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "SOCIE Transaction Type Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            '/* set fifth worksheet (OtherSubTransaction)*/
            wksFive = wkb.Sheets.Item("Sheet5")
            With wksFive
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "OSubTranx"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "OCI Sub Transaction Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            '/* set sixth worksheet (TaxonomyItem)*/
            wksSix = wkb.Sheets.Item("Sheet6")
            With wksSix
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "TItem"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL Taxonomy Item Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            '/* set seventh worksheet (Nature)*/
            wksSeven = wkb.Sheets.Item("Sheet7")
            With wksSeven
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "Nature"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Nature Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            '/* set eighth worksheet (ValueType)*/
            wksEight = wkb.Sheets.Item("Sheet8")
            With wksEight
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "ValueType"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Value Type Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            '/* set ninth worksheet (Entity listing)*/
            wksNine = wkb.Sheets.Item("Sheet9")
            With wksNine
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "GroupEntity"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Group/Entity Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            '/* set worksheet to show gridline*/
            For Each wks In wkb.Worksheets
                ' DisplayGridlines is a window setting, so each sheet is activated before the
                ' active window is changed.
                wks.Activate()
                app.ActiveWindow.DisplayGridlines = True
            Next

            wksFirst.Select()
            ' Alerts are turned off so that saving raises no Excel prompt that would block this
            ' instance, which has no visible window for a user to answer.
            app.DisplayAlerts = False
            wkb.Save()

            FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
        Catch ex As Exception
            ' Alerts are turned off here too, so that shutting Excel down is not held up by a
            ' prompt. Throw passes the original exception on to the caller's message.
            app.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(app, wkb)
            Throw
        End Try
    End Function
#End Region

End Class
