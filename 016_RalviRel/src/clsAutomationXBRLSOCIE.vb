' Moves SOCIE-based XBRL linkages between Excel workbooks and the database in both directions.
' Import opens the chosen workbook through Excel Interop only to confirm the three required sheets
' and find their last rows. It then reads the sheets by path through the COA helper and runs a
' format pass, then a database pass that fills five in-memory tables with resolved keys, and saves
' those tables inside one database transaction. Errors from either pass are gathered in one log
' table and written back into the workbook as an ErrorList sheet. Export fills the twelve tables
' of a shared DataSet from stored linkages and listings, hands them with a report definition to a
' batch helper that writes the .xls file, then renames and titles its sheets so the file can be
' imported again.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended

''' <summary>
''' Imports and exports Excel workbooks that link XBRL taxonomy items to SOCIE transactions
''' (ObreRix source 5), for Trx_Automation_XBRLSOCIE. The linkage sheet carries what the SOCIE
''' linkage screen keeps: transaction type, SOCIE sub category, XBRL worksheet and category, and a
''' main transaction with a sub transaction range. Checks and saves of the common linkage and of
''' the exception sheets come from clsAutomationXBRLCOA and clsAutomationXBRLNotes.
''' </summary>
Public Class clsAutomationXBRLSOCIE
    Inherits FMergeBusiness.clsData

#Region " Class-level Declarations "
    ''' <summary>
    ''' Helper instances created with each object of this class. The import, save and export steps
    ''' call their shared checks, savers and listing builders instead of repeating that logic here.
    ''' </summary>
    Private pclsAutomationXBRLCOA As New clsAutomationXBRLCOA
    Private pclsAutomationXBRLNotes As New clsAutomationXBRLNotes
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationEntReference As New clsAutomationEntReference

    ''' <summary>
    ''' ObreRix source key for SOCIE linkages, passed as text to every shared check and listing
    ''' builder. The export query filters on the same value written as the literal 5.
    ''' </summary>
    Private strObreRixSource As String = "5"
    ''' <summary>
    ''' Name of the sheet that collects logged errors. An old one is removed before the checks run,
    ''' and a new one is written into the imported file when a pass logs anything.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Given to the sheets at export and looked up, ignoring case, at import.
    ''' </summary>
    Private strAddXBRLTaxonomySOCIELinkageWSName As String = "X_SOCIELink"
    ''' <summary>
    ''' Names of the two exception sheets. Like the linkage sheet name, they are matched without
    ''' regard to case at import and set on the sheets at export.
    ''' </summary>
    Private strAddXBRLExceptionCatWSName As String = "X_CateExcept"
    Private strAddXBRLExceptionElementWSName As String = "X_ElemExcept"

    ''' <summary>
    ''' Headers of the linkage sheet, columns A to X, and the names the passes read them by.
    ''' </summary>
    Private arrSOCIELinkHeader() As String = {"ObreRix Source", "XBRL Taxonomy Linkage Code", "XBRL Taxonomy Linkage Description", _
        "SOCIE Transaction Type", "SOCIE Main Category Code", "SOCIE Main Category Description", "SOCIE Sub Category Code", _
        "SOCIE Sub Category Description", "XBRL Worksheet Code", "XBRL Worksheet Description", "XBRL Category Code", _
        "XBRL Category Description", "SOCIE Main Transaction Code", "SOCIE Main Transaction Description", _
        "SOCIE Sub Transaction From Range Code", "SOCIE Sub Transaction From Range Description", _
        "SOCIE Sub Transaction To Range Code", "SOCIE Sub Transaction To Range Description", "XBRL Section Code", _
        "XBRL Section Description", "XBRL Item Code", "XBRL Item Description", "Nature", "Value Type (default is blank)"}
    ''' <summary>
    ''' Parallel to arrSOCIELinkHeader: index i names the column whose header is entry i. For
    ''' example, index 12 pairs "SOCIE Main Transaction Code" with SOCIEMainTranxCode, and Chr(65 +
    ''' 12) gives its sheet column M. The export main table uses the same names, so exported columns
    ''' line up with the headers the import checks.
    ''' </summary>
    Private arrSOCIELinkColumn() As String = {"ObreRixSource", "Code", "Description", "TransactionType", "SOCIEMainCatCode", _
        "SOCIEMainCat", "SOCIESubCatCode", "SOCIESubCat", "XBRLWorksheetCode", "XBRLWorksheet", "XBRLCategoryCode", _
        "XBRLCategory", "SOCIEMainTranxCode", "SOCIEMainTranx", "SOCIEFromSubTranxCode", "SOCIEFromSubTranx", _
        "SOCIEToSubTranxCode", "SOCIEToSubTranx", "XBRLSectionCode", "XBRLSection", "XBRLItemCode", "XBRLItem", _
        "Nature", "ValueType"}

    ''' <summary>
    ''' One DataSet reused by every export of this object. Its twelve tables are added as the fields
    ''' initialise, in the order declared here. That order matches the twelve sheet names set in
    ''' gf_ChangeWorksheetName, and gf_ClearDatatable empties and rebuilds their columns before each
    ''' export.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportColException As DataTable = lDSExport.Tables.Add("dtExportColException")
    Private dtExportRowException As DataTable = lDSExport.Tables.Add("dtExportRowException")
    Private dtExportObreRixSource As DataTable = lDSExport.Tables.Add("dtExportObreRixSource")
    Private dtExportTranxType As DataTable = lDSExport.Tables.Add("dtExportTranxType")
    Private dtExportSOCIECat As DataTable = lDSExport.Tables.Add("dtExportSOCIECat")
    Private dtExportSOCIETranx As DataTable = lDSExport.Tables.Add("dtExportSOCIETranx")
    Private dtExportTaxonomyCat As DataTable = lDSExport.Tables.Add("dtExportTaxonomyCat")
    Private dtExportTaxonomyItem As DataTable = lDSExport.Tables.Add("dtExportTaxonomyItem")
    Private dtExportNature As DataTable = lDSExport.Tables.Add("dtExportNature")
    Private dtExportValueType As DataTable = lDSExport.Tables.Add("dtExportValueType")
    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
#End Region

#Region " Base "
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

#Region " gf_ImportXBRLLinkageSOCIE "
    ''' <summary>
    ''' Imports the X_SOCIELink, X_CateExcept and X_ElemExcept sheets: file checks, removal of an
    ''' old error sheet, header checks, mandatory-field pass, database pass, overwrite guard, then
    ''' one transaction for the audit trail and the save. Any pass that logs errors writes them to
    ''' the ErrorList sheet and stops before the database is changed.
    ''' </summary>
    Public Function gf_ImportXBRLLinkageSOCIE(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        ' Excel is started as soon as the method is entered. Each early return before the Interop
        ' steps end, and the Catch block, calls gf_KillExcelProcess to release it.
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim wkb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim wks As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            ' Starts as True; every failure path below returns or sets False explicitly.
            gf_ImportXBRLLinkageSOCIE = True

            Dim bLinkSheet, bCatSheet, bElemSheet As Boolean
            Dim nLinkLastRow, nCatLastRow, nElemLastRow As Integer
            Dim dtsLinkExcel As New DataSet
            Dim dtsCatExcel As New DataSet
            Dim dtsElemExcel As New DataSet
            ' The location box holds the full file path. It is trimmed here and, below, given an
            ' .xls extension when it has none.
            Dim sOriPath As String = txtDefaultLoc.Text.Trim
            Dim sErrMsg As String = ""
            ' XBRL set key taken from the lookup control; it scopes every worksheet, category,
            ' section and item lookup in the database pass.
            Dim sFin_XBRL_Set_Code As String = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' Progress advances 10 + 5 + 30 + 35 + 5 = 85 across the steps below and is set to 100
            ' only after the commit.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' Error log shared by both passes and all three sheets. The passes hand each error's
            ' column letter, row number and sheet name to a shared helper, which adds the rows;
            ' gf_ExportErrorWorkSheet later writes them out.
            Dim tblErrLog As New DataTable
            tblErrLog.Columns.Add("ColumnIndex", GetType(String))
            tblErrLog.Columns.Add("RowCode", GetType(String))
            tblErrLog.Columns.Add("OriWorksheet", GetType(String))
            tblErrLog.Columns.Add("ErrorMsg", GetType(String))

            Dim dtLinkageMain As New DataTable
            Dim dtLinkageExtra As New DataTable
            Dim dtLinkageSOCIE As New DataTable
            Dim dtExceptionCol As New DataTable
            Dim dtExceptionRow As New DataTable
            ' The five tables start empty with fixed columns. The database pass fills them and the
            ' save reads them, so they live for the whole import.
            Call gf_BuildImportDataTable(dtLinkageMain, dtLinkageExtra, dtLinkageSOCIE, dtExceptionCol, dtExceptionRow)

            ' IndexOf looks for .xls anywhere in the path, ignoring case. So "Book1" becomes
            ' "Book1.xls", while "Book1.XLSX" is left unchanged because it already contains the
            ' text.
            If sOriPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase) = -1 Then
                sOriPath = sOriPath & ".xls"
            End If
            ' A file that fails the open check stops the import with the message the helper
            ' returned in sErrMsg.
            If gf_ValidateExcelFileIsOpen(sOriPath, sErrMsg) = False Then
                GlobalModule.gclsError.gf_ErrorHandler(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(app, wkb)
                Return False
            End If

            ' Stops remote DDE requests from other programs from being routed to this Excel
            ' instance while the workbook is open.
            app.IgnoreRemoteRequests = True
            wkb = app.Workbooks.Open(sOriPath)

            ' All three sheets must exist, even when an exception sheet has no data.
            For Each wks In wkb.Worksheets
                ' Sheet names are compared in lower case, so "x_socielink" and "X_SOCIELINK" both
                ' count. The loop only sets flags, so sheet order does not matter.
                If wks.Name.ToLower = strAddXBRLTaxonomySOCIELinkageWSName.ToLower Then bLinkSheet = True
                If wks.Name.ToLower = strAddXBRLExceptionCatWSName.ToLower Then bCatSheet = True
                If wks.Name.ToLower = strAddXBRLExceptionElementWSName.ToLower Then bElemSheet = True
            Next
            ' A missing sheet stops the import with the same message, even when the other two are
            ' present.
            If bLinkSheet = False Or bCatSheet = False Or bElemSheet = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(app, wkb)
                Return False
            End If

            ' Row counts of the three sheets, read while Interop still holds the workbook. Each
            ' count is later passed to gf_ExcelConnection together with that sheet's last column
            ' letter.
            nLinkLastRow = pclsAutomationCOA.gf_FindLastRow(app, wkb, wks, strAddXBRLTaxonomySOCIELinkageWSName)
            nCatLastRow = pclsAutomationCOA.gf_FindLastRow(app, wkb, wks, strAddXBRLExceptionCatWSName)
            nElemLastRow = pclsAutomationCOA.gf_FindLastRow(app, wkb, wks, strAddXBRLExceptionElementWSName)

            ' Only the header on the linkage sheet means no data.
            If nLinkLastRow = 1 Then
                GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(app, wkb)
                Return False
            End If

            ' Any ErrorList sheet from an earlier run is removed while Interop still holds the
            ' workbook. Excel is then released, and every later step reaches the file through its
            ' path alone.
            pclsAutomationCOA.gf_DeleteErrorWs(app, wkb, wks, sOriPath, strErrorWsNme)
            gf_KillExcelProcess(app, wkb)

            ' DoEvents lets the form repaint the progress bar between the long steps, which all
            ' run on the calling thread.
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' The sheet name with a trailing $ and the last row pick the range read into
            ' dtsLinkExcel; X is the letter of the 24th and last linkage column. OrElse runs the
            ' header check only when the read succeeded, and either failure shows the same
            ' message. The header check also renames the columns the passes read.
            If pclsAutomationCOA.gf_ExcelConnection(sOriPath, strAddXBRLTaxonomySOCIELinkageWSName & "$", dtsLinkExcel, nLinkLastRow, "X") = False OrElse _
               gf_ValidateLinkageSOCIEExcelColumnName(dtsLinkExcel) = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                Return False
            End If
            If pclsAutomationCOA.gf_ExcelConnection(sOriPath, strAddXBRLExceptionCatWSName & "$", dtsCatExcel, nCatLastRow, "I") = False OrElse _
               pclsAutomationXBRLNotes.gf_ValidateExceptionColExcelColumnName(dtsCatExcel) = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                Return False
            End If
            If pclsAutomationCOA.gf_ExcelConnection(sOriPath, strAddXBRLExceptionElementWSName & "$", dtsElemExcel, nElemLastRow, "I") = False OrElse _
               pclsAutomationXBRLCOA.gf_ValidateExceptionRowExcelColumnName(dtsElemExcel) = False Then
                GlobalModule.gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            ' Checks the rows actually read, whereas the last-row check above looked at the sheet
            ' through Interop.
            If dtsLinkExcel.Tables.Count = 0 OrElse dtsLinkExcel.Tables(0).Rows.Count = 0 Then
                GlobalModule.gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                Return False
            End If

            ' First pass on all three sheets, so every format problem is shown together.
            Call pf_ImportXBRLSOCIELinkageExcelValidation(dtsLinkExcel, tblErrLog, strAddXBRLTaxonomySOCIELinkageWSName)
            ' The return values of the three first-pass calls are not used. The decision below
            ' rests only on whether tblErrLog gained rows.
            Call pclsAutomationXBRLNotes.pf_ImportExceptionColExcelValidation(dtsCatExcel, tblErrLog, strAddXBRLExceptionCatWSName)
            Call pclsAutomationXBRLCOA.pf_ImportExceptionRowExcelValidation(dtsElemExcel, tblErrLog, strAddXBRLExceptionElementWSName)

            ProgressBar.Increment(30)
            Application.DoEvents()

            ' Any format error writes the log as the ErrorList sheet of the same file and stops,
            ' so the database pass never sees rows that failed here.
            If tblErrLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(sOriPath, tblErrLog, strErrorWsNme, strAddXBRLTaxonomySOCIELinkageWSName)
                GlobalModule.gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ' The linkage sheet is checked first: the exception checks look up its accepted rows.
            tblErrLog.Rows.Clear()
            Dim blnValidated As Boolean = gf_ValidatedImportXBRLSOCIELinkageExcel(sFin_XBRL_Set_Code, dtsLinkExcel, tblErrLog, dtLinkageMain, dtLinkageExtra, dtLinkageSOCIE, strAddXBRLTaxonomySOCIELinkageWSName)
            ' Each call comes before "And blnValidated", and And does not short-circuit. So all
            ' three sheets are checked even after one fails, and the log holds every second-pass
            ' error at once.
            blnValidated = pclsAutomationXBRLNotes.gf_ValidatedImportXBRLExceptionColExcel(sFin_XBRL_Set_Code, strObreRixSource, dtsCatExcel, False, tblErrLog, dtLinkageMain, dtLinkageExtra, dtExceptionCol, strAddXBRLTaxonomySOCIELinkageWSName, strAddXBRLExceptionCatWSName) And blnValidated
            blnValidated = pclsAutomationXBRLCOA.gf_ValidatedImportXBRLExceptionRowExcel(sFin_XBRL_Set_Code, strObreRixSource, dtsElemExcel, tblErrLog, dtLinkageMain, dtExceptionRow, strAddXBRLTaxonomySOCIELinkageWSName, strAddXBRLExceptionElementWSName) And blnValidated

            ProgressBar.Increment(35)
            Application.DoEvents()

            ' Second-pass errors go to the ErrorList sheet the same way; nothing has been written
            ' to the database yet.
            If tblErrLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(sOriPath, tblErrLog, strErrorWsNme, strAddXBRLTaxonomySOCIELinkageWSName)
                GlobalModule.gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ' A pass can return False without logging a row, as when its own Catch block handles
            ' an exception. This branch stops the import in that case with a plain message.
            If Not blnValidated Then
                GlobalModule.gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ' Without the overwrite box, any row that matched a stored linkage stops the import.
            If chkAllowReimport.Checked = False Then
                ' A non-empty Fin_XBRL_LinkageCode marks a row matched to a stored linkage. For
                ' example, 2 main rows, 0 category rows and 1 element row with keys give 3, which
                ' stops the import. With the box ticked, those rows are replaced by the save
                ' instead.
                If dtLinkageMain.Select("Fin_XBRL_LinkageCode <> ''").Length + dtExceptionCol.Select("Fin_XBRL_LinkageCode <> ''").Length + _
                   dtExceptionRow.Select("Fin_XBRL_LinkageCode <> ''").Length > 0 Then
                    GlobalModule.gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            ' Everything from here to the commit runs in one transaction, so the audit row and
            ' every saved record are rolled back together when either step fails.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            ' The audit entry records the import of this file under the calling form's name,
            ' inside the same transaction.
            If gf_AuditTrialInsert(sFormName, sOriPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                GlobalModule.gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ' No message is shown here; the save and its helpers report their own exceptions
            ' before returning False.
            If gf_SaveXBRLLinkageRecord(dtLinkageMain, dtLinkageExtra, dtLinkageSOCIE, dtExceptionCol, dtExceptionRow) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                ProgressBar.Value = 0
                Return False
            End If

            ' Commit comes only after the audit row and the rows of all five tables are saved.
            FMergeBusiness.clsConnection.gf_CommitTrans()

            ProgressBar.Value = 100
            Application.DoEvents()
        Catch ex As Exception
            ' Any exception, from Interop or elsewhere, is shown and Excel is released again
            ' before False is returned.
            GlobalModule.gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(app, wkb)
            gf_ImportXBRLLinkageSOCIE = False
        End Try
    End Function
#End Region

#Region " gf_BuildImportDataTable "
    ''' <summary>
    ''' These tables carry resolved keys from validation to the save. An empty
    ''' Fin_XBRL_LinkageCode marks a linkage not yet stored; the save fills it in.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageExtra As DataTable, _
                                        ByRef dtblXBRLLinkageSOCIE As DataTable, ByRef dtblXBRLLinkageExceptionCol As DataTable, _
                                        ByRef dtblXBRLLinkageExceptionRow As DataTable)
        ' Main linkage rows, one per accepted sheet row, holding the resolved item key, nature and
        ' value type.
        With dtblXBRLLinkageMain
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("ObreRixSource", GetType(String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(String))
            .Columns.Add("Nature", GetType(String))
            .Columns.Add("ValueType", GetType(String))
        End With

        ' Links each linkage Code to its XBRL category key; the save matches these rows to their
        ' main row by Code.
        With dtblXBRLLinkageExtra
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Fin_XBRL_SubCat_Code", GetType(String))
        End With

        ' SOCIE details per linkage Code: the type's ParameterID, the resolved range ends (blank
        ' for types with no transaction) and the SOCIE sub category key.
        With dtblXBRLLinkageSOCIE
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("TransactionType", GetType(String))
            .Columns.Add("Fin_From_SOCIE_Tranx_Sub_Code", GetType(String))
            .Columns.Add("Fin_To_SOCIE_Tranx_Sub_Code", GetType(String))
            .Columns.Add("Fin_SOCIE_SubCategoryCode", GetType(String))
        End With

        ' Exception tables filled by the Notes and COA helpers. They also carry Code, so the save
        ' can give rows of a new linkage its key.
        With dtblXBRLLinkageExceptionCol
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("IsGroup", GetType(String))
            .Columns.Add("Fin_XBRL_SubCat_Code", GetType(String))
        End With

        With dtblXBRLLinkageExceptionRow
            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("IsGroup", GetType(String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(String))
        End With
    End Sub
#End Region

#Region " gf_ValidateLinkageSOCIEExcelColumnName "
    ''' <summary>
    ''' Checks the 24 headers by position, ignoring case, and renames each matched column to the
    ''' name the later passes read. A sheet with no data rows is not checked and returns True; the
    ''' import then stops on the row count. Fewer columns throws, which returns False.
    ''' </summary>
    Private Function gf_ValidateLinkageSOCIEExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateLinkageSOCIEExcelColumnName = True
            If lExcelDataset.Tables.Count > 0 AndAlso lExcelDataset.Tables(0).Rows.Count > 0 Then
                With lExcelDataset.Tables(0)
                    For iCol As Integer = 0 To arrSOCIELinkHeader.Length - 1
                        ' Compares Caption, which for a DataColumn equals ColumnName unless set
                        ' separately, with the expected header. A mismatch sets False but the loop
                        ' goes on, so matching columns are still renamed. Columns after the 24th
                        ' are neither checked nor renamed.
                        If .Columns(iCol).Caption.ToString.ToLower <> arrSOCIELinkHeader(iCol).ToLower Then
                            gf_ValidateLinkageSOCIEExcelColumnName = False
                        Else
                            ' Renaming lets every later step read by name; for example, column 3
                            ' "SOCIE Transaction Type" becomes TransactionType.
                            .Columns(iCol).ColumnName = arrSOCIELinkColumn(iCol)
                        End If
                    Next
                End With
            End If
        Catch ex As Exception
            gf_ValidateLinkageSOCIEExcelColumnName = False
        End Try
    End Function
#End Region

#Region " pf_ImportXBRLSOCIELinkageExcelValidation "
    ''' <summary>
    ''' First pass: mandatory fields, lengths and spacing, with no database access. Rows are
    ''' reported as nRowCnt + 1. The main transaction and range (M to R) are checked in the second
    ''' pass, because whether they are required depends on the transaction type.
    ''' </summary>
    Private Function pf_ImportXBRLSOCIELinkageExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim nRowCnt As Integer
        Dim sValue As String
        Try
            pf_ImportXBRLSOCIELinkageExcelValidation = True

            ' Every check runs for every row, so one row can log several errors. The function
            ' result is only the overall outcome; the import decides on the log rows.
            With lExcelDataset.Tables(0)
                For nRowCnt = 0 To .Rows.Count - 1

                    ' Required columns: A to L and S to V.
                    For Each iCol As Integer In New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 18, 19, 20, 21}
                        ' A blank required cell is logged against Chr(65 + iCol), with its header
                        ' as the text. For example, iCol 18 gives Chr(83), column S, "XBRL Section
                        ' Code".
                        If IsDBStrNull(.Rows(nRowCnt).Item(arrSOCIELinkColumn(iCol))).Length = 0 Then
                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, Chr(65 + iCol), nRowCnt + 1, sOriWorksheetName, 0, arrSOCIELinkHeader(iCol))
                            pf_ImportXBRLSOCIELinkageExcelValidation = False
                        End If
                    Next

                    ' Code allows at most 8 characters and no spaces.
                    sValue = IsDBStrNull(.Rows(nRowCnt).Item("Code"))
                    ' Code is not trimmed in this pass, so a 9-character code fails here, and a
                    ' trailing space counts toward the length.
                    If sValue.Length > 8 Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 1, "eight (8)")
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    End If
                    ' ElseIf gives one spacing error per code. A leading space logs the first
                    ' message, while an inner or trailing space, as in "AB C" or "ABC ", logs the
                    ' second.
                    If sValue.StartsWith(" ") Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 2, "XBRL Taxonomy Linkage Code")
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    ElseIf sValue.Contains(" ") Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", nRowCnt + 1, sOriWorksheetName, 16, FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace"))
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    End If

                    ' Description allows at most 255 characters, without a leading or trailing space.
                    sValue = IsDBStrNull(.Rows(nRowCnt).Item("Description"))
                    ' A 256-character description fails; 255 is accepted.
                    If sValue.Length > 255 Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 1, "255")
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    End If
                    ' The two spacing checks are separate Ifs, so " Cash " logs both.
                    If sValue.StartsWith(" ") Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 2, "XBRL Taxonomy Linkage Description")
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    End If
                    If sValue.EndsWith(" ") Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", nRowCnt + 1, sOriWorksheetName, 43, "XBRL Taxonomy Linkage Description")
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    End If

                    ' Nature may be blank (taken as "+"); otherwise it must be "+" or "-".
                    sValue = IsDBStrNull(.Rows(nRowCnt).Item("Nature"))
                    ' The value is not trimmed here, so " +" is rejected. "+" and "-" are the only
                    ' non-blank values accepted.
                    If sValue <> "" And sValue <> "+" And sValue <> "-" Then
                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "W", nRowCnt + 1, sOriWorksheetName, 19, "")
                        pf_ImportXBRLSOCIELinkageExcelValidation = False
                    End If
                Next
            End With
        Catch ex As Exception
            ' An exception ends the pass with False without adding a log row for it.
            pf_ImportXBRLSOCIELinkageExcelValidation = False
        End Try
    End Function
