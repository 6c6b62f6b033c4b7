' Imports template-pack definitions from an Excel workbook into the database and exports the
' stored definitions back out as a workbook. An import opens the workbook through Excel interop
' only to confirm the DEE_Template_Pack sheet exists, find its last row and remove an old
' ErrorList sheet. It then reads the sheet into a DataSet and runs three validation passes that
' share one error-log table. If any pass logs a row, the log is written back into the same
' workbook and nothing is saved; otherwise the pack and detail tables built during validation are
' saved inside one transaction. An export refills the three tables held in lDSExport, renders them
' through an RDLC report into an .xls file and then reopens that file to rename and format its
' sheets.
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports FMergeBusiness
Imports DrateTix

''' <summary>
''' Helper objects and worksheet names are fields shared by both paths. All import working tables
''' are locals passed ByRef between methods, so an import leaves no state on the object. The export
''' tables are fields that are cleared and rebuilt on every export.
''' </summary>
Public Class clsAutomationDEETemptPack
    Inherits clsData
    ''' <summary>
    ''' Used only by gf_ExportTemplate, which hands it the report viewer and lDSExport to produce
    ''' the .xls file.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the Excel steps of the import: finding the last used row, deleting the old error
    ''' sheet and reading the sheet into a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Records each validation problem into the error log and writes that log into the workbook as
    ''' a worksheet when an import is rejected.
    ''' </summary>
    Private pclsAutomationEntReference As New clsAutomationEntReference
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet removed before each import and written again when validation fails, so
    ''' the error list the user sees comes from the latest attempt.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The import looks for this sheet without regard to case and reads only it.
    ''' gf_ChangeWorksheetName gives the exported Sheet1 the same name, so an exported file can be
    ''' edited and imported again.
    ''' </summary>
    Private strDEETemptPackWSName As String = "DEE_Template_Pack"
    ''' <summary>
    ''' Name given to the exported Sheet2, the pack type listing.
    ''' </summary>
    Private strDEETemptPackTypeWSName As String = "Template_PackType_List"
    ''' <summary>
    ''' Name given to the exported Sheet3, the template setup listing.
    ''' </summary>
    Private strDEETemptSetupWSName As String = "Template_Setup_List"


    ''' <summary>
    ''' Passed whole to the report renderer in gf_ExportTemplate. The three tables below are added
    ''' to it once, when the object is created, and only their rows and columns are rebuilt
    ''' afterwards.
    ''' </summary>
    Private lDSExport As DataSet = New DataSet("DsExport")
    'Export Excel
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Holds one row per pack type from the system parameters and is filled by
    ''' gf_InitializeExportDataTable.
    ''' </summary>
    Private dtExportTempPack As DataTable = lDSExport.Tables.Add("dtExportTempPack")
    ''' <summary>
    ''' Holds every template setup of the current group, with its data source and data format codes
    ''' and descriptions.
    ''' </summary>
    Private dtExportTemptSetup As DataTable = lDSExport.Tables.Add("dtExportTemptSetup")

    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' For DEnE Automation
    ''' Validating on the DEnE Automation Form
    ''' </summary>
    ''' <param name="ErrorProvider">Validating Error Provider</param>
    ''' <param name="txtDefaultLoc">Location</param>
    ''' <param name="blnImport">Check Import Function</param>
    ''' <param name="chkDefaultName"></param>
    ''' <param name="txtFileName">FileName</param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 14 May 2010
    ''' </remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                           ByRef txtDefaultLoc As FMerge_TextBox, _
                                           ByRef blnImport As Boolean, _
                                           ByRef chkDefaultName As CheckBox, _
                                           ByRef txtFileName As FMerge_TextBox _
                                           ) As Boolean
        ' The checks return at the first failure, so at most one control gets an error marker per
        ' call, and a blank location is reported before a missing file name.
        Try
            gf_Validate = True
            ' Removes markers left by an earlier failed attempt before anything is checked again.
            ErrorProvider.Clear()
            '''Default Location
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank")) '"Please fill in default location"
                Return False
            End If
            '''filename (still not yet custom or default)
            If blnImport = False Then
                ' A file name is required only for an export (blnImport False) with the
                ' default-name box unticked. An import skips this check because its location field
                ' holds the workbook path itself.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName")) '"Please fill in file name"
                    Return False
                End If
            End If


        Catch ex As Exception
            ' Any exception is shown through the handler and turned into a False result.
            gf_Validate = False
            'call error handler function
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' For DEnE Automation
    ''' Validating on the DEnE Automation Form
    ''' </summary>
    ''' <param name="txtDefaultLoc">Location</param>
    ''' <param name="ErrorProvider">Validating Error</param>
    ''' <param name="ProgressBar">Form ProgressBar</param>
    ''' <param name="chkAllowReimport">Allow Overwrite Existing Records</param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 14 May 2010
    ''' </remarks>
    Public Function gf_ImportDEETemptPack(ByRef txtDefaultLoc As FMerge_TextBox, ByRef ErrorProvider As ErrorProvider, _
                                          ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean

        ' The Excel instance is created at declaration so it exists on every path. The exits taken
        ' before the sheet is read, and the Catch block, release it through gf_KillExcelProcess.
        Dim xlApp As New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        ' Set while scanning the workbook's sheets. If it stays False, the file is rejected before
        ' anything is read.
        Dim blnDEETempPackWSExist As Boolean
        ' One log shared by all three validation passes. It is cleared between passes, so each
        ' pass is judged only by the rows it adds itself.
        Dim dtblErrorLog As DataTable
        ' Built up by gf_ValidatedImportDEETemptPackExcel with one row per distinct pack code and
        ' description. Its key column stays blank for packs not yet in the database.
        Dim dtblDEETempPackMain As DataTable
        ' Gets one row per accepted sheet row, linking a pack to a template setup.
        ' gf_SaveDEETemptPackMain later fills in keys for new packs.
        Dim dtblDEETempPackDetail As DataTable
        Dim dtblDEETemptPackType As DataTable
        Dim dtblDEETemptPackTypeDataSource As DataTable
        ' Last used row of the data sheet, found while Excel is open and passed to
        ' gf_ExcelConnection to bound the read.
        Dim iMaxRowNo As Integer
        Dim iTotalRecords As Integer
        Dim iStartPos As Integer
        Dim dsRefEntityExcel As DataSet
        Dim lErrMessage As String
        Dim strLoc As String
        Dim drDuplicate() As DataRow
        ' The result starts True, and every exit path that stops the import sets it to False
        ' first.
        Try
            '''Temp Declaration and Initialization.
            gf_ImportDEETemptPack = True
            dsRefEntityExcel = New DataSet
            ' The increments on the success path add up to 7+5+8+1+20+5+30+3+8+2+3 = 92, and the
            ' bar is then set straight to 100. Each failure path resets it to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            strLoc = txtDefaultLoc.Text.Trim
            lErrMessage = ""
            dtblErrorLog = New DataTable
            dtblDEETempPackMain = New DataTable
            dtblDEETempPackDetail = New DataTable
            dtblDEETemptPackType = New DataTable
            dtblDEETemptPackTypeDataSource = New DataTable
            ' Four string columns that ps_ImportRefEntityExcelValidation fills and
            ' gf_ExportErrorWorkSheet writes back into the workbook.
            With dtblErrorLog
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With
            ' Must run before the second validation pass, because it loads the pack type lookup
            ' and the allowed type-to-data-source pairs that the pass checks against.
            gf_BuildImportDataTable(dtblDEETempPackMain, dtblDEETempPackDetail, dtblDEETemptPackType, dtblDEETemptPackTypeDataSource)
            blnDEETempPackWSExist = False
            iStartPos = 0
            ' The search ignores case and matches anywhere in the path. "D:\Imp\Pack" becomes
            ' "D:\Imp\Pack.xls", while "D:\Imp\Pack.XLS" is left as it is.
            iStartPos = strLoc.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iStartPos = -1 Then strLoc = strLoc & ".xls"
            ' A workbook already open elsewhere is refused with the helper's message before this
            ' Excel instance touches it.
            If clsExtended.gf_ValidateExcelFileIsOpen(strLoc, lErrMessage) = False Then
                gclsError.gf_ErrorHandler(lErrMessage, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ' Makes this hidden Excel instance ignore DDE requests from other programs while it
            ' holds the workbook.
            xlApp.IgnoreRemoteRequests = True
            xlWorkBook = xlApp.Workbooks.Open(strLoc)
            For Each xlWorkSheet In xlWorkBook.Worksheets
                ' Names are lower-cased on both sides, so a sheet called "dee_template_pack" also
                ' counts.
                If xlWorkSheet.Name.ToLower = strDEETemptPackWSName.ToLower Then
                    blnDEETempPackWSExist = True
                End If
            Next
            If blnDEETempPackWSExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(7)
            System.Windows.Forms.Application.DoEvents()
            ' The last row is found while the workbook is open in Excel, because the read that
            ' follows goes through a separate connection.
            iMaxRowNo = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, strDEETemptPackWSName)
            ' Any ErrorList sheet from an earlier attempt is removed here, while the workbook is
            ' still open, so the one written on a later failure lists only this run's problems.
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorkSheet, strLoc, strErrorWsNme)
            ' Excel is released before the data is read, so the file is no longer held by this
            ' instance when gf_ExcelConnection opens it.
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            ' The "$" suffix follows the Excel data-provider convention for naming a whole
            ' worksheet as a table. When the read fails, the import stops without a message of its
            ' own here.
            If pclsAutomationCOA.gf_ExcelConnection(strLoc, strDEETemptPackWSName & "$", dsRefEntityExcel, iMaxRowNo, "E") = True Then
                ' Besides checking the five headers, this renames the columns to
                ' TemptPackTypeDesc, TemptPackCode and the other names that every later pass reads
                ' by name, so it has to run first.
                If gf_ValidateExcelDEETemptPackColumnName(dsRefEntityExcel) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportDEETemptPack = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(8)
            System.Windows.Forms.Application.DoEvents()
            iTotalRecords = 0
            ' Only the first table of the read DataSet is counted. A read that returns no table is
            ' treated the same as an empty sheet.
            With dsRefEntityExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iTotalRecords = .Rows.Count
                    End With
                End If
            End With

            If iTotalRecords = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strDEETemptPackWSName & " worksheet", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(1)

            System.Windows.Forms.Application.DoEvents()
            ' First pass: mandatory fields, lengths and spaces. Its return value is not used,
            ' because the error-log row count that follows decides whether the import goes on.
            pf_ImportDEETemptPackExcelValidation(dsRefEntityExcel, dtblErrorLog, strDEETemptPackWSName)
            ProgressBar.Increment(20)

            System.Windows.Forms.Application.DoEvents()
            ' Problems are written into the workbook itself as the ErrorList sheet, and the user
            ' is pointed to it.
            If dtblErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strLoc, dtblErrorLog, strErrorWsNme, strDEETemptPackWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(5)

            System.Windows.Forms.Application.DoEvents()
            dtblErrorLog.Rows.Clear()
            ' Second pass: database and in-file checks, which also build the main and detail
            ' tables. A False result with an empty log means the pass failed on an exception it
            ' already reported, so the import stops quietly. A False result with logged rows falls
            ' through to the error-sheet export below.
            If gf_ValidatedImportDEETemptPackExcel(dsRefEntityExcel, dtblErrorLog, strDEETemptPackWSName, dtblDEETempPackMain, dtblDEETempPackDetail, dtblDEETemptPackType, dtblDEETemptPackTypeDataSource) = False AndAlso dtblErrorLog.Rows.Count = 0 Then
                ProgressBar.Value = 0
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(30)
            System.Windows.Forms.Application.DoEvents()

            If dtblErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strLoc, dtblErrorLog, strErrorWsNme, strDEETemptPackWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(3)

            System.Windows.Forms.Application.DoEvents()
            dtblErrorLog.Rows.Clear()
            ' Third pass: within a pack of type 15000, all setups must share one data source. It
            ' reads the detail table built by the second pass, so the order of the passes matters.
            gf_ValidatedDEETemptPackSgmtSingleDataSource(dsRefEntityExcel, dtblErrorLog, strDEETemptPackWSName, dtblDEETempPackDetail)
            ProgressBar.Increment(8)

            System.Windows.Forms.Application.DoEvents()
            If dtblErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strLoc, dtblErrorLog, strErrorWsNme, strDEETemptPackWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(2)

            System.Windows.Forms.Application.DoEvents()
            ' Detail rows copy their pack's database key, so one existing pack with two setups
            ' counts 1 + 2 = 3 here. Any count above zero means at least one pack already exists,
            ' and without the overwrite tick the whole file is refused.
            If chkAllowReimport.Checked = False Then
                Dim irecord As Integer = 0
                drDuplicate = dtblDEETempPackMain.Select("Fin_DataExtractExport_TemptPack_Code <> ''")
                irecord += drDuplicate.Length
                drDuplicate = dtblDEETempPackDetail.Select("Fin_DataExtractExport_TemptPack_Code <> ''")
                irecord += drDuplicate.Length
                If irecord > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & _
                                          "Please tick ""Overwrite existing records"" to replace existing record ", _
                                          System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportDEETemptPack = False
                    Exit Function
                End If
            End If

            ' The transaction covers only the audit insert and the save. All validation is done
            ' before it starts, and each failure inside it rolls back.
            clsConnection.gf_BeginTrans()
            '''audit trail, action-import
            If clsExtended.gf_AuditTrialInsert(sFormName, strLoc, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            ProgressBar.Increment(3)

            System.Windows.Forms.Application.DoEvents()
            ' Inserts new packs, replaces the setup links of existing ones and writes one audit
            ' row per pack. A False result undoes all of it.
            If gf_SaveDEETemptPackMain(dtblDEETempPackMain, dtblDEETempPackDetail) = False Then
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportDEETemptPack = False
                Exit Function
            End If
            clsConnection.gf_CommitTrans()
            ProgressBar.Value = 100
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' Unexpected errors show the raw exception message and release the Excel instance
            ' again.
            gclsError.gf_ErrorHandler(ex.Message, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            gf_ImportDEETemptPack = False
        End Try
    End Function


    ''' <summary>
    ''' For DEnE Automation Import
    ''' Building the Import DataTable Structure
    ''' </summary>
    ''' <param name="dtblDEETempPackMain">sets the DEnE template main temptable with import structure.</param>
    ''' <param name="dtblDEETempPackDetail">sets the DEnE template Detail temptable with import structure.</param>
    ''' <param name="dtblDEETemptPackType">sets the DEnE template pack type temptable with import structure.</param>
    ''' <param name="dtblDEETemptPackTypeDataSource">sets the DEnE template pack type Datasource temptable.</param>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Sub gf_BuildImportDataTable(ByRef dtblDEETempPackMain As DataTable, _
                                        ByRef dtblDEETempPackDetail As DataTable, _
                                        ByRef dtblDEETemptPackType As DataTable, _
                                        ByRef dtblDEETemptPackTypeDataSource As DataTable)
        Dim idx As Integer
        Dim ds As New DataSet
        Dim strSQL As String
        Dim drNew As DataRow

        ' One row per pack. Fin_DataExtractExport_TemptPack_Code holds the database key of an
        ' existing pack and stays blank for a new one.
        With dtblDEETempPackMain
            .Columns.Add("Fin_DataExtractExport_TemptPack_Code", GetType(System.String))
            .Columns.Add("TemptPackCode", GetType(System.String))
            .Columns.Add("TemptPackDesc", GetType(System.String))
            .Columns.Add("TemptPackType", GetType(System.String))
            .Columns.Add("TemptPackTypeDesc", GetType(System.String))
        End With
        ' One row per accepted sheet row. It carries the pack's code, description, type and key,
        ' plus the setup key, data source and data format looked up from the database.
        With dtblDEETempPackDetail
            .Columns.Add("Fin_DataExtractExport_TemptPack_Code", GetType(System.String))
            .Columns.Add("TemptPackCode", GetType(System.String))
            .Columns.Add("TemptPackDesc", GetType(System.String))
            .Columns.Add("TemptPackType", GetType(System.String))
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(System.String))
            .Columns.Add("TemptSetupCode", GetType(System.String))
            .Columns.Add("TemptSetupDesc", GetType(System.String))
            .Columns.Add("DataSource", GetType(System.String))
            .Columns.Add("DataFormat", GetType(System.String))
        End With
        ' Lookup from type description to type code, used by gf_ValidatedTemptPackType in both of
        ' its modes.
        With dtblDEETemptPackType
            .Columns.Add("TemptPackType", GetType(System.String))
            .Columns.Add("TemptPackTypeDesc", GetType(System.String))
        End With

        ' Every parameter row of type DataExtractTemptPackType, ordered by ID. That order also
        ' sets the order of descriptions in the "allowed values" message.
        strSQL = "SELECT ParameterID AS TemptPackType, Description AS TemptPackTypeDesc " & _
                "FROM M_SystemParameter WITH (NOLOCK) " & _
                "WHERE ParameterType = 'DataExtractTemptPackType' " & _
                "ORDER BY ParameterID"
        ' If the query returns no rows, the lookup stays empty. Every type description in the
        ' sheet then fails to match, and the error message stays at its opening phrase.
        ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)
        With ds
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For idx = 0 To .Rows.Count - 1 Step 1
                            drNew = dtblDEETemptPackType.NewRow
                            drNew("TemptPackType") = .Rows(idx)("TemptPackType")
                            drNew("TemptPackTypeDesc") = .Rows(idx)("TemptPackTypeDesc")
                            dtblDEETemptPackType.Rows.Add(drNew)
                        Next
                    End If
                End With
            End If
        End With

        ' Lists which data sources each pack type may use. gf_ValidatedTemptSetupDataSource checks
        ' and describes setups against it.
        With dtblDEETemptPackTypeDataSource
            .Columns.Add("TemptPackType", GetType(System.String))
            .Columns.Add("TemptPackTypeDesc", GetType(System.String))
            .Columns.Add("DataSource", GetType(System.String))
            .Columns.Add("DataSourceDesc", GetType(System.String))
        End With
        ' The query fixes the allowed pairs: type 20000 with sources 200 and 220, type 10000 with
        ' 100, 120, 130, 150 and 170, and type 15000 with 300, 400, 500 and 600. Each CROSS JOIN
        ' pairs the single type row with every listed source row, so the table holds at most 2 + 5
        ' + 4 = 11 rows, sorted by type and then source.
        strSQL = "SELECT TemptPackType, TemptPackTypeDesc, DataSource, DataSourceDesc " & _
                "FROM    " & _
                "    (SELECT ParameterID AS TemptPackType, Description AS TemptPackTypeDesc " & _
                "     FROM M_SystemParameter WITH (NOLOCK) " & _
                "     WHERE ParameterType = 'DataExtractTemptPackType' AND ParameterID = '20000') X    " & _
                " CROSS JOIN    " & _
                "    (SELECT ParameterID AS DataSource, Description AS DataSourceDesc " & _
                    "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'DataExtractExportSource' AND ParameterID IN ('200', '220')) Y " & _
                "UNION ALL " & _
                "SELECT TemptPackType, TemptPackTypeDesc, DataSource, DataSourceDesc " & _
                "FROM    " & _
                "    (SELECT ParameterID AS TemptPackType, Description AS TemptPackTypeDesc " & _
                "     FROM M_SystemParameter WITH (NOLOCK) " & _
                "     WHERE ParameterType = 'DataExtractTemptPackType' AND ParameterID = '10000') X    " & _
                " CROSS JOIN    " & _
                "    (SELECT ParameterID AS DataSource, Description AS DataSourceDesc " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'DataExtractExportSource' AND ParameterID IN ('100', '120', '130', '150', '170')) Y " & _
                "UNION ALL " & _
                "SELECT TemptPackType, TemptPackTypeDesc, DataSource, DataSourceDesc " & _
                "FROM    " & _
                "    (SELECT ParameterID AS TemptPackType, Description AS TemptPackTypeDesc " & _
                "     FROM M_SystemParameter WITH (NOLOCK) " & _
                "     WHERE ParameterType = 'DataExtractTemptPackType' AND ParameterID = '15000') X    " & _
                " CROSS JOIN    " & _
                "    (SELECT ParameterID AS DataSource, Description AS DataSourceDesc " & _
                     "FROM M_SystemParameter WITH (NOLOCK) " & _
                     "WHERE ParameterType = 'DataExtractExportSource' AND ParameterID IN ('300', '400', '500', '600')) Y " & _
                "ORDER BY TemptPackType, DataSource"
        ' Rows are copied one at a time into the prepared table so its column layout stays the one
        ' defined above.
        ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)
        With ds
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For idx = 0 To .Rows.Count - 1 Step 1
                            drNew = dtblDEETemptPackTypeDataSource.NewRow
                            drNew("TemptPackType") = .Rows(idx)("TemptPackType")
                            drNew("TemptPackTypeDesc") = .Rows(idx)("TemptPackTypeDesc")
                            drNew("DataSource") = .Rows(idx)("DataSource")
                            drNew("DataSourceDesc") = .Rows(idx)("DataSourceDesc")
                            dtblDEETemptPackTypeDataSource.Rows.Add(drNew)
                        Next
                    End If
                End With
            End If
        End With

    End Sub

    ''' <summary>
    ''' For DEnE Automation(Excel Connection)
    ''' Validating the Excel Dataset
    ''' </summary>
    ''' <param name="lExcelDataset">Excel Dataset</param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function gf_ValidateExcelDEETemptPackColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' Each of the five headers is compared in lower case with a fixed text, and a matching
        ' column is renamed to its internal name. A mismatch makes the result False, but the other
        ' columns are still checked and renamed. A sheet with fewer than five columns throws on
        ' the missing index and ends up False through the Catch.
        Try
            gf_ValidateExcelDEETemptPackColumnName = True
            With lExcelDataset
                ' When the DataSet has no table, the result stays True. The empty-sheet check in
                ' gf_ImportDEETemptPack then stops the import instead.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A column's Caption equals its ColumnName until it is set, so this
                        ' compares the name the Excel read gave the column. Case is ignored:
                        ' "Template Pack Type" and "TEMPLATE PACK TYPE" both pass.
                        If .Columns(0).Caption.ToString.ToLower <> "template pack type" Then
                            gf_ValidateExcelDEETemptPackColumnName = False
                        Else
                            .Columns(0).ColumnName = "TemptPackTypeDesc"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelDEETemptPackColumnName = False
                        Else
                            .Columns(1).ColumnName = "TemptPackCode"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "description" Then
                            gf_ValidateExcelDEETemptPackColumnName = False
                        Else
                            .Columns(2).ColumnName = "TemptPackDesc"
                        End If
                        If .Columns(3).Caption.ToString.ToLower <> "template setup code" Then
                            gf_ValidateExcelDEETemptPackColumnName = False
                        Else
                            .Columns(3).ColumnName = "TemptSetupCode"
                        End If
                        If .Columns(4).Caption.ToString.ToLower <> "template setup description" Then
                            gf_ValidateExcelDEETemptPackColumnName = False
                        Else
                            .Columns(4).ColumnName = "TemptSetupDesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Failures are not reported here. The caller shows the general "incorrect file"
            ' message.
            gf_ValidateExcelDEETemptPackColumnName = False
        End Try
    End Function


    ''' <summary>
    ''' For DEnE Automation Import (Dataset Import)
    ''' Perform validation in the import DataSource (Header)
    ''' </summary>
    ''' <param name="lExcelDataset">represents the excel dataset.</param>
    ''' <param name="tblErrorLog">represents the error log table.</param>
    ''' <param name="sOriWsName">represents the original worksheet name.</param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function pf_ImportDEETemptPackExcelValidation(ByRef lExcelDataset As DataSet, _
                                                          ByRef tblErrorLog As DataTable, _
                                                          ByRef sOriWsName As String) As Boolean
        Dim blnValid As Boolean
        Dim iIdx As Integer
        Dim strDescWordingSpecialChar As String
        Dim strDescWording As String
        Try
            ' The letters "A" to "E" name the sheet columns that hold the five fields. iIdx + 1 is
            ' passed as the row, so the first data row is reported as 1.
            pf_ImportDEETemptPackExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iIdx = 0 To .Rows.Count - 1 Step 1
                                ' blnValid tracks only problems in columns A to C. The setup
                                ' columns D and E are checked only when those are clean, so a row
                                ' with a bad code does not also report its setup.
                                blnValid = True
                                '''Template Pack Type (Header, Mandatory, String, 255 Chars) 
                                If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackTypeDesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iIdx + 1, sOriWsName, 0, "Template Pack Type")
                                    pf_ImportDEETemptPackExcelValidation = False
                                    blnValid = False
                                End If
                                ''' Code (Header, Mandatory, String, 8 Chars)
                                If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackCode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iIdx + 1, sOriWsName, 0, "Code")
                                    pf_ImportDEETemptPackExcelValidation = False
                                    blnValid = False
                                End If
                                If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackCode"))) <> "" Then
                                    ' The limit is measured after trimming: "  PK01  " counts as 4
                                    ' characters, while "PACK00001" (9) is rejected.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackCode"))).Length > 8 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iIdx + 1, sOriWsName, 1, "8")
                                        pf_ImportDEETemptPackExcelValidation = False
                                        blnValid = False
                                    End If
                                    ' The space test runs on the untrimmed cell text, so " PK01"
                                    ' and "PK01 " fail as well as "PK 01".
                                    strDescWordingSpecialChar = .Rows(iIdx)("TemptPackCode").ToString()
                                    If strDescWordingSpecialChar.Contains(" ") = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iIdx + 1, sOriWsName, 16, FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace")) '"Code cannot contain space"
                                        pf_ImportDEETemptPackExcelValidation = False
                                        blnValid = False
                                    End If
                                End If
                                ''' Description (Header, Mandatory, String, 100 Chars)
                                If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackDesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iIdx + 1, sOriWsName, 0, "Description")
                                    pf_ImportDEETemptPackExcelValidation = False
                                    blnValid = False
                                End If
                                If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackDesc"))) <> "" Then
                                    ' The 100-character limit is measured after trimming, in the
                                    ' same way as the code limit.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptPackDesc"))).Length > 100 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iIdx + 1, sOriWsName, 1, "100")
                                        pf_ImportDEETemptPackExcelValidation = False
                                        blnValid = False
                                    End If
                                    strDescWording = Trim(.Rows(iIdx)("TemptPackDesc").ToString()).Substring(0, 1)
                                    If strDescWording = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iIdx + 1, sOriWsName, 2, "Description") '"Description cannot start with space"
                                        pf_ImportDEETemptPackExcelValidation = False
                                        blnValid = False
                                    End If
                                    ' The last character is taken from the untrimmed text, so
                                    ' "Sales Pack " is rejected for ending in a space while "Sales
                                    ' Pack" passes.
                                    strDescWording = (.Rows(iIdx)("TemptPackDesc").ToString()).Substring(.Rows(iIdx)("TemptPackDesc").ToString().Length - 1, 1)
                                    If strDescWording = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iIdx + 1, sOriWsName, 43, "Description") '"Description cannot end with space"
                                        pf_ImportDEETemptPackExcelValidation = False
                                        blnValid = False
                                    End If
                                End If
                                ''' Template Setup Code (Detail, (header, Mandatory, String, 4 Chars)
                                If blnValid = True Then
                                    If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptSetupCode"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iIdx + 1, sOriWsName, 0, "Template Setup Code")
                                        pf_ImportDEETemptPackExcelValidation = False
                                        blnValid = False
                                    End If
                                    ''' Template Setup  Description (Detail, (header, Mandatory, String, 100 Chars)
                                    If Trim(clsExtended.IsDBStrNull(.Rows(iIdx)("TemptSetupDesc"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iIdx + 1, sOriWsName, 0, "Template Setup Description")
                                        pf_ImportDEETemptPackExcelValidation = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportDEETemptPackExcelValidation = False
        End Try
    End Function


    ''' <summary>
    ''' For DEnE Automation Import (Dataset Import)
    ''' validating the excel dataset import with Temptable import structure.
    ''' </summary>
    ''' <param name="lExcelDataset">Represents the excel dataset.</param>
    ''' <param name="tblErrorLog">Represents the error log table.</param>
    ''' <param name="sOriWsName">Represents the original worksheet name.</param>
    ''' <param name="dtblDEETempPackMain">represents the DEETemptPack temp table. </param>
    ''' <param name="dtblDEETempPackDetail">represents the DEETemptPackDetail temp table. </param>
    ''' <param name="dtblDEETemptPackType">represents the DEETemptPackType temp table.</param>
    ''' <param name="dtblDEETemptPackTypeDataSource">represents the DEETemptPackTypeDataSource temp table. </param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function gf_ValidatedImportDEETemptPackExcel(ByRef lExcelDataset As DataSet, _
                                                         ByRef tblErrorLog As DataTable, _
                                                         ByRef sOriWsName As String, _
                                                         ByRef dtblDEETempPackMain As DataTable, _
                                                         ByRef dtblDEETempPackDetail As DataTable, _
                                                         ByRef dtblDEETemptPackType As DataTable, _
                                                         ByRef dtblDEETemptPackTypeDataSource As DataTable) As Boolean
        Dim iIdx As Integer
        Dim strDEETemptPack_TypeCode As String
        Dim strDEETemptPack_TypeDesc As String
        Dim blnValid As Boolean
        Dim strFin_DataExtractExport_TemptPack_Code As String
        Dim strFin_DataExtractExport_Tempt_Code As String
        Dim strDataSource As String
        Dim strDataFormat As String
        Dim drSelect As DataRow()
        Dim drNewSelect As DataRow
        Dim strTemptPackCode As String
        Dim strTemptPackDesc As String
        Dim drSelectMain As DataRow()
        Dim strReturnMsg As String
        Dim strDataSourceMsg As String
        Try
            ' Checks run in a fixed order, and the first one that fails sets blnValid False, which
            ' skips all the rest. A row therefore logs at most one problem in this pass, except
            ' that a missing setup is logged against both D and E. Only rows that pass every check
            ' reach the working tables.
            gf_ValidatedImportDEETemptPackExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iIdx = 0 To .Rows.Count - 1 Step 1
                                blnValid = True
                                ' The per-row outputs are cleared so that a key or source found
                                ' for the previous row cannot carry over into this one.
                                strFin_DataExtractExport_TemptPack_Code = ""
                                strFin_DataExtractExport_Tempt_Code = ""
                                strDataSource = ""
                                strDataFormat = ""
                                strDEETemptPack_TypeCode = ""

                                '''Templete Pack Type
                                If gf_ValidatedTemptPackType(Trim(.Rows(iIdx)("TemptPackTypeDesc")), 0, dtblDEETemptPackType, strDEETemptPack_TypeCode) = False Then
                                    strDEETemptPack_TypeDesc = ""
                                    If gf_ValidatedTemptPackType(Trim(.Rows(iIdx)("TemptPackTypeDesc")), 1, dtblDEETemptPackType, strDEETemptPack_TypeDesc) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iIdx + 1, sOriWsName, 16, strDEETemptPack_TypeDesc)
                                        gf_ValidatedImportDEETemptPackExcel = False
                                        blnValid = False
                                    End If
                                End If
                                ''' Code and Description
                                If blnValid = True Then
                                    ' An exact code and description match in the database returns
                                    ' the pack's key. A non-blank key marks the row as an update
                                    ' of an existing pack and skips every check below that is
                                    ' gated on a blank key.
                                    gf_ValidatedDEETemptPackCode(Trim(.Rows(iIdx)("TemptPackCode")), Trim(.Rows(iIdx)("TemptPackDesc")), strFin_DataExtractExport_TemptPack_Code)
                                    If strFin_DataExtractExport_TemptPack_Code = "" Then ''' if didt store in db, take the import data and save it in the db.
                                        ''' To check whether duplicate code record no matter what the description is /When the same code with different Description it will return an error.
                                        If gf_ValidatedDEETemptPackCodeDuplicated(Trim(.Rows(iIdx)("TemptPackCode")), Trim(.Rows(iIdx)("TemptPackDesc"))) = True Then ''' - compare the data with import dataset.. If record found in database, compare data with the dataset.
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iIdx + 1, sOriWsName, 12, "DEnE Template Pack")
                                            gf_ValidatedImportDEETemptPackExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                                If blnValid = True Then
                                    ''' To check whether duplicate description record no matter what the code is /When the same description with different code it will return an error.
                                    If strFin_DataExtractExport_TemptPack_Code = "" Then
                                        ' The reverse case: the same description already belongs
                                        ' to a pack with a different code.
                                        If gf_ValidatedDEETemptPackCodeDescDuplicated(Trim(.Rows(iIdx)("TemptPackCode")), Trim(.Rows(iIdx)("TemptPackDesc"))) = True Then ''' - compare the data with import dataset.. If record found in database, compare data with the dataset.
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iIdx + 1, sOriWsName, 13, "DEnE Template Pack")
                                            gf_ValidatedImportDEETemptPackExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                                ''' To check whether duplicate code record against the excel dataset
                                If blnValid = True Then
                                    '''When the code is the same but the decription is in different case. eg original description is ciTiBaNk and import file is CITIBANK
                                    '2nd validation for the validation process
                                    If strFin_DataExtractExport_TemptPack_Code = "" Then
                                        ' Only rows accepted earlier in this loop are in the main
                                        ' table, so when two sheet rows conflict, the later one is
                                        ' reported. Quotes are doubled so a value like "O'Neil"
                                        ' stays one literal inside the Select filter.
                                        If dtblDEETempPackMain.Rows.Count > 0 Then
                                            strTemptPackCode = Trim(.Rows(iIdx)("TemptPackCode"))
                                            strTemptPackCode = strTemptPackCode.Replace("'", "''")
                                            strTemptPackDesc = Trim(.Rows(iIdx)("TemptPackDesc"))
                                            strTemptPackDesc = strTemptPackDesc.Replace("'", "''")
                                            drSelect = dtblDEETempPackMain.Select("TemptPackCode = '" & strTemptPackCode & "' AND TemptPackDesc <> '" & strTemptPackDesc & "'")
                                            If drSelect.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iIdx + 1, sOriWsName, 14, "DEnE Template Pack")
                                                gf_ValidatedImportDEETemptPackExcel = False
                                                blnValid = False
                                            End If
                                        End If
                                    End If
                                End If
                                ''' To check whether duplicate description record against the excel dataset
                                If blnValid = True Then
                                    '3nd validation for the validation process
                                    If strFin_DataExtractExport_TemptPack_Code = "" Then
                                        ' Reports a description used earlier in the file under a
                                        ' different code.
                                        If dtblDEETempPackMain.Rows.Count > 0 Then
                                            strTemptPackCode = Trim(.Rows(iIdx)("TemptPackCode"))
                                            strTemptPackCode = strTemptPackCode.Replace("'", "''")
                                            strTemptPackDesc = Trim(.Rows(iIdx)("TemptPackDesc"))
                                            strTemptPackDesc = strTemptPackDesc.Replace("'", "''")
                                            drSelect = dtblDEETempPackMain.Select("TemptPackCode <> '" & strTemptPackCode & "' AND TemptPackDesc = '" & strTemptPackDesc & "'")
                                            If drSelect.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iIdx + 1, sOriWsName, 15, "DEnE Template Pack")
                                                gf_ValidatedImportDEETemptPackExcel = False
                                                blnValid = False
                                            End If
                                        End If
                                    End If
                                End If
                                ''' Template Setup
                                If blnValid = True Then
                                    ' The setup must exist in the group under exactly this code
                                    ' and description. The lookup also returns the setup's key,
                                    ' data source and data format, which the remaining checks and
                                    ' the detail row use.
                                    If gf_ValidatedDEETemptPackSetup(Trim(.Rows(iIdx)("TemptSetupCode")), Trim(.Rows(iIdx)("TemptSetupDesc")), strFin_DataExtractExport_Tempt_Code, strDataSource, strDataFormat) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iIdx + 1, sOriWsName, 25, "DEnE Template Setup")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iIdx + 1, sOriWsName, 25, "DEnE Template Setup")
                                        gf_ValidatedImportDEETemptPackExcel = False
                                        blnValid = False
                                    End If
                                End If
                                ''' DataSource in Detailed 
                                If blnValid = True Then
                                    ' The type code from the first check and the setup's data
                                    ' source must form a pair in the pairing table. A type 20000
                                    ' pack given a setup whose source is 100 fails, and the
                                    ' message then lists the descriptions of sources 200 and 220.
                                    If gf_ValidatedTemptSetupDataSource(strDEETemptPack_TypeCode, strDataSource, 0, dtblDEETemptPackTypeDataSource, "") = False Then
                                        strDataSourceMsg = ""
                                        If gf_ValidatedTemptSetupDataSource(strDEETemptPack_TypeCode, strDataSource, 1, dtblDEETemptPackTypeDataSource, strDataSourceMsg) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iIdx + 1, sOriWsName, 16, strDataSourceMsg)
                                            gf_ValidatedImportDEETemptPackExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If

                                ' Duplicate Setup Format
                                If blnValid = True Then
                                    ' Within one pack, two accepted setups may not share a data
                                    ' format. The second sheet row that repeats a format is the
                                    ' one reported.
                                    If dtblDEETempPackDetail.Rows.Count > 0 Then
                                        strTemptPackCode = Trim(.Rows(iIdx)("TemptPackCode"))
                                        strTemptPackCode = strTemptPackCode.Replace("'", "''")
                                        strTemptPackDesc = Trim(.Rows(iIdx)("TemptPackDesc"))
                                        strTemptPackDesc = strTemptPackDesc.Replace("'", "''")
                                        drSelect = dtblDEETempPackDetail.Select("TemptPackCode = '" & strTemptPackCode & "' AND TemptPackDesc = '" & strTemptPackDesc & "' AND DataFormat = '" & strDataFormat & "'")
                                        If drSelect.Length > 0 Then
                                            strReturnMsg = ""
                                            strReturnMsg = "Duplicate Data Format Detected. " & _
                                                            "Each DEnE template pack setup just allowed single " & _
                                                            "DEnE template Setup data format only"
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iIdx + 1, sOriWsName, 16, strReturnMsg)
                                            gf_ValidatedImportDEETemptPackExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If


                                ' The main row is added only the first time a code and description
                                ' pair appears, while a detail row is added for every accepted
                                ' sheet row. A pack listed on three rows gives one main row and
                                ' three detail rows.
                                If blnValid = True Then
                                    ''' To Add the New Record in to Temp Table
                                    strTemptPackCode = Trim(.Rows(iIdx)("TemptPackCode"))
                                    strTemptPackCode = strTemptPackCode.Replace("'", "''")
                                    strTemptPackDesc = Trim(.Rows(iIdx)("TemptPackDesc"))
                                    strTemptPackDesc = strTemptPackDesc.Replace("'", "''")
                                    ' The filter uses the quote-doubled values, while the rows
                                    ' below store the plain trimmed text.
                                    drSelectMain = dtblDEETempPackMain.Select("TemptPackCode = '" & strTemptPackCode & "' AND TemptPackDesc = '" & strTemptPackDesc & "'")
                                    If drSelectMain.Length = 0 Then
                                        drNewSelect = dtblDEETempPackMain.NewRow
                                        drNewSelect("Fin_DataExtractExport_TemptPack_Code") = strFin_DataExtractExport_TemptPack_Code
                                        drNewSelect("TemptPackCode") = Trim(.Rows(iIdx)("TemptPackCode"))
                                        drNewSelect("TemptPackDesc") = Trim(.Rows(iIdx)("TemptPackDesc"))
                                        drNewSelect("TemptPackType") = strDEETemptPack_TypeCode
                                        drNewSelect("TemptPackTypeDesc") = Trim(.Rows(iIdx)("TemptPackTypeDesc"))
                                        dtblDEETempPackMain.Rows.Add(drNewSelect)
                                    End If
                                    drNewSelect = dtblDEETempPackDetail.NewRow
                                    drNewSelect("Fin_DataExtractExport_TemptPack_Code") = strFin_DataExtractExport_TemptPack_Code
                                    drNewSelect("TemptPackCode") = Trim(.Rows(iIdx)("TemptPackCode"))
                                    drNewSelect("TemptPackDesc") = Trim(.Rows(iIdx)("TemptPackDesc"))
                                    drNewSelect("TemptPackType") = strDEETemptPack_TypeCode
                                    drNewSelect("Fin_DataExtractExport_Tempt_Code") = strFin_DataExtractExport_Tempt_Code
                                    drNewSelect("TemptSetupCode") = Trim(.Rows(iIdx)("TemptSetupCode"))
                                    drNewSelect("TemptSetupDesc") = Trim(.Rows(iIdx)("TemptSetupDesc"))
                                    drNewSelect("DataSource") = strDataSource
                                    drNewSelect("DataFormat") = strDataFormat
                                    dtblDEETempPackDetail.Rows.Add(drNewSelect)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The exception is reported here, and the import then treats a False result with an
            ' empty log as a stop that has already been explained.
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportDEETemptPackExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Mode 0 (iType = 0) looks up a description and returns its type code through sReturnMsg. Any
    ''' other iType builds the allowed-values message. With types "Alpha" and "Beta", each pass
    ''' appends "''Alpha'' or ", and the last one cuts the trailing "or " and adds "on this field",
    ''' giving "You are just allowed to define ''Alpha'' or ''Beta'' on this field".
    ''' </summary>
    Private Function gf_ValidatedTemptPackType(ByRef sDesc As String, ByRef iType As Integer, ByRef dtblDEETemptPackType As DataTable, ByRef sReturnMsg As String) As Boolean
        Dim strTempDesc As String
        Dim drSelect As DataRow()
        Dim iIdx As Integer
        Try
            ' In message mode the result is never set True, so the caller logs the message every
            ' time it asks for it.
            gf_ValidatedTemptPackType = False
            strTempDesc = sDesc
            ' Doubling quotes keeps a description such as "Owner's" a valid literal in the Select
            ' filter.
            strTempDesc = strTempDesc.Replace("'", "''")
            If iType = 0 Then
                drSelect = dtblDEETemptPackType.Select("TemptPackTypeDesc = '" & strTempDesc & "'")
                If drSelect.Length > 0 Then
                    ' The first matching row supplies the code if descriptions repeat.
                    sReturnMsg = drSelect(0)("TemptPackType")
                    gf_ValidatedTemptPackType = True
                End If
            Else
                sReturnMsg = "You are just allowed to define "
                With dtblDEETemptPackType
                    If .Rows.Count > 0 Then
                        For iIdx = 0 To .Rows.Count - 1 Step 1
                            sReturnMsg = sReturnMsg & "''" & .Rows(iIdx)("TemptPackTypeDesc") & "''" & " or "
                            If iIdx = .Rows.Count - 1 Then
                                sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                sReturnMsg = sReturnMsg & "on this field"
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            gf_ValidatedTemptPackType = False
        End Try
    End Function


    ''' <summary>
    ''' To validate the Duplicate code/Description are within the import dataset
    ''' </summary>
    ''' <param name="sCode">DEnE Template Pack Code</param>
    ''' <param name="sDesc">DEnE Template Pack  Description</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function gf_ValidatedDEETemptPackCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_DataExtractExport_TemptPack_Code As String) As Boolean
        Dim strSQL As String = ""
        Dim ds As New DataSet
        Dim strTempCode As String
        Dim strTempDesc As String
        Try
            ' The result and the key are set only on an exact code and description match within
            ' the current group. Otherwise the key is left as the caller set it, which the import
            ' does by blanking it before each row.
            gf_ValidatedDEETemptPackCode = False
            strTempCode = sCode
            strTempCode = strTempCode.Replace("'", "''")
            strTempDesc = sDesc
            strTempDesc = strTempDesc.Replace("'", "''")
            strSQL = "SELECT Fin_DataExtractExport_TemptPack_Code " & _
                    "FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "AND Code = '" & strTempCode & "' " & _
                    "AND Description = '" & strTempDesc & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row's key is used if more than one pack matches.
                            sFin_DataExtractExport_TemptPack_Code = .Rows(0)("Fin_DataExtractExport_TemptPack_Code")
                            gf_ValidatedDEETemptPackCode = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDEETemptPackCode = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any pack in the current group has this code with a different description.
    ''' Exceptions are rethrown to gf_ValidatedImportDEETemptPackExcel, whose handler reports them
    ''' and ends that pass with an empty log, which stops the import quietly.
    ''' </summary>
    Private Function gf_ValidatedDEETemptPackCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim strSQL As String = ""
        Dim ds As New DataSet
        Dim strTempCode As String
        Dim strTempDesc As String
        Try
            gf_ValidatedDEETemptPackCodeDuplicated = False
            strTempCode = sCode
            strTempCode = strTempCode.Replace("'", "''")
            strTempDesc = sDesc
            strTempDesc = strTempDesc.Replace("'", "''")
            strSQL = "SELECT * " & _
                    "FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "AND Code = '" & strTempCode & "' AND " & _
                    "      Description <> '" & strTempDesc & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDEETemptPackCodeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The mirror of gf_ValidatedDEETemptPackCodeDuplicated: True when the description is already
    ''' used by a pack with another code in the current group.
    ''' </summary>
    Private Function gf_ValidatedDEETemptPackCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim strSQL As String = ""
        Dim ds As New DataSet
        Dim strTempCode As String
        Dim strTempDesc As String
        Try
            gf_ValidatedDEETemptPackCodeDescDuplicated = False
            strTempCode = sCode
            strTempCode = strTempCode.Replace("'", "''")
            strTempDesc = sDesc
            strTempDesc = strTempDesc.Replace("'", "''")
            strSQL = "SELECT * " & _
                    "FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "AND Code <> '" & strTempCode & "' AND " & _
                    "      Description = '" & strTempDesc & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDEETemptPackCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checking whether record in db just need to update , checking based on code/whether record already exist
    ''' </summary>
    ''' <param name="sCode">represents the code</param>
    ''' <param name="sDesc">represent the code description</param>
    ''' <param name="sFin_DataExtractExport_Tempt_Code">represents the Fin Template Setup Code</param>
    ''' <param name="sDataSource">represent the data sources</param>
    ''' <param name="sDataFormat">represent the data format</param>
    ''' <returns>True/false</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function gf_ValidatedDEETemptPackSetup(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_DataExtractExport_Tempt_Code As String, ByRef sDataSource As String, ByRef sDataFormat As String) As Boolean
        Dim strSQL As String = ""
        Dim ds As New DataSet
        Dim strTempCode As String
        Dim strTempDesc As String
        Try
            ' The three output values are written only when a setup is found, and the caller
            ' clears them before each row.
            gf_ValidatedDEETemptPackSetup = False
            strTempCode = sCode
            strTempCode = strTempCode.Replace("'", "''")
            strTempDesc = sDesc
            strTempDesc = strTempDesc.Replace("'", "''")
            ' The inner joins mean a setup is found only if its data source and its data format
            ' both have matching system parameter rows of the expected types. A setup lacking
            ' either is reported as missing, just like one with a wrong code.
            strSQL = "SELECT Fin_DataExtractExport_Tempt_Code, Code, A.Description, A.DataSource, B.Description AS DataSourceDesc, " & _
                    "       A.DataFormat, C.Description AS DataFormatDesc FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                    "     A.DataSource = B.ParameterID " & _
                    "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "AND B.ParameterType = 'DataExtractExportSource' AND " & _
                    "      C.ParameterType = 'DataExtractExportDataFormat' AND Code = '" & strTempCode & "' AND " & _
                    "      A.Description = '" & strTempDesc & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_DataExtractExport_Tempt_Code = .Rows(0)("Fin_DataExtractExport_Tempt_Code")
                            sDataSource = .Rows(0)("DataSource")
                            sDataFormat = .Rows(0)("DataFormat")
                            gf_ValidatedDEETemptPackSetup = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A query failure is reported to the user as a missing setup.
            gf_ValidatedDEETemptPackSetup = False
        End Try
    End Function


    ''' <summary>
    ''' Function to Validate the datasource based on the DEnE Template Type
    ''' </summary>
    ''' <param name="sTemptPackType">DEnE Template Pack Type</param>
    ''' <param name="sDataSource">Represents the data source Desc from the excel source</param>
    ''' <param name="iType">Type of Validation</param>
    ''' <param name="dtblDEETemptPackTypeDataSource">Represents DEnE Template Pack Type -Datasource Temptable </param>
    ''' <param name="sReturnMsg">return message code</param>
    ''' <returns>True/false</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function gf_ValidatedTemptSetupDataSource(ByRef sTemptPackType As String, ByRef sDataSource As String, ByRef iType As Integer, ByRef dtblDEETemptPackTypeDataSource As DataTable, ByRef sReturnMsg As String) As Boolean
        ' Mode 0 checks one type and source pair. Any other iType builds a message listing, in the
        ' pairing table's source order, every source description allowed for the type. In message
        ' mode the result stays False.
        Dim drSelect As DataRow()
        Dim drSelect1 As DataRow()
        Dim iIdx As Integer
        Try
            gf_ValidatedTemptSetupDataSource = False
            If iType = 0 Then
                ' Both values come from database lookups rather than sheet text, so they are used
                ' in the filter without quote doubling.
                drSelect = dtblDEETemptPackTypeDataSource.Select("TemptPackType = '" & sTemptPackType & "' AND DataSource = '" & sDataSource & "'")
                If drSelect.Length > 0 Then
                    gf_ValidatedTemptSetupDataSource = True
                End If
            Else
                sReturnMsg = "You are just allowed to define DEnE Template Setup which it Data Source is "
                ' A type with no pairs at all, such as a type code outside the three in the
                ' pairing query, leaves the message at its opening sentence.
                drSelect1 = dtblDEETemptPackTypeDataSource.Select("TemptPackType = '" & sTemptPackType & "'")
                If drSelect1.Length > 0 Then
                    For iIdx = 0 To drSelect1.Length - 1 Step 1
                        sReturnMsg = sReturnMsg & "''" & drSelect1(iIdx)("DataSourceDesc") & "''" & " or "
                        If iIdx = drSelect1.Length - 1 Then
                            ' Removing three characters drops the final "or " before "on this
                            ' field" is appended, just as in gf_ValidatedTemptPackType.
                            sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                            sReturnMsg = sReturnMsg & "on this field"
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            gf_ValidatedTemptSetupDataSource = False
        End Try
    End Function


    ''' <summary>
    ''' Works on packs of type 15000 only. For each distinct pack code and description, it gathers
    ''' that pack's detail rows and counts their distinct data sources. When there is more than one,
    ''' every sheet row of that pack is logged in columns D and E. A pack whose setups use sources
    ''' 300 and 400 therefore has all its rows flagged, not just the second one.
    ''' </summary>
    Private Function gf_ValidatedDEETemptPackSgmtSingleDataSource(ByRef lExcelDataset As DataSet, _
                                                                  ByRef tblErrorLog As DataTable, _
                                                                  ByRef sOriWsName As String, _
                                                                  ByRef dtblDEETempPackDetail As DataTable) As Boolean
        Dim drSelect4 As DataRow()
        Dim tblData As DataTable
        Dim tblDuplicateRecord As DataTable
        Dim tblData1 As DataTable
        Dim tblData2 As DataTable
        Dim iRow As Integer = 0
        Dim idx As Integer
        Dim idx1 As Integer
        Dim strTemptPackCode As String
        Dim strTemptPackDesc As String
        Try
            gf_ValidatedDEETemptPackSgmtSingleDataSource = True
            ' seperate Template Pack master to segment data.
            tblData = New DataTable
            tblDuplicateRecord = New DataTable
            ' The type is compared as the text "15000", the same code stored in the detail rows by
            ' the second pass.
            drSelect4 = dtblDEETempPackDetail.Select("TemptPackType = '" & "15000" & "'")
            If drSelect4.Length > 0 Then
                ' Clone copies only the columns, and ImportRow adds copies of the selected rows,
                ' so the working table leaves the detail table untouched.
                tblData = dtblDEETempPackDetail.Clone
                For idx = 0 To drSelect4.Length - 1 Step 1
                    tblData.ImportRow(drSelect4(idx))
                Next
                ' ToTable with True returns one row per distinct code and description pair.
                tblData1 = tblData.DefaultView.ToTable(True, "TemptPackCode", "TemptPackDesc")
                If tblData1.Rows.Count > 0 Then
                    tblDuplicateRecord = dtblDEETempPackDetail.Clone
                    For idx1 = 0 To tblData1.Rows.Count - 1 Step 1
                        ' The table is reused for each pack and emptied first, so one pack's
                        ' sources are never counted with another's.
                        tblDuplicateRecord.Rows.Clear()
                        strTemptPackCode = Trim(tblData1.Rows(idx1)("TemptPackCode"))
                        strTemptPackCode = strTemptPackCode.Replace("'", "''")
                        strTemptPackDesc = Trim(tblData1.Rows(idx1)("TemptPackDesc"))
                        strTemptPackDesc = strTemptPackDesc.Replace("'", "''")
                        drSelect4 = tblData.Select("TemptPackCode = '" & strTemptPackCode & "' AND TemptPackDesc = '" & strTemptPackDesc & "'")
                        If drSelect4.Length > 0 Then
                            For iRow = 0 To drSelect4.Length - 1 Step 1
                                tblDuplicateRecord.ImportRow(drSelect4(iRow))
                            Next
                        End If
                        ' One row per distinct DataSource. A count above one means the pack mixes
                        ' sources.
                        tblData2 = tblDuplicateRecord.DefaultView.ToTable(True, "DataSource")
                        If tblData2.Rows.Count > 1 Then
                            With lExcelDataset
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            For iRow = 0 To .Rows.Count - 1 Step 1
                                                ' Sheet rows are matched by their trimmed code and
                                                ' description, and iRow + 1 keeps row numbering the
                                                ' same as in the other passes.
                                                If Trim(.Rows(iRow)("TemptPackCode")) = Trim(tblData1.Rows(idx1)("TemptPackCode")) And _
                                                    Trim(.Rows(iRow)("TemptPackDesc")) = Trim(tblData1.Rows(idx1)("TemptPackDesc")) Then
                                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRow + 1, sOriWsName, 6, "SingleDataSourceOnly")
                                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 6, "SingleDataSourceOnly")
                                                    gf_ValidatedDEETemptPackSgmtSingleDataSource = False
                                                End If
                                            Next
                                        End If
                                    End With
                                End If
                            End With
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Unlike the first pass, an exception here is shown to the user. The import still
            ' decides only by the log count.
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedDEETemptPackSgmtSingleDataSource = False
        End Try
    End Function


    ''' <summary>
    ''' Save the import data into database (Client_Accounting.dbo.M_DataExtractExport_TemptPack_Consol_main/Client_Accounting.dbo.M_DataExtractExport_TemptPack_Consol_Detail)
    ''' </summary>
    ''' <param name="dtblDEETempPackMain">DEE Template Pack main datatable</param>
    ''' <param name="dtblDEETempPackDetail">DEE Template Pack Detail datatable</param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function gf_SaveDEETemptPackMain(ByRef dtblDEETempPackMain As DataTable, _
                                             ByRef dtblDEETempPackDetail As DataTable) As Boolean
        Dim paramGroupCode As SqlClient.SqlParameter
        Dim paramCode As SqlClient.SqlParameter
        Dim paramDesc As SqlClient.SqlParameter
        Dim paramFin_DataExtractExport_TemptPack_Code As SqlClient.SqlParameter
        Dim paramTemptPackType As SqlClient.SqlParameter
        Dim strAction As String
        Dim strSPName As String
        Dim strChangeCode As String = ""
        Dim strModuleName As String = ""
        Dim strFin_DataExtractExport_TemptPack_Code As String
        Dim strTempPackCode As String
        Dim strOriCode As String = ""
        Dim drSelect As DataRow()
        Dim idx1 As Integer
        Dim idx As Integer
        Try
            ' Each pack is audited and saved, and then its detail links are inserted. The first
            ' failure leaves the loop with False so the caller can roll back.
            gf_SaveDEETemptPackMain = True
            strAction = ""
            strChangeCode = ""
            strModuleName = ""
            strOriCode = ""
            strTempPackCode = ""
            ' These parameter objects are created once and given new values for each pack. Only
            ' the key parameter is recreated per row, because its name and direction differ
            ' between insert and update.
            paramGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paramDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paramTemptPackType = New SqlClient.SqlParameter("@TemptPackType", SqlDbType.Int)
            paramFin_DataExtractExport_TemptPack_Code = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPackReturnCode", SqlDbType.Int)
            With dtblDEETempPackMain
                If .Rows.Count > 0 Then
                    For idx1 = 0 To .Rows.Count - 1 Step 1
                        strFin_DataExtractExport_TemptPack_Code = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(idx1)("Fin_DataExtractExport_TemptPack_Code"))
                        strChangeCode = ""
                        ''' check whether the data already exist on the system or not, do action update.
                        If strFin_DataExtractExport_TemptPack_Code = "" Then
                            strSPName = "Finproc_M_DataExtractExport_TemptPack_Consol_MainInsert"
                            paramFin_DataExtractExport_TemptPack_Code = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPackReturnCode", SqlDbType.Int)
                            paramFin_DataExtractExport_TemptPack_Code.Direction = ParameterDirection.Output
                            paramFin_DataExtractExport_TemptPack_Code.Value = ""
                            paramFin_DataExtractExport_TemptPack_Code.Value = 0
                            strAction = "Insert"
                        Else
                            ' Passing a String picks the private overload, which returns the code
                            ' stored under this key. When it differs from the sheet code after
                            ' trimming, the change text recorded in the audit trail shows both
                            ' codes.
                            strOriCode = gf_RetrieveRecord(strFin_DataExtractExport_TemptPack_Code)
                            If strOriCode <> Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(idx1)("TemptPackCode"))) Then
                                strChangeCode = "Code has been change from " & """" & strOriCode & """" & " to " & """" & FMergeBusiness.clsExtended.IsDBStrNull(.Rows(idx1)("TemptPackCode")) & """"
                            End If
                            strSPName = "Finproc_M_DataExtractExport_TemptPack_Consol_MainUpdate"
                            ' For an update, the key travels in as an input parameter named
                            ' @Fin_DataExtractExport_TemptPack_Code.
                            paramFin_DataExtractExport_TemptPack_Code = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
                            paramFin_DataExtractExport_TemptPack_Code.Value = strFin_DataExtractExport_TemptPack_Code
                            ' The pack's existing detail links are deleted before the update, so
                            ' the setups re-inserted from the sheet replace the old list instead
                            ' of adding to it. The key is non-blank here, so the overload's early
                            ' exit does not apply.
                            If gf_DeleteRecord(strFin_DataExtractExport_TemptPack_Code) = False Then
                                gf_SaveDEETemptPackMain = False
                                Exit For
                            End If
                            strAction = "Update"
                        End If
                        paramGroupCode.Value = clsData.GroupId
                        paramCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(idx1)("TemptPackCode")))
                        paramDesc.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(idx1)("TemptPackDesc")))
                        paramTemptPackType.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(idx1)("TemptPackType")))
                        strModuleName = ""
                        ' The type code chooses the module name under which the audit row is
                        ' filed. A type other than the three listed leaves the name blank.
                        Select Case paramTemptPackType.Value
                            Case "10000"
                                strModuleName = "M_DataExtractExport_TemptPack"
                            Case "15000"
                                strModuleName = "M_DataExtractExport_TemptPack_Sgmt"
                            Case "20000"
                                strModuleName = "M_DataExtractExport_TemptPack_Other"
                        End Select

                        '''audit trail, action-add/update
                        If clsExtended.gf_AuditTrialInsert(strModuleName, _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            paramCode.Value, _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            "", _
                                                            strChangeCode, _
                                                            strAction, _
                                                            True, "") = False Then
                            gf_SaveDEETemptPackMain = False
                            Exit For
                        End If

                        '''execute
                        If clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                    CommandType.StoredProcedure, _
                                                                    strSPName, _
                                                                    New SqlClient.SqlParameter() _
                                                                    {paramGroupCode, _
                                                                     paramCode, _
                                                                     paramDesc, _
                                                                     paramTemptPackType, _
                                                                     paramFin_DataExtractExport_TemptPack_Code}) = 0 Then
                            gf_SaveDEETemptPackMain = False
                            Exit For
                        Else
                            ' After an insert, the new key is copied into the detail rows that
                            ' still have a blank key and the same code. If pack "PK02" comes back
                            ' with key 57, its detail rows get "57", and the detail save that
                            ' follows selects them by that value.
                            If strFin_DataExtractExport_TemptPack_Code = "" Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(paramFin_DataExtractExport_TemptPack_Code.Value) <> "" Then
                                    strTempPackCode = paramCode.Value
                                    strTempPackCode = strTempPackCode.Replace("'", "''")
                                    If dtblDEETempPackDetail IsNot Nothing Then
                                        If dtblDEETempPackDetail.Rows.Count > 0 Then
                                            drSelect = dtblDEETempPackDetail.Select("Fin_DataExtractExport_TemptPack_Code = ''" & " AND TemptPackCode = '" & strTempPackCode & "'")
                                            If drSelect.Length > 0 Then
                                                For idx = 0 To drSelect.Length - 1 Step 1
                                                    drSelect(idx)("Fin_DataExtractExport_TemptPack_Code") = paramFin_DataExtractExport_TemptPack_Code.Value
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' IIf passes the key returned by the insert for a new pack, and the
                            ' existing key for an update.
                            If pf_SaveDEETemptPackDetail(IIf(strFin_DataExtractExport_TemptPack_Code = "", paramFin_DataExtractExport_TemptPack_Code.Value, strFin_DataExtractExport_TemptPack_Code), dtblDEETempPackDetail) = False Then
                                gf_SaveDEETemptPackMain = False
                                Exit For
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' The error is reported, and the caller rolls the transaction back on the False
            ' result.
            gclsError.gf_ErrorHandler(ex)
            gf_SaveDEETemptPackMain = False
        End Try
    End Function


    ''' <summary>
    ''' retrieved record from database by using the financial code.
    ''' </summary>
    ''' <param name="sFinCode">represents the financial code</param>
    ''' <returns>record code</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim strSQL As String
        Dim ds As New DataSet
        Try
            ' Returns "" when no row matches or the query fails. The caller then treats the code
            ' as changed and records that in the audit text.
            gf_RetrieveRecord = ""
            strSQL = "SELECT Code " & _
                     "FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                    "Fin_DataExtractExport_TemptPack_Code = '" & sFinCode & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The stored code is trimmed so it compares fairly with the trimmed
                            ' sheet value.
                            gf_RetrieveRecord = Trim(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' delete the record based on financial code
    ''' </summary>
    ''' <param name="sFinCode">represents financial code</param>
    ''' <returns>true/false</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        Dim paramFin_DataExtractExport_TemptPack_Code As SqlClient.SqlParameter
        Dim strSPName As String
        Try
            ' A blank key returns before any database call, leaving the function at its default
            ' False.
            If sFinCode = "" Then Exit Function
            paramFin_DataExtractExport_TemptPack_Code = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
            paramFin_DataExtractExport_TemptPack_Code.Value = sFinCode
            strSPName = "Finproc_M_DataExtractExport_TemptPack_Consol_Detail_Delete"
            ' The procedure's return value is not checked, so only an exception makes this report
            ' False.
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                    CommandType.StoredProcedure, _
                                                    strSPName, _
                                                    New SqlClient.SqlParameter() _
                                                    {paramFin_DataExtractExport_TemptPack_Code})
            gf_DeleteRecord = True
        Catch ex As Exception
            ' The handler is called with its extra True argument, as in the other save helpers,
            ' before False is returned.
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Save the import data into database (Client_Accounting.dbo.M_DataExtractExport_TemptPack_Consol_Detail)
    ''' </summary>
    ''' <param name="sFinCode">represents the financial code.</param>
    ''' <param name="dtblDEETempPackDetail">represents the DEE Template Pack Detail datatable</param>
    ''' <returns>True/False</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Private Function pf_SaveDEETemptPackDetail(ByRef sFinCode As String, _
                                               ByRef dtblDEETempPackDetail As DataTable) As Boolean
        Dim drSelect As DataRow()
        Dim iIdx As Integer
        Dim paramFin_DataExtractExport_TemptPack_Code As SqlClient.SqlParameter
        Dim paramFin_DataExtractExport_Tempt_Code As SqlClient.SqlParameter
        Dim strSPName As String

        Try
            ' Inserts one link between the pack and a template setup for each detail row carrying
            ' this pack's key. Rows of other packs are excluded by the key filter.
            pf_SaveDEETemptPackDetail = True
            strSPName = "Finproc_M_DataExtractExport_TemptPack_Consol_DetailInsert"
            paramFin_DataExtractExport_TemptPack_Code = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
            paramFin_DataExtractExport_Tempt_Code = New SqlClient.SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
            ' The key is compared as text, so a numeric key of 57 becomes the filter value '57',
            ' matching the string copied into the rows during the main save.
            drSelect = dtblDEETempPackDetail.Select("Fin_DataExtractExport_TemptPack_Code = '" & sFinCode & "'")
            If drSelect.Length > 0 Then
                For iIdx = 0 To drSelect.Length - 1 Step 1
                    ' The same two parameter objects are reused on every pass and only their
                    ' values change.
                    paramFin_DataExtractExport_TemptPack_Code.Value = sFinCode
                    paramFin_DataExtractExport_Tempt_Code.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(drSelect(iIdx)("Fin_DataExtractExport_Tempt_Code")))
                    ' As in gf_DeleteRecord, the return value is not checked, so only an exception
                    ' produces a False result.
                    clsConnection.gf_ExecuteStoredProcedure(True, _
                                                           CommandType.StoredProcedure, _
                                                           strSPName, _
                                                           New SqlClient.SqlParameter() _
                                                           {paramFin_DataExtractExport_TemptPack_Code, _
                                                           paramFin_DataExtractExport_Tempt_Code})
                Next
            End If
        Catch ex As Exception
            pf_SaveDEETemptPackDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' For DEnE Automation
    ''' Excel Connection
    ''' </summary>
    ''' <param name="txtDefaultLoc"></param>
    ''' <param name="txtFileName"></param>
    ''' <param name="chkDefaultName"></param>
    ''' <returns>true/false</returns>
    ''' <remarks>
    ''' CREATION: on 18 May 2011
    ''' </remarks>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef txtFileName As FMerge_TextBox, ByRef chkDefaultName As CheckBox, _
                                      ByRef sFormName As String) As Boolean
        Dim result As DialogResult
        Dim rptDevXLSTemplate As ReportViewer
        Dim strLoc As String
        Dim strRdlcFileName As String
        Dim strRptDataSetName As String
        Dim strWorksheetName As String
        Dim strExportFileName As String
        Dim strParameter As String
        Dim strArguments As String
        Try

            gf_ExportTemplate = True
            'Validate
            strLoc = txtDefaultLoc.Text.Trim

            ' A ticked default box or a blank name both give the default name. For a group named
            ' "North" this is "DEETemptPack_Automation_ North", including the space after the
            ' underscore in the literal, before disallowed characters are replaced.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strExportFileName = "DEETemptPack_Automation_ " & clsData.GroupName
            Else
                strExportFileName = txtFileName.Text.Trim
            End If
            '''In Sub Replace File Name that not allow Special Character
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strExportFileName)
            ' An existing file of the same name is overwritten only if the user answers Yes. Any
            ' other answer stops the export with an information message.
            If System.IO.File.Exists(strLoc & "\" & strExportFileName & ".xls") Then
                result = gclsError.gf_DialogResult("OverWriteExcel") 'An Excel file with same name already exists in the specified location. Do you want to overwrite?-OverWriteExcel
                If result <> DialogResult.Yes Then 'Overwrite Excel, if yes-continue export else stop
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information) 'The export process has been stopped. Please rename the Excel file .-NoOverWriteExcel
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            '4 SP DataTable File   
            gf_ClearDatatable()
            ' gf_ClearDatatable has just emptied the three tables and rebuilt their columns, so
            ' repeated exports from the same object do not pile up rows. A failed fill stops the
            ' export before any file is written.
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            strParameter = ""
            rptDevXLSTemplate = New ReportViewer
            ' The report definition, report dataset name and worksheet name are passed together
            ' with lDSExport to gf_ExecuteExcel, which writes the .xls into the chosen folder.
            strRdlcFileName = "DEETemptPackAutomation.rdlc"
            strRptDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strWorksheetName = "DEE_TemptPack_Automation"
            strArguments = "ABC" '''Temp

            'Export Excel
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptDevXLSTemplate, lDSExport, strWorksheetName, strRptDataSetName, _
                                                         strRdlcFileName, strExportFileName, strArguments, strParameter, strLoc, "")

            ' The rendered file is reopened to rename and format its sheets. This relies on the
            ' render producing sheets named Sheet1, Sheet2 and Sheet3.
            gf_ChangeWorksheetName(strLoc, strExportFileName)

            '''audit trail, action-export
            If clsExtended.gf_AuditTrialInsert(sFormName, strLoc, strExportFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            Dim lErrormsg As String = ex.Message
            ' The system's file-in-use message is replaced with a shorter one saying the workbook
            ' is already open. Any other error is shown as raised.
            If lErrormsg.Contains("The process cannot access the file") And lErrormsg.Contains("because it is being used by another process") Then
                lErrormsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(lErrormsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Both rows and columns are cleared before the columns are added again, so the layout is
    ''' identical on every export. Errors here are swallowed without a message.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            With dtExportMain
                .Rows.Clear()
                .Columns.Clear()
            End With
            With dtExportTempPack
                .Rows.Clear()
                .Columns.Clear()
            End With
            With dtExportTemptSetup
                .Rows.Clear()
                .Columns.Clear()
            End With

            ' The six columns of the pack listing, one row per pack and setup link.
            With dtExportMain
                .Columns.Add("TemptPackType", Type.GetType("System.String"))
                .Columns.Add("TemptPackTypeDesc", Type.GetType("System.String"))
                .Columns.Add("TemptPackCode", Type.GetType("System.String"))
                .Columns.Add("TemptPackDesc", Type.GetType("System.String"))
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            End With

            ' The two columns of the pack type listing.
            With dtExportTempPack
                .Columns.Add("TemptPackType", Type.GetType("System.String"))
                .Columns.Add("TemptPackTypeDesc", Type.GetType("System.String"))
            End With
            ' The six columns of the setup listing, with each code next to its description.
            With dtExportTemptSetup
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("DataSource", Type.GetType("System.String"))
                .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
                .Columns.Add("DataFormatCode", Type.GetType("System.String"))
                .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Function gf_InitializeExportDataTable() As Boolean
        Dim idx As Integer
        Dim strSQL As String
        Dim drNew As DataRow
        Dim ds As New DataSet
        Try
            gf_InitializeExportDataTable = True
            strSQL = ""
            ds = New DataSet
            ' The inner joins list only packs that have at least one setup link, whose type has a
            ' system parameter row and whose setups exist. A pack with three setups gives three
            ' rows, sorted by type, pack code and setup code.
            strSQL = "SELECT TemptPackType, B.Description AS TemptPackTypeDesc, A.Code AS TemptPackCode, " & _
                     "       A.Description AS TemptPackDesc, D.Code AS TemptSetupCode, D.Description AS TemptSetupDesc " & _
                     "FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                     "     A.TemptPackType = B.ParameterID " & _
                     "     INNER JOIN M_DataExtractExport_TemptPack_Consol_Detail C WITH (NOLOCK) ON " & _
                     "     A.Fin_DataExtractExport_TemptPack_Code = C.Fin_DataExtractExport_TemptPack_Code " & _
                     "     INNER JOIN M_DataExtractExport_TemptSetup_Consol D WITH (NOLOCK) ON " & _
                     "     C.Fin_DataExtractExport_Tempt_Code = D.Fin_DataExtractExport_Tempt_Code " & _
                     "WHERE A.GroupCode = '" & clsData.GroupId & "' AND B.ParameterType = 'DataExtractTemptPackType' " & _
                     "ORDER BY TemptPackType, A.Code, D.Code"
            ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1 Step 1
                                drNew = dtExportMain.NewRow
                                drNew("TemptPackType") = .Rows(idx)("TemptPackType")
                                drNew("TemptPackTypeDesc") = .Rows(idx)("TemptPackTypeDesc")
                                drNew("TemptPackCode") = .Rows(idx)("TemptPackCode")
                                drNew("TemptPackDesc") = .Rows(idx)("TemptPackDesc")
                                drNew("TemptSetupCode") = .Rows(idx)("TemptSetupCode")
                                drNew("TemptSetupDesc") = .Rows(idx)("TemptSetupDesc")
                                dtExportMain.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            ' The same type query used when building the import lookup, so the exported type list
            ' matches what the import accepts.
            strSQL = "SELECT ParameterID AS TemptPackType, Description AS TemptPackTypeDesc " & _
                    "FROM M_SystemParameter WITH (NOLOCK) " & _
                    "WHERE ParameterType = 'DataExtractTemptPackType' " & _
                    "ORDER BY ParameterID"
            ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1 Step 1
                                drNew = dtExportTempPack.NewRow
                                drNew("TemptPackType") = .Rows(idx)("TemptPackType")
                                drNew("TemptPackTypeDesc") = .Rows(idx)("TemptPackTypeDesc")
                                dtExportTempPack.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            ' The joins and filters are those of gf_ValidatedDEETemptPackSetup, so each setup
            ' listed here can be found by the import under its code and description.
            strSQL = "SELECT Fin_DataExtractExport_Tempt_Code, Code, A.Description, A.DataSource, B.Description AS DataSourceDesc, " & _
                    "A.DataFormat, C.Description AS DataFormatDesc FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                    "A.DataSource = B.ParameterID " & _
                    "INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND " & _
                    "C.ParameterType = 'DataExtractExportDataFormat' " & _
                    "ORDER BY Code"
            ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1 Step 1
                                drNew = dtExportTemptSetup.NewRow
                                drNew("TemptSetupCode") = .Rows(idx)("Code")
                                drNew("TemptSetupDesc") = .Rows(idx)("Description")
                                drNew("DataSource") = .Rows(idx)("DataSource")
                                drNew("DataSourceDesc") = .Rows(idx)("DataSourceDesc")
                                drNew("DataFormatCode") = .Rows(idx)("DataFormat")
                                drNew("DataFormatDesc") = .Rows(idx)("DataFormatDesc")
                                dtExportTemptSetup.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failed query is reported and ends the export through the False result.
            gclsError.gf_ErrorHandler(ex)
            gf_InitializeExportDataTable = False
        End Try
    End Function


    ''' <summary>
    '''  For DEnE Automation
    ''' 
    ''' Excel Connection
    ''' </summary>
    ''' <param name="strExportPath"></param><param name="strFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, _
                                            ByRef strFileName As String) As Boolean
        Dim xlapp As New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlBOQworksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlTemplateworksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheetTemplateDetail As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlworkbook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet

        Try
            ' The workbook is opened from the export folder with the same name and .xls extension
            ' that gf_ExportTemplate used.
            xlworkbook = xlapp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ' Renaming the first sheet to DEE_Template_Pack is what lets an exported file be read
            ' back by the import.
            xlBOQworksheet = xlworkbook.Sheets("Sheet1")
            With xlBOQworksheet
                .Name = strDEETemptPackWSName
                .Tab.ColorIndex = 6
            End With

            xlTemplateworksheet = xlworkbook.Sheets("Sheet2")
            With xlTemplateworksheet
                ' On Sheet2 and Sheet3, deleting the first row and then inserting two rows turns
                ' [r1, r2, r3] into [title, blank, r2, r3]. The original first row is replaced by
                ' a bold title and a spacer row.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strDEETemptPackTypeWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "DEnE Template Pack Type Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlWorkSheetTemplateDetail = xlworkbook.Sheets("Sheet3")
            With xlWorkSheetTemplateDetail
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strDEETemptSetupWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "DEnE Template Setup Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Gridline display belongs to the window, so each sheet is activated in turn to switch
            ' its gridlines on.
            For Each xlWorkSheet In xlworkbook.Worksheets
                xlWorkSheet.Activate()
                xlapp.ActiveWindow.DisplayGridlines = True
            Next
            ' The first sheet is selected before saving so the workbook opens on it. Alerts are
            ' turned off so the save cannot stop on a prompt.
            xlBOQworksheet.Select()
            xlapp.DisplayAlerts = False
            xlworkbook.Save()
            clsExtended.gf_KillExcelProcess(xlapp, xlworkbook)
        Catch ex As Exception
            ' On failure, Excel is released before the error is rethrown to gf_ExportTemplate,
            ' which turns a file-in-use error into its shorter message.
            xlapp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlapp, xlworkbook)
            Throw
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            ' The starting True is replaced by the permission check for the "ImpExpDataExtTool"
            ' form and the current user group. An exception is reported and gives False.
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpDataExtTool", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


End Class
