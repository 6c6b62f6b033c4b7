' Imports an advanced intercompany elimination setup from an Excel workbook into six
' caller-supplied DataTables, and reports bad cells by writing an error worksheet back into the
' same file. The import method first gives the tables their columns and normalises the path. It
' then checks that the file is not open and starts Excel only to confirm that all six setup sheets
' exist, measure their last rows and remove an earlier error sheet, and it closes Excel before any
' rows are read. Each sheet is then read into its own DataSet through gf_ExcelConnection and its
' headers are checked, followed by row-count rules. Two validation passes follow: a full cell
' check across every sheet, then conversion into the output tables in dependency order. Both
' passes share one error table, dtblError, and the worksheet-name fields below.
Imports RalviRel
Imports FMergeBusiness
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Partial Public Class clsAutomationAdvIntercoElimination
    Inherits clsData

    ''' <summary>
    ''' pclsAutomationCOA supplies last-row lookup, error-sheet deletion and sheet reading.
    ''' pclsAutomationIntercoElimination supplies the entity selection and AdjVarAcc header, cell
    ''' and conversion checks. pclsAutomationCFTemplate builds the error table layout and writes the
    ''' error worksheet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Private pclsAutomationCFTemplate As New clsAutomationCFTemplate
    Private pclsAutomationIntercoElimination As New clsAutomationIntercoElimination
    Private pclsImportJournalTool As New clsImportJournalTool
    Private pclsIntercoAdvInterco As New clsIntercoAdvInterco
    Private pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' Sheet names are matched case-insensitively when the workbook is scanned, so
    ''' "advintercoelimination" also counts. When a sheet is read, "$" is appended to form the sheet
    ''' reference passed to gf_ExcelConnection. The error sheet name is used twice: the sheet is
    ''' removed before import and written again when validation fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList" 'to hold error work sheet name
    Private strIntercoWsName As String = "AdvIntercoElimination"
    Private strSubGroupListWsName As String = "SubGroup_List"
    Private strActualEntityListWsName As String = "ActualEntity_List"
    Private strSegmentListWsName As String = "Segment_List"
    Private strSegmentAdjVarEntityListWsName As String = "SegmentAdjVarEntity_List"
    Private strEntitySelectionWsName As String = "EntitySelection"
    Private strInventoryWsName As String = "InventorySelection"
    Private strEntityInventoryExclusionWsName As String = "EntityInventoryExclusion"
    Private strUserDefPercentageWsName As String = "UserDefPercentage"
    Private strAdjVarAccWsName As String = "AdjVarAcc"

    Private strEntityListWsName As String = "Entity_List"
    Private strInventoryListWsName As String = "Inventory_List"
    Private strCOAListWsName As String = "COA_List"

    ''' <summary>
    ''' Every export table is created at field initialisation inside the single DataSet lDSExport,
    ''' so each instance starts with these tables present, holding no columns or rows. Table names
    ''' inside one DataSet must be distinct, or Tables.Add throws.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportSubGroupList As DataTable = lDSExport.Tables.Add("dtExportSubGroupList")
    Private dtExportActualEntityList As DataTable = lDSExport.Tables.Add("dtExportActualEntityList")
    Private dtExportSegmentList As DataTable = lDSExport.Tables.Add("dtExportSegmentList")
    Private dtExportSegmentAdjVarEntityList As DataTable = lDSExport.Tables.Add("dtExportSegmentAdjVarEntityList")

    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
    Private dtExportInventory As DataTable = lDSExport.Tables.Add("dtExportInventory")
    Private dtExportEntityInventoryExclusion As DataTable = lDSExport.Tables.Add("dtExportEntityInventoryExclusion")
    Private dtExportUserDefPercentage As DataTable = lDSExport.Tables.Add("dtExportUserDefPercentage")
    Private dtExportAdjVarAcc As DataTable = lDSExport.Tables.Add("dtExportAdjVarAcc")

    Private dtExportEntityList As DataTable = lDSExport.Tables.Add("dtExportEntityList")
    Private dtExportInventoryList As DataTable = lDSExport.Tables.Add("dtExportInventoryList")
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")

    ''' <summary>
    ''' The empty bodies of these clsData overrides mean each Boolean override returns False.
    ''' gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' With no body, this returns Nothing to any caller.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns True only when every sheet passes both validation passes; on success the six ByRef
    ''' tables hold the imported rows. strLocation is ByRef, so a caller that passed "Setup" gets
    ''' "Setup.xls" back. The tables must arrive without these columns, because
    ''' gf_BuildImportDataTable adds them unconditionally. Tables filled by second-pass stages that
    ''' ran before a failure are not cleared here.
    ''' </summary>
    Public Function gf_ImportAdvIntercoEliminationSetup(ByRef strLocation As String, _
                                                ByRef dtblAdvIntercoElimination As DataTable, _
                                                ByRef dtblEntitySelection As DataTable, _
                                                ByRef dtblInventory As DataTable, _
                                                ByRef dtblEntityInventoryExclusion As DataTable, _
                                                ByRef dtblUserDefPercentage As DataTable, _
                                                ByRef dtblAdjVarAcc As DataTable) As Boolean

        ' These are declared outside the Try so that the Catch block can still reach the Excel
        ' instance and workbook and shut them down.
        Dim eclsXls As Excel.Application = Nothing
        Dim ekWkb As Excel.Workbook = Nothing
        Try
            ' The result is set to True up front. Every failure branch sets it to False and exits,
            ' so reaching the end of the Try means the import succeeded.
            gf_ImportAdvIntercoEliminationSetup = True
            Dim dsAdvIntercoElimination As New DataSet
            Dim dsEntitySelection As New DataSet
            Dim dsInventory As New DataSet
            Dim dsEntityInventoryExclusion As New DataSet
            Dim dsUserDefPercentage As New DataSet
            Dim dsAdjVarAcc As New DataSet

            ' This single error table collects entries from all six first-pass validators. Its
            ' columns come from gf_BuildErrorDatatable, and the same layout is what
            ' gf_ExportErrorWorkSheet writes out.
            Dim dtblError As New DataTable
            Dim lngErrorCount As Integer
            Dim strMessage As String = ""
            Dim blnIntercoWsFound As Boolean = False
            Dim blnEntitySelectionWsFound As Boolean = False
            Dim blnInventoryWsFound As Boolean = False
            Dim blnEntityInventoryExclusionWsFound As Boolean = False
            Dim blnUserDefPercentageWsFound As Boolean = False
            Dim blnAdjVarAccWsFound As Boolean = False
            Dim intIntercoLastRow As Integer = 0
            Dim intEntitySelectionLastRow As Integer = 0
            Dim intInventoryLastRow As Integer = 0
            Dim intEntityInventoryExclusionLastRow As Integer = 0
            Dim intUserDefPercentageLastRow As Integer = 0
            Dim intAdjVarAccLastRow As Integer = 0

            'to retrieve error column name
            pclsAutomationCFTemplate.gf_BuildErrorDatatable(dtblError)

            ' Output columns are added before any file access. The second-pass conversion stages,
            ' and the later stages that receive earlier output tables, can therefore rely on them.
            Call gf_BuildImportDataTable(dtblAdvIntercoElimination, _
                                         dtblEntitySelection, _
                                         dtblInventory, _
                                         dtblEntityInventoryExclusion, _
                                         dtblUserDefPercentage, _
                                         dtblAdjVarAcc)

            blnIntercoWsFound = False
            blnEntitySelectionWsFound = False
            blnInventoryWsFound = False
            blnEntityInventoryExclusionWsFound = False
            blnUserDefPercentageWsFound = False
            blnAdjVarAccWsFound = False

            lngErrorCount = 0
            ' lngErrorCount only holds the position of ".xls" here. The match ignores
            ' case and also hits ".xlsx". For example, "Setup" becomes "Setup.xls", while
            ' "Setup.xlsx" and "SETUP.XLS" are left as is.
            lngErrorCount = strLocation.ToLower.IndexOf(".xls")
            If lngErrorCount = -1 Then
                strLocation = strLocation & ".xls"
            End If

            'make sure the file is not opened
            If clsExtended.gf_ValidateExcelFileIsOpen(strLocation, strMessage) = False Then
                ' This check runs before Excel is started, so this early exit has no process to
                ' shut down. The message text filled in by the check is shown as is.
                gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, True)
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' A separate Excel instance is started only to inspect sheet names, measure rows and
            ' drop the old error sheet. IgnoreRemoteRequests keeps other applications' DDE
            ' requests from being routed into this background instance while it is in use.
            eclsXls = New Excel.Application
            Dim ekWks As Excel.Worksheet
            eclsXls.IgnoreRemoteRequests = True
            ekWkb = Nothing
            ekWks = Nothing

            ' Each worksheet is compared against all six required names in one pass. Sheet order
            ' does not matter, and extra sheets in the workbook are ignored.
            ekWkb = eclsXls.Workbooks.Open(strLocation)
            'loop through the workbook
            For Each ekWks In ekWkb.Worksheets
                'check if AdvIntercoElimination worksheet exist
                If ekWks.Name.ToLower = strIntercoWsName.ToLower Then
                    blnIntercoWsFound = True
                End If

                'check if EntitySelection worksheet exist
                If ekWks.Name.ToLower = strEntitySelectionWsName.ToLower Then
                    blnEntitySelectionWsFound = True
                End If

                'check if Inventory worksheet exist
                If ekWks.Name.ToLower = strInventoryWsName.ToLower Then
                    blnInventoryWsFound = True
                End If

                'check if EntityInventoryExclusion worksheet exist
                If ekWks.Name.ToLower = strEntityInventoryExclusionWsName.ToLower Then
                    blnEntityInventoryExclusionWsFound = True
                End If

                'check if UserDefPercentage worksheet exist
                If ekWks.Name.ToLower = strUserDefPercentageWsName.ToLower Then
                    blnUserDefPercentageWsFound = True
                End If

                'check if AdJVarAcc worksheet exist
                If ekWks.Name.ToLower = strAdjVarAccWsName.ToLower Then
                    blnAdjVarAccWsFound = True
                End If
            Next

            'check if AdvIntercoElimination worksheet exist
            If blnIntercoWsFound = False Then
                ' Missing sheets are checked in a fixed order: main, entity selection, inventory,
                ' exclusion, percentage, AdjVarAcc. Only the first missing sheet stops the import,
                ' so a workbook lacking both the inventory and percentage sheets reports a single
                ' failure. Excel must be shut down on each of these exits because the normal
                ' shutdown happens further down.
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                'kill Excel process when return in the middle
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'check if EntitySelection worksheet exist
            If blnEntitySelectionWsFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                'kill Excel process when return in the middle
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'check if Inventory worksheet exist
            If blnInventoryWsFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                'kill Excel process when return in the middle
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'check if EntityInventoryExclusion worksheet exist
            If blnEntityInventoryExclusionWsFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                'kill Excel process when return in the middle
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'check if UserDefPercentage worksheet exist
            If blnUserDefPercentageWsFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                'kill Excel process when return in the middle
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'check if AdJVarAcc worksheet exist
            If blnAdjVarAccWsFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                'kill Excel process when return in the middle
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' Last rows are measured while the workbook is still open through interop. Later, each
            ' count is handed to gf_ExcelConnection for the matching sheet, together with a
            ' per-sheet letter.
            intIntercoLastRow = pclsAutomationCOA.gf_FindLastRow(eclsXls, _
                                                                ekWkb, _
                                                                ekWks, _
                                                                strIntercoWsName)

            intEntitySelectionLastRow = pclsAutomationCOA.gf_FindLastRow(eclsXls, _
                                                                ekWkb, _
                                                                ekWks, _
                                                                strEntitySelectionWsName)

            intInventoryLastRow = pclsAutomationCOA.gf_FindLastRow(eclsXls, _
                                                                ekWkb, _
                                                                ekWks, _
                                                                strInventoryWsName)

            intEntityInventoryExclusionLastRow = pclsAutomationCOA.gf_FindLastRow(eclsXls, _
                                                                ekWkb, _
                                                                ekWks, _
                                                                strEntityInventoryExclusionWsName)

            intUserDefPercentageLastRow = pclsAutomationCOA.gf_FindLastRow(eclsXls, _
                                                                ekWkb, _
                                                                ekWks, _
                                                                strUserDefPercentageWsName)

            intAdjVarAccLastRow = pclsAutomationCOA.gf_FindLastRow(eclsXls, _
                                                                ekWkb, _
                                                                ekWks, _
                                                                strAdjVarAccWsName)

            'delete error work sheet in prior to import, if any
            'with this, we do not have to save the workbook after we delete the error worksheet
            Call pclsAutomationCOA.gf_DeleteErrorWs(eclsXls, _
                                                     ekWkb, _
                                                     ekWks, _
                                                     strLocation, _
                                                     strErrorWsNme)

            'kill Excel process when return in the middle
            clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)
            ' From here on, every read goes through gf_ExcelConnection on the file path, not the
            ' interop objects. Clearing eclsXls means an exception raised after this point will
            ' not make the Catch block try to shut down an instance that is already closed.
            eclsXls = Nothing

            'Read all the record from AdvIntercoElimination worksheet and convert it into dataset
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, _
                                                    strIntercoWsName & "$", _
                                                    dsAdvIntercoElimination, _
                                                    intIntercoLastRow, _
                                                    "R") = True Then

                'Validate Excel Column name with the database
                If Not gf_ValidateExcelAdvIntercoEliminationColumnName(dsAdvIntercoElimination) Then
                    ' A header mismatch aborts before any row-level check runs, so no error sheet
                    ' is written for a wrongly laid out file. Excel is already closed, so nothing
                    ' needs shutting down on this exit.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    gf_ImportAdvIntercoEliminationSetup = False
                    Exit Function
                End If
            Else
                ' When the sheet cannot be read, this method returns False without raising a
                ' message of its own. The same holds for the five sheet reads below.
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Read all the record from Entity Selection worksheet and convert it into dataset
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, _
                                        strEntitySelectionWsName & "$", _
                                        dsEntitySelection, _
                                        intEntitySelectionLastRow, _
                                        "A") = True Then

                'Validate Excel Column name with the database
                If Not pclsAutomationIntercoElimination.gf_ValidateExcelEntitySelectionColumnName(dsEntitySelection) Then
                    ' Header checks for the entity selection sheet are delegated to
                    ' pclsAutomationIntercoElimination. The AdjVarAcc sheet follows the same
                    ' pattern below, while the other sheets use this class's own validators.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    gf_ImportAdvIntercoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Read all the record from Inventory Selection worksheet and convert it into dataset
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, _
                                        strInventoryWsName & "$", _
                                        dsInventory, _
                                        intInventoryLastRow, _
                                        "B") = True Then

                'Validate Excel Column name with the database
                If Not gf_ValidateExcelInventoryColumnName(dsInventory) Then
                    ' The inventory sheet is read with its own row bound. Its headers are then
                    ' checked by this class's validator before any cell is examined.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    gf_ImportAdvIntercoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Read all the record from Entity Inventory Exclusion worksheet and convert it into dataset
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, _
                                        strEntityInventoryExclusionWsName & "$", _
                                        dsEntityInventoryExclusion, _
                                        intEntityInventoryExclusionLastRow, _
                                        "E") = True Then

                'Validate Excel Column name with the database
                If Not gf_ValidateExcelEntityInventoryExclusionColumnName(dsEntityInventoryExclusion) Then
                    ' The exclusion sheet goes through the same read-then-header check. Its row
                    ' count is never tested afterwards, so an exclusion sheet with only a header
                    ' row is still accepted.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    gf_ImportAdvIntercoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Read all the record from UserDefPercentage worksheet and convert it into dataset
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, _
                                        strUserDefPercentageWsName & "$", _
                                        dsUserDefPercentage, _
                                        intUserDefPercentageLastRow, _
                                        "C") = True Then

                'Validate Excel Column name with the database
                If Not gf_ValidateExcelUseDefPercentageColumnName(dsUserDefPercentage) Then
                    ' The percentage sheet is handled like the exclusion sheet: headers are
                    ' checked here, but no minimum row count is enforced later.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    gf_ImportAdvIntercoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Read all the record from AdjVarAcc worksheet and convert it into dataset
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, _
                                        strAdjVarAccWsName & "$", _
                                        dsAdjVarAcc, _
                                        intAdjVarAccLastRow, _
                                        "D") = True Then

                'Validate Excel Column name with the database
                If Not pclsAutomationIntercoElimination.gf_ValidateExcelAdjVarAccColumnName(dsAdjVarAcc) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    gf_ImportAdvIntercoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' Row counts are kept only for four of the six sheets. The exclusion and percentage
            ' sheets are not counted and may therefore be empty.
            Dim lngExcelAdvIntercoElimination As Integer = 0
            Dim lngExcelEntitySelection As Integer = 0
            Dim lngExcelInventorySelection As Integer = 0
            Dim lngExcelAdjVarAcc As Integer = 0

            ' If the read produced no table, the count stays 0. That falls into the "NoData"
            ' branch or the minimum-row messages below, instead of throwing on Tables(0).
            If dsAdvIntercoElimination.Tables.Count > 0 Then
                With dsAdvIntercoElimination.Tables(0)
                    lngExcelAdvIntercoElimination = .Rows.Count
                End With
            End If

            If dsEntitySelection.Tables.Count > 0 Then
                With dsEntitySelection.Tables(0)
                    lngExcelEntitySelection = .Rows.Count
                End With
            End If

            If dsInventory.Tables.Count > 0 Then
                With dsInventory.Tables(0)
                    lngExcelInventorySelection = .Rows.Count
                End With
            End If

            If dsAdjVarAcc.Tables.Count > 0 Then
                With dsAdjVarAcc.Tables(0)
                    lngExcelAdjVarAcc = .Rows.Count
                End With
            End If

            ' The main sheet must hold exactly one data row. 0 rows gives "NoData"; 3 rows gives
            ' the one-row message naming the sheet.
            If lngExcelAdvIntercoElimination = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            ElseIf lngExcelAdvIntercoElimination <> 1 Then
                strMessage = "You are just allowed to define one row of record on """ & strIntercoWsName & """ worksheet"
                gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, True)
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Validate entity selection
            If lngExcelEntitySelection < 2 Then
                ' At least two entities are required. One row is rejected, while two or more pass
                ' on to cell validation.
                strMessage = "Please define at least two entity on """ & strEntitySelectionWsName & """ worksheet"
                gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, True)
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' At least one inventory row must be present. Unlike the entity rule, a single row is
            ' enough.
            If lngExcelInventorySelection = 0 Then
                strMessage = "No default inventory code is selected at I""" & strInventoryWsName & """ worksheet."
                gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, True)
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            'to make further action only if no error upon validation
            Dim blnIntercoResult As Boolean = True
            Dim blnEntitySelectionResult As Boolean = True
            Dim blnInventoryResult As Boolean = True
            Dim blnEntityInventoryExclusionResult As Boolean = True
            Dim blnUserDefPercentageResult As Boolean = True
            Dim blnAdjVarAccResult As Boolean = True

            ' First pass: all six validators run even after an earlier one fails. The error sheet
            ' can then list every bad cell across all sheets at once. The main-sheet validator
            ' also receives the AdjVarAcc row count gathered above.
            blnIntercoResult = pf_ImportAdvIntercoEliminationExcelValidation(dsAdvIntercoElimination, _
                                                                    dtblError, _
                                                                    strIntercoWsName, lngExcelAdjVarAcc)

            ' Entity selection cell checks come from pclsAutomationIntercoElimination. Any errors
            ' are appended to the shared dtblError.
            blnEntitySelectionResult = pclsAutomationIntercoElimination.pf_ImportEntitySelectionExcelValidation(dsEntitySelection, _
                                                                    dtblError, _
                                                                    strEntitySelectionWsName)

            ' Inventory cell checks run here and add their errors to the same table.
            blnInventoryResult = pf_ImportInventoryExcelValidation(dsInventory, _
                                                                    dtblError, _
                                                                    strInventoryWsName)

            ' The exclusion sheet is checked on its own in this pass. Cross-checks that need the
            ' filled entity and inventory tables can only happen in the second pass.
            blnEntityInventoryExclusionResult = pf_ImportEntityInventoryExclusionExcelValidation(dsEntityInventoryExclusion, _
                                                                    dtblError, _
                                                                    strEntityInventoryExclusionWsName)

            ' Percentage cells are checked here, with any errors appended to dtblError.
            blnUserDefPercentageResult = pf_ImportUserDefPercenatgeExcelValidation(dsUserDefPercentage, _
                                                                    dtblError, _
                                                                    strUserDefPercentageWsName)

            ' AdjVarAcc cell checks are delegated like the entity selection ones.
            blnAdjVarAccResult = pclsAutomationIntercoElimination.pf_ImportAdjVarAccExcelValidation(dsAdjVarAcc, _
                                                                    dtblError, _
                                                                    strAdjVarAccWsName)

            'Show message to user if system found error
            If blnIntercoResult = False Or blnEntitySelectionResult = False Or blnInventoryResult = False Or blnEntityInventoryExclusionResult = False Or blnUserDefPercentageResult = False Or blnAdjVarAccResult = False Then
                'export error work sheet
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strLocation, dtblError, strErrorWsNme)

                'throw message to user
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                   "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)" _
                                   , MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ' By this point the error sheet has already been written into the workbook at
                ' strLocation. The user can open the file and see every failing cell after the
                ' message is closed.
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' Clearing the table means only errors raised by the second pass reach the error sheet
            ' if that pass fails.
            dtblError.Rows.Clear()

            ' Each flag is reset to True because second-pass stages are skipped once one fails. A
            ' skipped stage must read as passed, so the final check reflects only the stages that
            ' actually ran.
            blnIntercoResult = True
            blnEntitySelectionResult = True
            blnInventoryResult = True
            blnEntityInventoryExclusionResult = True
            blnUserDefPercentageResult = True
            blnAdjVarAccResult = True

            'Start to convert the excel dataset to data table if no error occur
            blnIntercoResult = gf_ValidatedImportAdvIntercoEliminationExcel(dsAdvIntercoElimination, _
                                                                    dtblError, _
                                                                    strIntercoWsName, _
                                                                    dtblAdvIntercoElimination)

            'retrieve entity selection worksheet
            If blnIntercoResult = True Then
                ' The second pass stops at the first failure: each stage runs only if every
                ' earlier stage returned True. Entity selection is filled right after the main
                ' sheet because later stages receive its output table.
                blnEntitySelectionResult = pclsAutomationIntercoElimination.gf_ValidatedImportEntitySelectionExcel(dsEntitySelection, _
                                                                    dtblError, _
                                                                    strEntitySelectionWsName, _
                                                                    dtblEntitySelection)
            End If

            'retrieve inventory selection worksheet
            If blnIntercoResult = True And blnEntitySelectionResult = True Then
                ' The inventory table must be filled before the exclusion stage, which receives
                ' it.
                blnInventoryResult = gf_ValidatedImportInventoryExcel(dsInventory, _
                                                                        dtblError, _
                                                                        strInventoryWsName, _
                                                                        dtblInventory)
            End If

            'retrieve entity inventory exlcusion selection worksheet
            If blnIntercoResult = True And blnEntitySelectionResult = True And blnInventoryResult = True Then
                ' This stage receives the already filled entity selection and inventory tables,
                ' which is why it runs after both. If it fails, the percentage and AdjVarAcc
                ' stages do not run.
                blnEntityInventoryExclusionResult = gf_ValidatedImportEntityInventoryExclusionExcel(dsEntityInventoryExclusion, _
                                                                        dtblError, _
                                                                        strEntityInventoryExclusionWsName, _
                                                                        dtblEntityInventoryExclusion, _
                                                                        dtblEntitySelection, _
                                                                        dtblInventory)
            End If

            'retrieve user define percentage worksheet
            If blnIntercoResult = True And blnEntitySelectionResult = True And blnInventoryResult = True And blnEntityInventoryExclusionResult = True Then
                ' This stage receives the filled entity selection table, so it too must come after
                ' that stage.
                blnUserDefPercentageResult = gf_ValidatedImportUserDefPercentageExcel(dsUserDefPercentage, _
                                                                        dtblError, _
                                                                        strUserDefPercentageWsName, _
                                                                        dtblUserDefPercentage, _
                                                                        dtblEntitySelection)
            End If

            'retrieve Adj Var Acc selection worksheet
            If blnIntercoResult = True And blnEntitySelectionResult = True And blnInventoryResult = True And blnEntityInventoryExclusionResult = True And blnUserDefPercentageResult = True Then
                ' The AdjVarAcc stage receives none of the earlier output tables. It still runs
                ' last and only when every other stage passed.
                blnAdjVarAccResult = pclsAutomationIntercoElimination.gf_ValidatedImportAdjVarAccExcel(dsAdjVarAcc, _
                                                                        dtblError, _
                                                                        strAdjVarAccWsName, _
                                                                        dtblAdjVarAcc)
            End If

            'Show message to user if system found error
            If blnIntercoResult = False Or blnEntitySelectionResult = False Or blnInventoryResult = False Or blnEntityInventoryExclusionResult = False Or blnUserDefPercentageResult = False Or blnAdjVarAccResult = False Then
                'export error work sheet
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strLocation, dtblError, strErrorWsNme)

                'throw message to user
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                   "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)" _
                                   , MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ' Because stages stop early, this error sheet covers only the stage that failed.
                ' For example, when inventory fails, the exclusion, percentage and AdjVarAcc
                ' sheets are never converted, so their cells are not listed.
                gf_ImportAdvIntercoEliminationSetup = False
                Exit Function
            End If

        Catch ex As Exception
            ' eclsXls is non-Nothing only between starting Excel and clearing it after the sheet
            ' scan. Excel is therefore shut down only when the exception happened while it was
            ' open.
            If eclsXls IsNot Nothing Then
                clsExtended.gf_KillExcelProcess(eclsXls, ekWkb)
            End If
            ' The exception text is shown and False is returned. By this point strLocation may
            ' already carry the appended ".xls", and some output tables may already hold columns
            ' or rows.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_ImportAdvIntercoEliminationSetup = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Every column is typed String, so cell contents are stored as text, including thresholds,
    ''' percentages and amounts. Calling this twice on the same tables throws, because a DataTable
    ''' rejects a second column with an existing name.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblAdvIntercoElimination As DataTable, _
                                        ByRef dtblEntitySelection As DataTable, _
                                        ByRef dtblInventory As DataTable, _
                                        ByRef dtblEntityInventoryExclusion As DataTable, _
                                        ByRef dtblUserDefPercentage As DataTable, _
                                        ByRef dtblAdjVarAcc As DataTable)

        ' There are eighteen columns for the single main-sheet row. Threshold is text here even
        ' though it reads like a number.
        With dtblAdvIntercoElimination
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("SubGroupCode", GetType(System.String))
            .Columns.Add("AggregateSubGroupCode", GetType(System.String))
            .Columns.Add("AggregateEntityCode", GetType(System.String))
            .Columns.Add("SegmentAllocation", GetType(System.String))
            .Columns.Add("RevenueEntitySegment", GetType(System.String))
            .Columns.Add("Threshold", GetType(System.String))
            .Columns.Add("Fin_TaxRateCode", GetType(System.String))
            .Columns.Add("RevInterIntraSegment", GetType(System.String))
            .Columns.Add("RevReversalReminder", GetType(System.String))
            .Columns.Add("RevAutoReversal1", GetType(System.String))
            .Columns.Add("RevAutoReversal2", GetType(System.String))
            .Columns.Add("UPReversalReminder", GetType(System.String))
            .Columns.Add("UPAutoReversal1", GetType(System.String))
            .Columns.Add("UPAutoReversal2", GetType(System.String))
            .Columns.Add("SegmentAllocationAdjVarCode", GetType(System.String))
            .Columns.Add("RevenueRemarks", GetType(System.String))
            .Columns.Add("UnrealProfRemarks", GetType(System.String))
        End With

        ' The three entity selection columns come from the entity selection sheet, which must hold
        ' at least two rows.
        With dtblEntitySelection
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("Entity", GetType(System.String))
            .Columns.Add("ReferenceEntity", GetType(System.String))
        End With

        ' These three stock columns reappear with the same names at the end of the exclusion
        ' table.
        With dtblInventory
            .Columns.Add("Fin_Adv_StockCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With

        With dtblEntityInventoryExclusion
            .Columns.Add("EntityICode", GetType(System.String))
            .Columns.Add("EntityI", GetType(System.String))
            .Columns.Add("EntityIReference", GetType(System.String))
            .Columns.Add("EntityIICode", GetType(System.String))
            .Columns.Add("EntityII", GetType(System.String))
            .Columns.Add("EntityIIReference", GetType(System.String))
            .Columns.Add("ExcludeAll", GetType(System.String))
            .Columns.Add("Fin_Adv_StockCode", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With

        ' Each percentage row pairs a selling and a buying entity, each with code, name and
        ' reference. The elimination percentage itself is kept as text.
        With dtblUserDefPercentage
            .Columns.Add("SellingEntityCode", GetType(System.String))
            .Columns.Add("SellingEntity", GetType(System.String))
            .Columns.Add("SellingEntityReference", GetType(System.String))
            .Columns.Add("BuyingEntityCode", GetType(System.String))
            .Columns.Add("BuyingEntity", GetType(System.String))
            .Columns.Add("BuyingEntityReference", GetType(System.String))
            .Columns.Add("PercentageofElimination", GetType(System.String))
        End With

        ' Debit and Credit are held as text alongside the account code columns.
        With dtblAdjVarAcc
            .Columns.Add("Fin_COA_Code", GetType(System.String))
            .Columns.Add("COA_Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Debit", GetType(System.String))
            .Columns.Add("Credit", GetType(System.String))
        End With
    End Sub
End Class