#End Region

#Region " gf_ValidatedImportXBRLSOCIELinkageExcel "
    ''' <summary>
    ''' Second pass, run only when the first logged nothing. Each row is checked against the
    ''' database and against earlier accepted rows; passing rows are added with resolved keys to the
    ''' main, extra and SOCIE tables. Types 178 and 219 take no main transaction or range; type 335
    ''' takes them from the OCI categories instead of the SOCIE transactions.
    ''' </summary>
    Private Function gf_ValidatedImportXBRLSOCIELinkageExcel(ByRef sFin_XBRL_Set_Code As String, ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                            ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageExtra As DataTable, _
                                                            ByRef dtblXBRLLinkageSOCIE As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim bValid As Boolean
        Dim nRowCnt As Integer
        Dim sIntegrateSource, sFin_XBRL_LinkageCode, sTranxType, sMainCatCode, sSubCatCode As String
        Dim sMainCat, sSubCat, sMainTranxCode, sFromSubCode, sToSubCode As String
        Dim sXBRLSection, sFin_XBRL_Item_Code, sNature, sValueType, sAmountType As String
        Dim sCode, sDesc, sThrowMsg As String
        Dim drNew As DataRow

        Try
            gf_ValidatedImportXBRLSOCIELinkageExcel = True

            With lExcelDataset.Tables(0)
                ' Unlike the first pass, each stage below runs only while bValid is True. So a row
                ' logs at most its first failing stage, except the range-column loop, which can
                ' report several columns of one row.
                For nRowCnt = 0 To .Rows.Count - 1
                    bValid = True
                    ' Every per-row output is reset so nothing carries into a later row.
                    sIntegrateSource = "" : sFin_XBRL_LinkageCode = "" : sTranxType = "" : sMainCatCode = "" : sSubCatCode = ""
                    sMainCat = "" : sSubCat = "" : sMainTranxCode = "" : sFromSubCode = "" : sToSubCode = ""
                    sXBRLSection = "" : sFin_XBRL_Item_Code = "" : sNature = "" : sValueType = "" : sAmountType = "" : sThrowMsg = ""
                    ' Code and Description are trimmed here and stored in that form; the save
                    ' later matches child rows by this Code.
                    sCode = Trim(.Rows(nRowCnt).Item("Code"))
                    sDesc = Trim(.Rows(nRowCnt).Item("Description"))

                    ' Mode 0 resolves the source description to its key in sIntegrateSource. On
                    ' failure, mode 1 is called to build the message, which is logged on column A
                    ' when that call also returns False.
                    If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource(strObreRixSource, 0, Trim(.Rows(nRowCnt).Item("ObreRixSource")), sIntegrateSource) = False Then
                        If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource(strObreRixSource, 1, Trim(.Rows(nRowCnt).Item("ObreRixSource")), sThrowMsg) = False Then
                            pf_LogError(tblErrorLog, "A", nRowCnt, sOriWorksheetName, 16, sThrowMsg, bValid)
                        End If
                    End If

                    ' A linkage not yet stored must not clash with a stored one, nor with an
                    ' earlier row of this sheet; the same pair may appear on one row only.
                    If bValid Then
                        ' Whatever key this fills in is carried into all three tables. A non-empty
                        ' key makes the row count for the overwrite guard and makes the save
                        ' delete that key's details before saving.
                        Call pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkage(sCode, sDesc, strObreRixSource, sFin_XBRL_LinkageCode)
                        If sFin_XBRL_LinkageCode = "" Then
                            If pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkageDuplicated(sCode, sDesc, strObreRixSource) Then
                                pf_LogError(tblErrorLog, "B", nRowCnt, sOriWorksheetName, 12, "XBRL Taxonomy Linkage", bValid)
                            ElseIf pclsAutomationXBRLCOA.gf_ValidatedXBRLLinkageDescDuplicated(sCode, sDesc, strObreRixSource) Then
                                pf_LogError(tblErrorLog, "C", nRowCnt, sOriWorksheetName, 12, "XBRL Taxonomy Linkage", bValid)
                            ElseIf dtblXBRLLinkageMain.Select("Code = '" & sCode.Replace("'", "''") & "' AND Description <> '" & sDesc.Replace("'", "''") & "'").Length > 0 Then
                                ' Checks against rows accepted earlier in this sheet: the same
                                ' code with another description logs on B, and another code with
                                ' the same description logs on C. For example, row 1 L1/Cash then
                                ' row 2 L1/Bank fails on B. Single quotes are doubled for the
                                ' Select filter, so "Owner's" becomes "Owner''s".
                                pf_LogError(tblErrorLog, "B", nRowCnt, sOriWorksheetName, 14, "XBRL Taxonomy Linkage", bValid)
                            ElseIf dtblXBRLLinkageMain.Select("Code <> '" & sCode.Replace("'", "''") & "' AND Description = '" & sDesc.Replace("'", "''") & "'").Length > 0 Then
                                pf_LogError(tblErrorLog, "C", nRowCnt, sOriWorksheetName, 15, "XBRL Taxonomy Linkage", bValid)
                            End If
                        End If
                        ' This check sits outside the new-linkage branch, so a repeated exact pair
                        ' is refused whether or not it is already stored.
                        If bValid AndAlso dtblXBRLLinkageMain.Select("Code = '" & sCode.Replace("'", "''") & "' AND Description = '" & sDesc.Replace("'", "''") & "'").Length > 0 Then
                            pf_LogError(tblErrorLog, "C", nRowCnt, sOriWorksheetName, 5, "XBRL Taxonomy Linkage", bValid)
                        End If
                    End If

                    If bValid Then
                        ' The resolved ParameterID in sTranxType decides below whether a
                        ' transaction is required and which tables supply it.
                        If gf_ValidatedSOCIETranxType(0, Trim(.Rows(nRowCnt).Item("TransactionType")), sTranxType) = False Then
                            ' Cleared so that text left by the source check is not logged as the
                            ' type message.
                            sThrowMsg = ""
                            If gf_ValidatedSOCIETranxType(1, Trim(.Rows(nRowCnt).Item("TransactionType")), sThrowMsg) = False Then
                                pf_LogError(tblErrorLog, "D", nRowCnt, sOriWorksheetName, 16, sThrowMsg, bValid)
                            End If
                        End If
                    End If

                    If bValid Then
                        ' The main category resolves with no parent, and its key then limits the
                        ' sub category to that main category. A total line must be given as the
                        ' same pair on both: "Total 1" / "Attributable to owners of the Company"
                        ' resolves to 999999991 as main, and as sub only under that same key.
                        If pf_ValidatedSOCIECategory(Trim(.Rows(nRowCnt).Item("SOCIEMainCatCode")), Trim(.Rows(nRowCnt).Item("SOCIEMainCat")), "", sMainCatCode) = False Then
                            pf_LogError(tblErrorLog, "E", nRowCnt, sOriWorksheetName, 26, "SOCIE Main Category", bValid)
                        ElseIf pf_ValidatedSOCIECategory(Trim(.Rows(nRowCnt).Item("SOCIESubCatCode")), Trim(.Rows(nRowCnt).Item("SOCIESubCat")), sMainCatCode, sSubCatCode) = False Then
                            pf_LogError(tblErrorLog, "G", nRowCnt, sOriWorksheetName, 27, "SOCIE Sub Category", bValid)
                        End If
                    End If

                    If bValid Then
                        Dim sFin_XBRL_MainCat_Code As String = ""
                        Dim sFin_XBRL_SubCat_Code As String = ""
                        ' The worksheet is looked up for this source and set and yields the XBRL
                        ' main category key, and the category must belong to it. sSubCat receives
                        ' that category key, which the extra table stores as Fin_XBRL_SubCat_Code.
                        If pclsAutomationXBRLNotes.gf_ValidatedXBRLWorksheet(Trim(.Rows(nRowCnt).Item("XBRLWorksheetCode")), Trim(.Rows(nRowCnt).Item("XBRLWorksheet")), sIntegrateSource, sFin_XBRL_Set_Code, sFin_XBRL_MainCat_Code) = False Then
                            pf_LogError(tblErrorLog, "I", nRowCnt, sOriWorksheetName, 22, "XBRL Worksheet", bValid)
                        ElseIf pclsAutomationXBRLNotes.gf_ValidatedXBRLCategory(Trim(.Rows(nRowCnt).Item("XBRLCategoryCode")), Trim(.Rows(nRowCnt).Item("XBRLCategory")), sFin_XBRL_Set_Code, sFin_XBRL_MainCat_Code, sFin_XBRL_SubCat_Code) = False Then
                            pf_LogError(tblErrorLog, "K", nRowCnt, sOriWorksheetName, 28, "XBRL Category", bValid)
                        Else
                            sSubCat = sFin_XBRL_SubCat_Code
                        End If
                    End If

                    ' Retained earnings types (178, 219) take no transaction; every other type
                    ' needs the main transaction and both ends of the range.
                    If bValid Then
                        ' Indices 12 to 17 are columns M to R, and sThrowMsg is reused to hold
                        ' each cell's text. For type 178, a filled cell M logs an error; for
                        ' another type, a blank Q logs the missing "SOCIE Sub Transaction To Range
                        ' Code". The loop continues after a log, so several columns of one row can
                        ' be reported.
                        For Each iCol As Integer In New Integer() {12, 13, 14, 15, 16, 17}
                            sThrowMsg = IsDBStrNull(.Rows(nRowCnt).Item(arrSOCIELinkColumn(iCol)))
                            If sTranxType = "178" Or sTranxType = "219" Then
                                If sThrowMsg.Length <> 0 Then pf_LogError(tblErrorLog, Chr(65 + iCol), nRowCnt, sOriWorksheetName, 30, "", bValid)
                            ElseIf sThrowMsg.Length = 0 Then
                                pf_LogError(tblErrorLog, Chr(65 + iCol), nRowCnt, sOriWorksheetName, 0, arrSOCIELinkHeader(iCol), bValid)
                            End If
                        Next
                    End If

                    If bValid And sTranxType <> "178" And sTranxType <> "219" Then
                        ' The main transaction resolves with no parent, and both range ends must
                        ' be sub transactions of that same main transaction. For type 335 these
                        ' come from the OCI tables. The ends are then compared as text, so From
                        ' "B9" with To "B10" fails because "B9" sorts after "B10".
                        If pf_ValidatedSOCIETranx(sTranxType, Trim(.Rows(nRowCnt).Item("SOCIEMainTranxCode")), Trim(.Rows(nRowCnt).Item("SOCIEMainTranx")), "", sMainTranxCode) = False Then
                            pf_LogError(tblErrorLog, "M", nRowCnt, sOriWorksheetName, 26, "SOCIE Main Transaction", bValid)
                        ElseIf pf_ValidatedSOCIETranx(sTranxType, Trim(.Rows(nRowCnt).Item("SOCIEFromSubTranxCode")), Trim(.Rows(nRowCnt).Item("SOCIEFromSubTranx")), sMainTranxCode, sFromSubCode) = False Then
                            pf_LogError(tblErrorLog, "O", nRowCnt, sOriWorksheetName, 34, "SOCIE Sub Transaction From Range", bValid)
                        ElseIf pf_ValidatedSOCIETranx(sTranxType, Trim(.Rows(nRowCnt).Item("SOCIEToSubTranxCode")), Trim(.Rows(nRowCnt).Item("SOCIEToSubTranx")), sMainTranxCode, sToSubCode) = False Then
                            pf_LogError(tblErrorLog, "Q", nRowCnt, sOriWorksheetName, 34, "SOCIE Sub Transaction To Range", bValid)
                        ElseIf Trim(.Rows(nRowCnt).Item("SOCIEFromSubTranxCode")) > Trim(.Rows(nRowCnt).Item("SOCIEToSubTranxCode")) Then
                            ' The codes are compared as text, as the SOCIE linkage screen does.
                            pf_LogError(tblErrorLog, "O", nRowCnt, sOriWorksheetName, 6, "ErrRange", bValid)
                        End If
                    End If

                    If bValid Then
                        ' The section is looked up for this source and set. The item must belong
                        ' to that section, and its key is what the main row stores.
                        If pclsAutomationXBRLCOA.gf_ValidatedXBRLSection(Trim(.Rows(nRowCnt).Item("XBRLSectionCode")), Trim(.Rows(nRowCnt).Item("XBRLSection")), sIntegrateSource, sFin_XBRL_Set_Code, sXBRLSection) = False Then
                            pf_LogError(tblErrorLog, "S", nRowCnt, sOriWorksheetName, 22, "XBRL Section", bValid)
                        ElseIf pclsAutomationXBRLCOA.gf_ValidatedXBRLItem(Trim(.Rows(nRowCnt).Item("XBRLItemCode")), Trim(.Rows(nRowCnt).Item("XBRLItem")), sFin_XBRL_Set_Code, sXBRLSection, sFin_XBRL_Item_Code) = False Then
                            pf_LogError(tblErrorLog, "U", nRowCnt, sOriWorksheetName, 24, "XBRL Item", bValid)
                        End If
                    End If

                    ' Nature is read even for a failed row but is used only when the row is
                    ' accepted.
                    sNature = Trim(IsDBStrNull(.Rows(nRowCnt).Item("Nature")))
                    If sNature = "" Then sNature = "+"

                    ' A blank value type is stored as 0; any other must fit the item's amount type.
                    If bValid Then
                        ' A filled value type must resolve, and must then suit the amount type of
                        ' the item resolved above. The second check runs only when the first left
                        ' bValid True.
                        If Trim(IsDBStrNull(.Rows(nRowCnt).Item("ValueType"))) <> "" Then
                            If pclsAutomationXBRLCOA.gf_ValidatedValueType(0, Trim(.Rows(nRowCnt).Item("ValueType")), sValueType) = False Then
                                sThrowMsg = ""
                                If pclsAutomationXBRLCOA.gf_ValidatedValueType(1, Trim(.Rows(nRowCnt).Item("ValueType")), sThrowMsg) = False Then
                                    pf_LogError(tblErrorLog, "X", nRowCnt, sOriWorksheetName, 16, sThrowMsg, bValid)
                                End If
                            End If
                            If bValid Then
                                ' The item's amount type is read by key, so this step relies on
                                ' sFin_XBRL_Item_Code from the section and item check.
                                Call pclsAutomationXBRLCOA.gf_RetrieveXBRLItemAmtType(sFin_XBRL_Item_Code, sAmountType)
                                sThrowMsg = ""
                                If pclsAutomationXBRLCOA.gf_ValidatedValueTypeWithAmtType(sAmountType, sValueType, sThrowMsg) = False Then
                                    pf_LogError(tblErrorLog, "X", nRowCnt, sOriWorksheetName, 16, sThrowMsg, bValid)
                                End If
                            End If
                        Else
                            sValueType = "0"
                        End If
                    End If

                    ' The three rows share Code and the key from the linkage check. For a new
                    ' linkage the key is blank, and the save writes the new key into them by
                    ' matching Code.
                    If bValid Then
                        drNew = dtblXBRLLinkageMain.NewRow
                        drNew.Item("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                        drNew.Item("Code") = sCode
                        drNew.Item("Description") = sDesc
                        drNew.Item("ObreRixSource") = sIntegrateSource
                        drNew.Item("Fin_XBRL_Item_Code") = sFin_XBRL_Item_Code
                        drNew.Item("Nature") = sNature
                        drNew.Item("ValueType") = sValueType
                        dtblXBRLLinkageMain.Rows.Add(drNew)

                        drNew = dtblXBRLLinkageExtra.NewRow
                        drNew.Item("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                        drNew.Item("Code") = sCode
                        drNew.Item("Fin_XBRL_SubCat_Code") = sSubCat
                        dtblXBRLLinkageExtra.Rows.Add(drNew)

                        drNew = dtblXBRLLinkageSOCIE.NewRow
                        drNew.Item("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                        drNew.Item("Code") = sCode
                        drNew.Item("TransactionType") = sTranxType
                        drNew.Item("Fin_From_SOCIE_Tranx_Sub_Code") = sFromSubCode
                        drNew.Item("Fin_To_SOCIE_Tranx_Sub_Code") = sToSubCode
                        drNew.Item("Fin_SOCIE_SubCategoryCode") = sSubCatCode
                        dtblXBRLLinkageSOCIE.Rows.Add(drNew)
                    Else
                        ' A failed row marks the pass as failed, but the loop goes on, so every
                        ' row's errors are logged in one run.
                        gf_ValidatedImportXBRLSOCIELinkageExcel = False
                    End If
                Next
            End With
        Catch ex As Exception
            ' The exception is shown and the pass ends; rows already logged stay in tblErrorLog
            ' for the caller.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportXBRLSOCIELinkageExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Passes the error to the shared logger with the row as nRowCnt + 1, and clears bValid, which
    ''' gates the later stages for this row.
    ''' </summary>
    Private Sub pf_LogError(ByRef tblErrorLog As DataTable, ByVal sColumn As String, ByVal nRowCnt As Integer, ByRef sOriWorksheetName As String, _
                            ByVal iType As Integer, ByVal sText As String, ByRef bValid As Boolean)
        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, sColumn, nRowCnt + 1, sOriWorksheetName, iType, sText)
        bValid = False
    End Sub
#End Region

#Region " Lookups "
    ''' <summary>
    ''' Looks up SOCIE transaction types under ParameterType 'XBRLSocieType'. Mode 0 resolves one
    ''' description to its ParameterID in sReturnMsg; mode 1 lists every allowed description and
    ''' always returns False, so callers log the listing text.
    ''' </summary>
    Public Function gf_ValidatedSOCIETranxType(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedSOCIETranxType = False
            Dim dsRetrieval As DataSet
            ' Mode 0 is a parameterised exact match on the description; the first matching row
            ' gives ParameterID.
            If iType = 0 Then
                dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLSocieType' AND Description = @Description", _
                    New SqlParameter("@Description", sDesc))
                If dsRetrieval.Tables.Count > 0 AndAlso dsRetrieval.Tables(0).Rows.Count > 0 Then
                    sReturnMsg = dsRetrieval.Tables(0).Rows(0).Item("ParameterID")
                    gf_ValidatedSOCIETranxType = True
                End If
            Else
                ' Mode 1 lists every type in ParameterID order. With two descriptions A and B, the
                ' loop builds "You are just allowed to define ''A'' or ''B'' or ", Remove drops
                ' the last "or ", and the result ends "''A'' or ''B'' on this field". With no
                ' rows, the message stays as the caller set it.
                dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLSocieType' ORDER BY ParameterID")
                If dsRetrieval.Tables.Count > 0 AndAlso dsRetrieval.Tables(0).Rows.Count > 0 Then
                    sReturnMsg = "You are just allowed to define "
                    For i As Integer = 0 To dsRetrieval.Tables(0).Rows.Count - 1
                        sReturnMsg = sReturnMsg & "''" & dsRetrieval.Tables(0).Rows(i).Item("Description") & "''" & " or "
                    Next
                    sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3) & "on this field"
                End If
            End If
        Catch ex As Exception
            ' Any database error counts as no match.
            gf_ValidatedSOCIETranxType = False
        End Try
    End Function

    ''' <summary>
    ''' With no main category given, looks up a SOCIE main category of the group; otherwise a sub
    ''' category under that main category. The two total lines (999999991 and 999999993) stand as
    ''' their own main and sub category, as on the SOCIE linkage screen.
    ''' </summary>
    Private Function pf_ValidatedSOCIECategory(ByVal sCode As String, ByVal sDesc As String, ByVal sFinMainCatCode As String, ByRef sFinCode As String) As Boolean
        Try
            Dim strSQL As String
            ' An empty parent means a main-category lookup. The two total lines are unioned into
            ' both queries without a GroupCode filter, so every group can use them. The main query
            ' does not refer to @FinMainCode, which pf_LookUpFinCode always sends.
            If sFinMainCatCode = "" Then
                strSQL = ";WITH tblTmp(FinCode, Code, Description) AS " & _
                         "(SELECT Fin_SOCIE_MainCategoryCode, Code, Description FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                         " UNION ALL SELECT 999999991, 'Total 1', 'Attributable to owners of the Company' " & _
                         " UNION ALL SELECT 999999993, 'Total 2', 'Total Equity') " & _
                         "SELECT FinCode FROM tblTmp WHERE Code = @Code AND Description = @Description"
            Else
                strSQL = ";WITH tblTmp(FinCode, Code, Description, FinMainCode) AS " & _
                         "(SELECT Fin_SOCIE_SubCategoryCode, Code, Description, Fin_SOCIE_MainCategoryCode FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                         " UNION ALL SELECT 999999991, 'Total 1', 'Attributable to owners of the Company', 999999991 " & _
                         " UNION ALL SELECT 999999993, 'Total 2', 'Total Equity', 999999993) " & _
                         "SELECT FinCode FROM tblTmp WHERE Code = @Code AND Description = @Description AND FinMainCode = @FinMainCode"
            End If
            ' An exception from the query reaches the Catch below and counts as no match.
            Return pf_LookUpFinCode(strSQL, sCode, sDesc, sFinMainCatCode, sFinCode)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With no main transaction given, looks up a main transaction of the group; otherwise a sub
    ''' transaction under it. Type 335 reads the OCI categories, every other type the SOCIE
    ''' transactions, as the SOCIE linkage screen's lists do.
    ''' </summary>
    Private Function pf_ValidatedSOCIETranx(ByVal sTranxType As String, ByVal sCode As String, ByVal sDesc As String, ByVal sFinMainCode As String, ByRef sFinCode As String) As Boolean
        Try
            Dim strSQL As String
            ' The type is compared as the ParameterID text "335". All four queries alias their key
            ' as FinCode, so one reader serves them.
            If sTranxType <> "335" Then
                If sFinMainCode = "" Then
                    strSQL = "SELECT Fin_SOCIE_Tranx_Main_Code AS FinCode FROM M_SOCIE_Tranx_Main WITH (NOLOCK) " & _
                             "WHERE GroupCode = @GroupCode AND Code = @Code AND Description = @Description"
                Else
                    strSQL = "SELECT Fin_SOCIE_Tranx_Sub_Code AS FinCode FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) " & _
                             "WHERE GroupCode = @GroupCode AND Code = @Code AND Description = @Description AND Fin_SOCIE_Tranx_Main_Code = @FinMainCode"
                End If
            Else
                If sFinMainCode = "" Then
                    strSQL = "SELECT Fin_OtherCategoryCode AS FinCode FROM Trx_OtherCategory WITH (NOLOCK) " & _
                             "WHERE GroupCode = @GroupCode AND OtherCategoryCode = @Code AND Description = @Description"
                Else
                    strSQL = "SELECT Fin_OtherSubCategoryCode AS FinCode FROM Trx_OtherSubCategory WITH (NOLOCK) " & _
                             "WHERE GroupCode = @GroupCode AND OtherSubCategoryCode = @Code AND Description = @Description AND Fin_OtherCategoryCode = @FinMainCode"
                End If
            End If
            Return pf_LookUpFinCode(strSQL, sCode, sDesc, sFinMainCode, sFinCode)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs one of the two lookups above for the current group; a match sets sFinCode from its
    ''' FinCode column.
    ''' </summary>
    Private Function pf_LookUpFinCode(ByVal strSQL As String, ByVal sCode As String, ByVal sDesc As String, ByVal sFinMainCode As String, ByRef sFinCode As String) As Boolean
        ' Runs with the current GroupId, sending all four parameters even when the query uses
        ' fewer. With several matches, the first row's FinCode is taken. There is no Try here, so
        ' an exception reaches the caller's Catch, which returns False.
        Dim dsData As DataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
            New SqlParameter("@GroupCode", GroupId), New SqlParameter("@Code", sCode), New SqlParameter("@Description", sDesc), _
            New SqlParameter("@FinMainCode", sFinMainCode))
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            sFinCode = CStr(dsData.Tables(0).Rows(0).Item("FinCode"))
            Return True
        End If
        Return False
    End Function
#End Region

#Region " gf_SaveXBRLLinkageRecord "
    ''' <summary>
    ''' Saves each main row, then its extra, SOCIE, exception category and exception element rows.
    ''' A stored linkage has its details deleted first. Any failure returns False at once and
    ''' leaves the rollback to the caller.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageRecord(ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageExtra As DataTable, _
                                              ByRef dtblXBRLLinkageSOCIE As DataTable, ByRef dtblXBRLLinkageExceptionCol As DataTable, _
                                              ByRef dtblXBRLLinkageExceptionRow As DataTable) As Boolean
        Dim sFin_XBRL_LinkageCode, sCode, sDesc, sIntiSource, sFin_XBRL_Item_Code, sNature, sValueType, sTempCode As String
        Try
            gf_SaveXBRLLinkageRecord = True

            ' Main rows are saved in sheet order, and each one is finished with all its child rows
            ' before the next begins.
            With dtblXBRLLinkageMain
                For nRow As Integer = 0 To .Rows.Count - 1
                    sFin_XBRL_LinkageCode = Trim(IsDBStrNull(.Rows(nRow).Item("Fin_XBRL_LinkageCode")))
                    sCode = Trim(IsDBStrNull(.Rows(nRow).Item("Code")))
                    sDesc = Trim(IsDBStrNull(.Rows(nRow).Item("Description")))
                    sIntiSource = Trim(IsDBStrNull(.Rows(nRow).Item("ObreRixSource")))
                    sFin_XBRL_Item_Code = Trim(IsDBStrNull(.Rows(nRow).Item("Fin_XBRL_Item_Code")))
                    sNature = Trim(IsDBStrNull(.Rows(nRow).Item("Nature")))
                    sValueType = Trim(IsDBStrNull(.Rows(nRow).Item("ValueType")))
                    sTempCode = ""

                    ' For a stored linkage the existing details are deleted first, so the rows
                    ' saved below replace them instead of adding to them.
                    If sFin_XBRL_LinkageCode <> "" Then
                        If pclsAutomationXBRLCOA.gf_DeleteXBRLLinkageDetailRecord(sFin_XBRL_LinkageCode) = False Then
                            Return False
                        End If
                    End If

                    ' sTempCode comes back as the linkage key, for new and stored linkages alike.
                    If pclsAutomationXBRLCOA.gf_SaveXBRLLinkageMainRecord(sFin_XBRL_LinkageCode, sCode, sDesc, sIntiSource, sFin_XBRL_Item_Code, sNature, sValueType, sTempCode, "M_XBRL_Linkage_SOCIE") = False Then
                        Return False
                    End If

                    ' A new linkage's key exists only now; it is written into its child rows.
                    If sFin_XBRL_LinkageCode = "" And IsDBStrNull(sTempCode) <> "" Then
                        ' Only child rows still without a key and with this Code are updated,
                        ' across all four child tables. For example, a new linkage L1 that has
                        ' just received a key updates its extra and SOCIE rows and any exception
                        ' rows that name L1.
                        Dim sFilter As String = "Fin_XBRL_LinkageCode = '' AND Code = '" & sCode.Replace("'", "''") & "'"
                        For Each dtChild As DataTable In New DataTable() {dtblXBRLLinkageExtra, dtblXBRLLinkageSOCIE, dtblXBRLLinkageExceptionCol, dtblXBRLLinkageExceptionRow}
                            For Each drChild As DataRow In dtChild.Select(sFilter)
                                drChild.Item("Fin_XBRL_LinkageCode") = sTempCode
                            Next
                        Next
                    End If

                    ' Child saves run in a fixed order: extra, SOCIE, category exceptions, element
                    ' exceptions. Each selects its rows by Code under the key sTempCode, and the
                    ' first False stops the whole save.
                    If pclsAutomationXBRLNotes.gf_SaveXBRLLinkageExtraRecord(sTempCode, sCode, dtblXBRLLinkageExtra) = False Then
                        Return False
                    End If
                    If gf_SaveXBRLLinkageSOCIERecord(sTempCode, sCode, dtblXBRLLinkageSOCIE) = False Then
                        Return False
                    End If
                    If pclsAutomationXBRLNotes.gf_SaveXBRLExceptionCategoryRecord(sTempCode, sCode, dtblXBRLLinkageExceptionCol) = False Then
                        Return False
                    End If
                    If pclsAutomationXBRLCOA.gf_SaveXBRLExceptionElementRecord(sTempCode, sCode, dtblXBRLLinkageExceptionRow) = False Then
                        Return False
                    End If
                Next
            End With
        Catch ex As Exception
            ' The exception is shown and False is returned; the caller then rolls back.
            gf_SaveXBRLLinkageRecord = False
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the SOCIE row of each row of dtblXBRLLinkageSOCIE whose Code matches, under
    ''' sFinCode. A blank range end is stored as 0, which reads back as no sub transaction.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageSOCIERecord(ByRef sFinCode As String, ByRef sCode As String, ByRef dtblXBRLLinkageSOCIE As DataTable) As Boolean
        Try
            gf_SaveXBRLLinkageSOCIERecord = True

            ' Rows are picked by Code, with quotes doubled in the filter. For types 178 and 219
            ' both range ends are blank, so both go in as "0".
            For Each drDetail As DataRow In dtblXBRLLinkageSOCIE.Select("Code = '" & sCode.Replace("'", "''") & "'")
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_XBRL_Linkage_SOCIEInsert", _
                    New SqlParameter("@Fin_XBRL_LinkageCode", sFinCode), _
                    New SqlParameter("@TransactionType", IsDBStrNull(drDetail.Item("TransactionType"))), _
                    New SqlParameter("@Fin_From_SOCIE_Tranx_Sub_Code", IIf(IsDBStrNull(drDetail.Item("Fin_From_SOCIE_Tranx_Sub_Code")) = "", "0", drDetail.Item("Fin_From_SOCIE_Tranx_Sub_Code"))), _
                    New SqlParameter("@Fin_To_SOCIE_Tranx_Sub_Code", IIf(IsDBStrNull(drDetail.Item("Fin_To_SOCIE_Tranx_Sub_Code")) = "", "0", drDetail.Item("Fin_To_SOCIE_Tranx_Sub_Code"))), _
                    New SqlParameter("@Fin_SOCIE_SubCategoryCode", IsDBStrNull(drDetail.Item("Fin_SOCIE_SubCategoryCode"))))
            Next
        Catch ex As Exception
            ' An insert failure is shown here, and the False result stops
            ' gf_SaveXBRLLinkageRecord.
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLLinkageSOCIERecord = False
        End Try
    End Function
#End Region

#Region " gf_ExportTemplate "
    ''' <summary>
    ''' Builds the template workbook from the stored SOCIE linkages of the selected XBRL set, adds
    ''' the listing sheets, and renames the sheets to the names the import expects.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Dim sPath As String
        Dim sFileName As String
        Try
            gf_ExportTemplate = True

            sPath = txtDefaultLoc.Text.Trim
            ' Without a custom name, the file is called XBRLTaxonomy_SOCIELinkage_Automation_
            ' followed by the set shown, a space and the group name. The name then passes through
            ' gs_ReplaceFileNameNotAllowSpecialChar.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                sFileName = "XBRLTaxonomy_SOCIELinkage_Automation_" & cboXBRLSet.Text & " " & GroupName
            Else
                sFileName = txtFileName.Text.Trim
            End If
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The path checked is the folder, a backslash, the name and .xls, which is also the
            ' path gf_ChangeWorksheetName opens. Declining the overwrite ends the export with
            ' False.
            If System.IO.File.Exists(sPath & "\" & sFileName & ".xls") = True Then
                If GlobalModule.gclsError.gf_DialogResult("OverWriteExcel") <> Windows.Forms.DialogResult.Yes Then
                    GlobalModule.gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Return False
                End If
            End If

            ' The shared tables are rebuilt before filling, so rows from an earlier export of this
            ' object are gone.
            Call gf_ClearDatatable()
            If gf_InitializeExportDataTable(cboXBRLSet) = False Then
                Return False
            End If

            ' The filled DataSet is passed with the report definition XBRLSOCIEAutomation.rdlc to
            ' the batch helper, which writes the .xls file under sPath.
            Call pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, New Microsoft.Reporting.WinForms.ReportViewer, lDSExport, "XBRLTaxonomy_SOCIELinkage_Automation", _
                                                             "DS_Temp_Rpt_QuanliyingSummary", "XBRLSOCIEAutomation.rdlc", sFileName, "ABC", "", sPath, "")
            ' Renaming opens the written file, so it must follow the write. Its exceptions are
            ' rethrown and handled by the Catch below.
            Call gf_ChangeWorksheetName(sPath, sFileName)

            ' The export is recorded only after the file is complete. A failed audit insert
            ' returns False but leaves the file in place.
            If gf_AuditTrialInsert(sFormName, sPath, sFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                Return False
            End If
        Catch ex As Exception
            Dim errMsg As String = ex.Message
            ' The file-in-use message is replaced with a shorter one; other messages are shown as
            ' they are.
            If errMsg.Contains("The process cannot access the file") = True And errMsg.Contains("because it is being used by another process") Then
                errMsg = "The process cannot access to the Excel file because it is already open"
            End If
            GlobalModule.gclsError.gf_ErrorHandler(errMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the columns of the export tables; the main table follows the linkage sheet's
    ''' column order.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        ' For each table in the DataSet, rows are cleared before columns.
        For Each dtExport As DataTable In lDSExport.Tables
            dtExport.Rows.Clear()
            dtExport.Columns.Clear()
        Next

        ' The main table's column names equal arrSOCIELinkColumn, so the export's columns follow
        ' headers A to X, which the import checks.
        For Each sColumn As String In arrSOCIELinkColumn
            dtExportMain.Columns.Add(sColumn, GetType(String))
        Next
        ' Listing tables filled in this class with Rows.Add take values by position, so the column
        ' orders set here must match those calls.
        For Each sColumn As String In New String() {"ObreRixSource", "Code", "Description", "IsGroup", "Entity", "XBRLSetCode", "XBRLSet", "XBRLMainCatCode", "XBRLMainCat", "XBRLSubCatCode", "XBRLSubCat"}
            dtExportColException.Columns.Add(sColumn, GetType(String))
        Next
        For Each sColumn As String In New String() {"ObreRixSource", "Code", "Description", "IsGroup", "Entity", "XBRLSetCode", "XBRLSet", "XBRLSectionCode", "XBRLSection", "XBRLItemCode", "XBRLItem", "ElementLabel"}
            dtExportRowException.Columns.Add(sColumn, GetType(String))
        Next
        ' These four listings share the ParameterID and Description shape.
        For Each dtExport As DataTable In New DataTable() {dtExportObreRixSource, dtExportTranxType, dtExportNature, dtExportValueType}
            dtExport.Columns.Add("ParameterID", GetType(String))
            dtExport.Columns.Add("Description", GetType(String))
        Next
        For Each sColumn As String In New String() {"MainCatCode", "MainCat", "SubCatCode", "SubCat"}
            dtExportSOCIECat.Columns.Add(sColumn, GetType(String))
        Next
        For Each sColumn As String In New String() {"MainTranxCode", "MainTranx", "SubTranxCode", "SubTranx"}
            dtExportSOCIETranx.Columns.Add(sColumn, GetType(String))
        Next
        For Each sColumn As String In New String() {"XBRLSetCode", "XBRLSet", "XBRLMainCatCode", "XBRLMainCat", "XBRLSubCatCode", "XBRLSubCat", "ElementLabel"}
            dtExportTaxonomyCat.Columns.Add(sColumn, GetType(String))
        Next
        For Each sColumn As String In New String() {"XBRLSetCode", "XBRLSet", "XBRLSectionCode", "XBRLSection", "XBRLItemCode", "XBRLItem", "ElementLabel", "ElementID"}
            dtExportTaxonomyItem.Columns.Add(sColumn, GetType(String))
        Next
        dtExportEntity.Columns.Add("IsGroup", GetType(String))
        dtExportEntity.Columns.Add("Description", GetType(String))
    End Sub

    ''' <summary>
    ''' Fills the main export table with the stored SOCIE linkages of the set, and the transaction
    ''' type, SOCIE category and SOCIE transaction listings. The exception and common listings come
    ''' from the Notes and COA helpers with the same source 5.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_InitializeExportDataTable = True
            Dim dsRetrieval As DataSet
            Dim drNew As DataRow
            ' Group key for the first query: it limits the linkages and the SOCIE categories.
            ' Later queries build their own parameters.
            Dim prmGroup As New SqlParameter("@GroupCode", GroupId)
            ' Set key for the first query. It filters through the item's section
            ' (O.Fin_XBRL_Set_Code), so only linkages whose item belongs to this set are exported.
            Dim prmSet As New SqlParameter("@SetCode", cboXBRLSet.Text("Fin_XBRL_Set_Code"))

            ' Range ends come from the SOCIE transactions, or for type 335 from the OCI
            ' categories; a stored 0 exports as blank.
            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT C.Description AS ObreRixSource, A.Code, A.Description, D.Description AS TransactionType, " & _
                "ISNULL(H.Code,'') AS SOCIEMainCatCode, ISNULL(H.Description,'') AS SOCIEMainCat, " & _
                "ISNULL(S.Code,'') AS SOCIESubCatCode, ISNULL(S.Description,'') AS SOCIESubCat, " & _
                "ISNULL(G.Code,'') AS XBRLWorksheetCode, ISNULL(G.Description,'') AS XBRLWorksheet, " & _
                "ISNULL(F.Code,'') AS XBRLCategoryCode, ISNULL(F.Description,'') AS XBRLCategory, " & _
                "COALESCE(TM.Code, OM.OtherCategoryCode, '') AS SOCIEMainTranxCode, COALESCE(TM.Description, OM.Description, '') AS SOCIEMainTranx, " & _
                "COALESCE(TF.Code, OF1.OtherSubCategoryCode, '') AS SOCIEFromSubTranxCode, COALESCE(TF.Description, OF1.Description, '') AS SOCIEFromSubTranx, " & _
                "COALESCE(TT.Code, OT.OtherSubCategoryCode, '') AS SOCIEToSubTranxCode, COALESCE(TT.Description, OT.Description, '') AS SOCIEToSubTranx, " & _
                "O.Code AS XBRLSectionCode, O.Description AS XBRLSection, M.Code AS XBRLItemCode, M.Description AS XBRLItem, " & _
                "Nature, ISNULL(P.Description,'') AS ValueType " & _
                "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) " & _
                "INNER JOIN M_XBRL_Linkage_SOCIE B WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode " & _
                "INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.ObreRixSource = C.ParameterID AND C.ParameterType = 'XBRLType' " & _
                "INNER JOIN M_SystemParameter D WITH (NOLOCK) ON B.TransactionType = D.ParameterID AND D.ParameterType = 'XBRLSocieType' " & _
                "LEFT JOIN (SELECT Fin_SOCIE_SubCategoryCode, Code, Description, Fin_SOCIE_MainCategoryCode FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                "           UNION ALL SELECT 999999991, 'Total 1', 'Attributable to owners of the Company', 999999991 " & _
                "           UNION ALL SELECT 999999993, 'Total 2', 'Total Equity', 999999993) S ON B.Fin_SOCIE_SubCategoryCode = S.Fin_SOCIE_SubCategoryCode " & _
                "LEFT JOIN (SELECT Fin_SOCIE_MainCategoryCode, Code, Description FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                "           UNION ALL SELECT 999999991, 'Total 1', 'Attributable to owners of the Company' " & _
                "           UNION ALL SELECT 999999993, 'Total 2', 'Total Equity') H ON S.Fin_SOCIE_MainCategoryCode = H.Fin_SOCIE_MainCategoryCode " & _
                "LEFT JOIN M_XBRL_Linkage_Extra E WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = E.Fin_XBRL_LinkageCode " & _
                "LEFT JOIN M_XBRL_SubCat F WITH (NOLOCK) ON E.Fin_XBRL_SubCat_Code = F.Fin_XBRL_SubCat_Code " & _
                "LEFT JOIN M_XBRL_MainCat_Main G WITH (NOLOCK) ON F.Fin_XBRL_MainCat_Code = G.Fin_XBRL_MainCat_Code " & _
                "LEFT JOIN M_SOCIE_Tranx_Sub TF WITH (NOLOCK) ON B.TransactionType <> 335 AND B.Fin_From_SOCIE_Tranx_Sub_Code = TF.Fin_SOCIE_Tranx_Sub_Code " & _
                "LEFT JOIN M_SOCIE_Tranx_Sub TT WITH (NOLOCK) ON B.TransactionType <> 335 AND B.Fin_To_SOCIE_Tranx_Sub_Code = TT.Fin_SOCIE_Tranx_Sub_Code " & _
                "LEFT JOIN M_SOCIE_Tranx_Main TM WITH (NOLOCK) ON TF.Fin_SOCIE_Tranx_Main_Code = TM.Fin_SOCIE_Tranx_Main_Code " & _
                "LEFT JOIN Trx_OtherSubCategory OF1 WITH (NOLOCK) ON B.TransactionType = 335 AND B.Fin_From_SOCIE_Tranx_Sub_Code = OF1.Fin_OtherSubCategoryCode " & _
                "LEFT JOIN Trx_OtherSubCategory OT WITH (NOLOCK) ON B.TransactionType = 335 AND B.Fin_To_SOCIE_Tranx_Sub_Code = OT.Fin_OtherSubCategoryCode " & _
                "LEFT JOIN Trx_OtherCategory OM WITH (NOLOCK) ON OF1.Fin_OtherCategoryCode = OM.Fin_OtherCategoryCode " & _
                "INNER JOIN M_XBRL_Item M WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = M.Fin_XBRL_Item_Code " & _
                "INNER JOIN M_XBRL_SectionMain O WITH (NOLOCK) ON M.Fin_XBRL_Section_Code = O.Fin_XBRL_Section_Code " & _
                "LEFT JOIN M_SystemParameter P WITH (NOLOCK) ON ISNULL(A.ValueType, 0) = P.ParameterID AND P.ParameterType = 'XBRLValueType' " & _
                "WHERE A.GroupCode = @GroupCode AND A.ObreRixSource = 5 AND O.Fin_XBRL_Set_Code = @SetCode " & _
                "ORDER BY A.Code, O.Code, M.Code", prmGroup, prmSet)
            ' The query aliases equal arrSOCIELinkColumn, so each value is copied by name. The
            ' main transaction is reached through the From end (TM via TF, OM via OF1), and the
            ' main SOCIE category through the sub category, so neither is stored for the linkage
            ' directly.
            For Each drRow As DataRow In dsRetrieval.Tables(0).Rows
                drNew = dtExportMain.NewRow
                For Each sColumn As String In arrSOCIELinkColumn
                    drNew.Item(sColumn) = IsDBStrNull(drRow.Item(sColumn))
                Next
                dtExportMain.Rows.Add(drNew)
            Next

            ' Transaction type listing in ParameterID order; these are the same rows that mode 1
            ' of gf_ValidatedSOCIETranxType reads.
            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLSocieType' ORDER BY ParameterID")
            For Each drRow As DataRow In dsRetrieval.Tables(0).Rows
                dtExportTranxType.Rows.Add(drRow.Item("ParameterID"), drRow.Item("Description"))
            Next

            ' SOCIE categories as main and sub code/description pairs. The two total lines are
            ' listed with the same pair on both sides, as the import requires. ORDER BY 1, 3 sorts
            ' by main code, then sub code.
            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Code AS MainCatCode, A.Description AS MainCat, B.Code AS SubCatCode, B.Description AS SubCat " & _
                "FROM M_SOCIE_MainCategory A WITH (NOLOCK) INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON A.Fin_SOCIE_MainCategoryCode = B.Fin_SOCIE_MainCategoryCode " & _
                "WHERE A.GroupCode = @GroupCode " & _
                "UNION ALL SELECT 'Total 1', 'Attributable to owners of the Company', 'Total 1', 'Attributable to owners of the Company' " & _
                "UNION ALL SELECT 'Total 2', 'Total Equity', 'Total 2', 'Total Equity' ORDER BY 1, 3", New SqlParameter("@GroupCode", GroupId))
            For Each drRow As DataRow In dsRetrieval.Tables(0).Rows
                dtExportSOCIECat.Rows.Add(drRow.Item("MainCatCode"), drRow.Item("MainCat"), drRow.Item("SubCatCode"), drRow.Item("SubCat"))
            Next

            ' SOCIE transactions of this group as main and sub pairs, ordered by main code, then
            ' sub code.
            dsRetrieval = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Code AS MainTranxCode, A.Description AS MainTranx, B.Code AS SubTranxCode, B.Description AS SubTranx " & _
                "FROM M_SOCIE_Tranx_Main A WITH (NOLOCK) INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON A.Fin_SOCIE_Tranx_Main_Code = B.Fin_SOCIE_Tranx_Main_Code " & _
                "WHERE A.GroupCode = @GroupCode ORDER BY A.Code, B.Code", New SqlParameter("@GroupCode", GroupId))
            For Each drRow As DataRow In dsRetrieval.Tables(0).Rows
                dtExportSOCIETranx.Rows.Add(drRow.Item("MainTranxCode"), drRow.Item("MainTranx"), drRow.Item("SubTranxCode"), drRow.Item("SubTranx"))
            Next

            ' The category exception sheet and the XBRL category listing come from the Notes
            ' helper. The element exceptions and the source, item, nature, value type and entity
            ' listings come from the COA helper.
            Call pclsAutomationXBRLNotes.gf_InitializeExportDataTableCat(cboXBRLSet, strObreRixSource, dtExportColException, dtExportTaxonomyCat)
            Call pclsAutomationXBRLCOA.gf_InitializeExportDataTableCommon(cboXBRLSet, strObreRixSource, dtExportRowException, dtExportObreRixSource, dtExportTaxonomyItem, dtExportNature, dtExportValueType, dtExportEntity)
        Catch ex As Exception
            ' The error is shown and False is returned, which stops gf_ExportTemplate before the
            ' workbook is written.
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Names the twelve sheets of the written file. The first three take the names the import
    ''' requires; the others become listings with a bold title. Row 1 of every sheet but the first
    ''' is deleted.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim wkb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim wks As Microsoft.Office.Interop.Excel.Worksheet
        Dim arrName() As String = {strAddXBRLTaxonomySOCIELinkageWSName, strAddXBRLExceptionCatWSName, strAddXBRLExceptionElementWSName, _
                                   "FinSource", "TranxType", "SOCIECat", "SOCIETranx", "TCategory", "TItem", "Nature", "ValueType", "GroupEntity"}
        Dim arrTitle() As String = {"", "", "", "ObreRix Source Listing", "SOCIE Transaction Type Listing", "SOCIE Category Listing", _
                                    "SOCIE Transaction Listing", "XBRL Taxonomy Category Listing", "XBRL Taxonomy Item Listing", _
                                    "Nature Listing", "Value Type Listing", "Group/Entity Listing"}
        Try
            gf_ChangeWorksheetName = True
            wkb = app.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            For iSheet As Integer = 0 To arrName.Length - 1
                ' Sheets are found by their default names: iSheet 0 opens "Sheet1", and iSheet 11
                ' opens "Sheet12".
                wks = wkb.Sheets.Item("Sheet" & (iSheet + 1))
                If iSheet > 0 Then
                    ' Sheets 2 to 12 lose their first row; the first sheet keeps it.
                    wks.Range("A1", "A1").EntireRow.Delete()
                End If
                wks.Name = arrName(iSheet)
                If iSheet < 3 Then
                    ' The three import sheets get tab colour index 6, which the listing sheets do
                    ' not.
                    wks.Tab.ColorIndex = 6
                Else
                    ' After the delete, a row is inserted for the title and another below it. So
                    ' each listing ends with the title in row 1, a blank row 2, and its remaining
                    ' content from row 3.
                    wks.Range("A1").EntireRow.Insert()
                    wks.Range("A1").EntireRow.WrapText = False
                    wks.Cells(1, 1) = arrTitle(iSheet)
                    wks.Cells(1, 1).Font.Bold = True
                    wks.Range("A2").EntireRow.Insert()
                End If
                ' DisplayGridlines belongs to the active window, so each sheet is activated before
                ' it is set.
                wks.Activate()
                app.ActiveWindow.DisplayGridlines = True
            Next

            ' The saved file opens on the linkage sheet.
            wks = wkb.Sheets.Item(strAddXBRLTaxonomySOCIELinkageWSName)
            wks.Select()
            ' Alerts are turned off so Save runs without Excel prompts.
            app.DisplayAlerts = False
            wkb.Save()
            gf_KillExcelProcess(app, wkb)
        Catch ex As Exception
            ' Excel is released even on failure, and Throw passes the original exception on to
            ' gf_ExportTemplate's handler.
            app.DisplayAlerts = False
            gf_KillExcelProcess(app, wkb)
            Throw
        End Try
    End Function
#End Region

End Class
