' Moves the setup of an advanced intercompany elimination for associates between an Excel workbook
' and five DataTables, in both directions. Import uses Excel automation only to confirm that five
' named worksheets exist and to find their last rows, then closes Excel and reads each sheet
' through an OLEDB connection. It runs format checks on every sheet, then resolves names to codes
' sheet by sheet, and writes any failures to an ErrorList worksheet. Export fills the tables of
' lDSExport from form controls, grids and database lists, renders them to an .xls through a
' report, then reopens the file to rename and format its sheets so it can be imported back.
Imports System.IO
Imports Microsoft.Office.Interop
Imports DrateTix
Imports RalviRel
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports ValsaNo.clsAutomationAdvIntercoElimination
Imports ValsaNo.clsAutomationIntercoElimination
Imports ValsaNo.clsAutomationCFTemplate

''' <summary>
''' Inherits clsData but leaves its record overrides empty. The work is reached through
''' gf_ImportAdvIntercoAssoEliminationSetup and gf_ExportTemplate, which share the worksheet names
''' and helper instances declared below.
''' </summary>
Public Class clsAutomationAdvIntercoEliminationAsso
    Inherits FMergeBusiness.clsData

#Region "Declaration"
    ''' <summary>
    ''' Helper instances of sibling classes, each used for steps it already provides.
    ''' pclsAutomationCOA finds last rows, deletes an old ErrorList sheet and opens the OLEDB read.
    ''' pclsAutomationCFTemplate builds the error table and writes the ErrorList worksheet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used only by the export, whose gf_ExecuteExcel call renders lDSExport into the .xls template
    ''' file.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Private pclsAutomationCFTemplate As New clsAutomationCFTemplate
    ''' <summary>
    ''' Supplies the entity-selection header, format and lookup checks, so EntitySelection rows are
    ''' handled here the same way as in the plain interco elimination import.
    ''' </summary>
    Private pclsAutomationIntercoElimination As New clsAutomationIntercoElimination
    ''' <summary>
    ''' Supplies the inventory and exclusion sheet checks and the tax rate category lookup. It also
    ''' supplies ps_ImportAdvIntercoEliminationExcelValidation_Error, the routine every check in
    ''' this class uses to append a row to the error log.
    ''' </summary>
    Private pclsAutomationAdvIntercoElimination As New clsAutomationAdvIntercoElimination
    ''' <summary>
    ''' Resolves group and entity names to codes during the second import stage.
    ''' </summary>
    Private pclsImportJournalTool As New clsImportJournalTool
    ''' <summary>
    ''' Resolves a selling entity name to its entity code and reference value for the
    ''' EffectivePercentage sheet.
    ''' </summary>
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' Worksheet that receives the per-cell error list. The import deletes any existing copy before
    ''' reading and writes a fresh one whenever a check fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Names of the worksheets the import requires, matched without regard to case. The export
    ''' gives these same names to the sheets it renders, so a generated template imports back
    ''' without renaming. EntitySelection, InventorySelection, EntityInventoryExclusion and
    ''' EffectivePercentage below belong to the same set.
    ''' </summary>
    Private strIntercoWsName As String = "AdvIntercoAssoElimination"
    ''' <summary>
    ''' List worksheets written only by the export as reference values for the user. The import
    ''' never reads them, so their contents need not pass any check. Entity_List and Inventory_List
    ''' below are of the same kind.
    ''' </summary>
    Private strSubGroupListWsName As String = "SubGroup_List"
    Private strActualEntityListWsName As String = "ActualEntity_List"
    Private strSegmentListWsName As String = "Segment_List"
    Private strEntitySelectionWsName As String = "EntitySelection"
    Private strInventoryWsName As String = "InventorySelection"
    Private strEntityInventoryExclusionWsName As String = "EntityInventoryExclusion"
    Private strEffectivePercentageWsName As String = "EffectivePercentage"
    Private strEntityListWsName As String = "Entity_List"
    Private strInventoryListWsName As String = "Inventory_List"
    ''' <summary>
    ''' Dataset passed whole to the report renderer. Its ten tables are created once with the
    ''' instance and reused on every export, which is why gf_ClearDatatable clears both rows and
    ''' columns before each run.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Each table name is looked up again through Tables.IndexOf in the gf_InitializeExcel
    ''' functions. If a name here and a name there stop matching, IndexOf gives -1, the indexer
    ''' throws and that fill step returns False.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportSubGroupList As DataTable = lDSExport.Tables.Add("dtExportSubGroupList")
    Private dtExportActualEntityList As DataTable = lDSExport.Tables.Add("dtExportActualEntityList")
    Private dtExportSegmentList As DataTable = lDSExport.Tables.Add("dtExportSegmentList")
    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
    Private dtExportInventory As DataTable = lDSExport.Tables.Add("dtExportInventory")
    Private dtExportEntityInventoryExclusion As DataTable = lDSExport.Tables.Add("dtExportEntityInventoryExclusion")
    Private dtExportEffectivePercentage As DataTable = lDSExport.Tables.Add("dtExportEffectivePercentage")
    Private dtExportEntityList As DataTable = lDSExport.Tables.Add("dtExportEntityList")
    Private dtExportInventoryList As DataTable = lDSExport.Tables.Add("dtExportInventoryList")
#End Region

    ''' <summary>
    ''' A Boolean function with no assignment returns False, so these empty overrides report False.
    ''' gf_RetrieveRecord below returns Nothing for the same reason.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'This function is only for M_ module 

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'This function is only for M_ module 

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        'This function is only for M_ module 

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'This function is only for M_ module 

    End Function

    Public Overrides Function gf_Validate() As Boolean
        'This function is only for M_ module 

    End Function

#Region "Import Excel"
    ''' <summary>
    ''' Reads an import workbook, validates it and fills the five ByRef tables, returning True only
    ''' when every stage passes. strLocation is ByRef, so a .xls suffix added below is seen by the
    ''' caller. The output tables get their columns on every call through gf_BuildImportDataTable,
    ''' so they must be existing tables without those columns. Otherwise Columns.Add raises a
    ''' duplicate-name error, which the Catch turns into False. Any failure shows a message before
    ''' returning.
    ''' </summary>
    Public Function gf_ImportAdvIntercoAssoEliminationSetup(ByRef strLocation As String, ByRef dtblAdvIntercoElimination As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblInventory As DataTable, ByRef dtblEntityInventoryExclusion As DataTable, ByRef dtblEffectivePercentage As DataTable) As Boolean
        'Declare variable.
        Dim blnFlag As Boolean
        ' Set while scanning the workbook's sheet names; all five must be True before any data is
        ' read.
        Dim blnIntercoWorksheet As Boolean
        Dim blnEntitySelectionWorksheet As Boolean
        Dim blnInventoryWorksheet As Boolean
        Dim blnEntityInventoryWorksheet As Boolean
        Dim blnEffectivePercentageWorksheet As Boolean

        ' One dataset per worksheet, each filled by its own OLEDB read; only Tables(0) of each is
        ' used afterwards.
        Dim dsIntercoDataSet As DataSet
        Dim dsEntitySelectionDataSet As DataSet
        Dim dsInventoryDataSet As DataSet
        Dim dsEntityInventoryExclusionDataSet As DataSet
        Dim dsEffectivePercentageDataSet As DataSet
        Dim dtblErrorLog As DataTable

        ' Last used rows, found while Excel is open and later handed to gf_ExcelConnection as the
        ' row bound of each sheet's read.
        Dim intIntercoLastRow As Integer
        Dim intEntitySelectionLastRow As Integer
        Dim intInventoryLastRow As Integer
        Dim intEntityInventoryExclusionLastRow As Integer
        Dim intEffectivePercentageLastRow As Integer

        Dim strErrMessages As String = ""

        Dim xlwsTemp As Excel.Worksheet

        ' Excel is opened only to check sheet names, find last rows and remove an old ErrorList.
        ' It is closed before any data is read.
        Dim xlApp As Excel.Application
        Dim xlWBook As Excel.Workbook

        Try
            ' Starts as True; every failure path sets False and exits, so reaching the end of the
            ' Try means success.
            gf_ImportAdvIntercoAssoEliminationSetup = True

            'Initialize variable.
            dsIntercoDataSet = New DataSet
            dsEntitySelectionDataSet = New DataSet
            dsInventoryDataSet = New DataSet
            dsEntityInventoryExclusionDataSet = New DataSet
            dsEffectivePercentageDataSet = New DataSet

            ' One error table serves both validation stages. Its columns come from
            ' gf_BuildErrorDatatable, so gf_ExportErrorWorkSheet can write it.
            dtblErrorLog = New DataTable

            'Refresh ErrorLog for every save
            pclsAutomationCFTemplate.gf_BuildErrorDatatable(dtblErrorLog)

            ' Gives the five output tables the columns that the second-stage import functions
            ' write into.
            Call gf_BuildImportDataTable(dtblAdvIntercoElimination, dtblEntitySelection, dtblInventory, dtblEntityInventoryExclusion, dtblEffectivePercentage)

            'Default value.
            blnIntercoWorksheet = False
            blnEntitySelectionWorksheet = False
            blnInventoryWorksheet = False
            blnEntityInventoryWorksheet = False
            blnEffectivePercentageWorksheet = False

            Dim iFindExtentionLoc2 As Integer = 0
            ' IndexOf ignores case and matches ".xls" anywhere in the path, so "book.xlsx" and
            ' "book.XLS" are left as they are.
            iFindExtentionLoc2 = strLocation.IndexOf(".xls", System.StringComparison.OrdinalIgnoreCase)
            If iFindExtentionLoc2 = -1 Then ' No more appending if already given
                ' For example Asso_Setup becomes Asso_Setup.xls, and the file check below then
                ' looks for that name.
                strLocation = strLocation & ".xls"
            End If

            'Validate the file existence.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(strLocation, strErrMessages) = False Then
                ' The message text comes from strErrMessages as filled by the file check. Like the
                ' other composed messages in this method it is passed with True, while fixed keys
                ' such as InvalidIncorrectFile go with False.
                gclsError.gf_ErrorHandler(strErrMessages, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Initialize variable for future used.
            xlApp = New Excel.Application
            xlApp.IgnoreRemoteRequests = True ' Supress any message dialog boxes.

            ' Excel is needed here only for the sheet names and last rows; the workbook data
            ' itself is read later through OLEDB.
            xlWBook = xlApp.Workbooks.Open(strLocation)

            'Loop for worksheet captured.
            For Each xlwsTemp In xlWBook.Worksheets
                ' Names are compared lower-cased on both sides, so a sheet named
                ' effectivepercentage matches EffectivePercentage. Sheets with other names are
                ' ignored.
                If xlwsTemp.Name.ToLower = strIntercoWsName.ToLower Then
                    blnIntercoWorksheet = True
                End If

                If xlwsTemp.Name.ToLower = strEntitySelectionWsName.ToLower Then
                    blnEntitySelectionWorksheet = True
                End If

                If xlwsTemp.Name.ToLower = strInventoryWsName.ToLower Then
                    blnInventoryWorksheet = True
                End If

                If xlwsTemp.Name.ToLower = strEntityInventoryExclusionWsName.ToLower Then
                    blnEntityInventoryWorksheet = True
                End If

                If xlwsTemp.Name.ToLower = strEffectivePercentageWsName.ToLower Then
                    blnEffectivePercentageWorksheet = True
                End If
            Next

            'Check if this worksheet not exist in user select file.
            If blnIntercoWorksheet = False Then
                ' Each missing sheet closes Excel and stops with the same message. The checks run
                ' in a fixed order, so the first missing sheet in that order ends the import.
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Check if this worksheet not exist in user select file.
            If blnEntitySelectionWorksheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Check if this worksheet not exist in user select file.
            If blnInventoryWorksheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Check if this worksheet not exist in user select file.
            If blnEntityInventoryWorksheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Check if this worksheet not exist in user select file.
            If blnEffectivePercentageWorksheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Get the last row on the worksheets
            intIntercoLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWBook, xlwsTemp, strIntercoWsName)

            intEntitySelectionLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWBook, xlwsTemp, strEntitySelectionWsName)

            intInventoryLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWBook, xlwsTemp, strInventoryWsName)

            intEntityInventoryExclusionLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWBook, xlwsTemp, strEntityInventoryExclusionWsName)

            intEffectivePercentageLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWBook, xlwsTemp, strEffectivePercentageWsName)

            'Delete the errorlist worksheet if it exits & insert the worksheet from the template master. 
            'Once reimport, the first worksheet tab will be seleced. 
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWBook, xlwsTemp, strLocation, strErrorWsNme)

            'Call function to close all excel and kill the excel process if still running
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
            ' Excel is closed before the OLEDB reads open the same file. xlApp is cleared so the
            ' Catch below does not close it a second time.
            xlApp = Nothing

            'Covert to dataset By using OLEDB
            'Interco Worksheet
            'Verify the file can be successfully open, lastrow & drillcode count more than 0
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strIntercoWsName & "$", dsIntercoDataSet, intIntercoLastRow, "L") = True Then
                ' The header check also renames the columns, e.g. header Group becomes column
                ' SubGroup. The row checks below look columns up by those new names, so this must
                ' run first.
                If gf_ValidateExcelAdvIntercoEliminationColumnName(dsIntercoDataSet) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_ImportAdvIntercoAssoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Verify the file can be successfully open, lastrow & drillcode count more than 0
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strEntitySelectionWsName & "$", dsEntitySelectionDataSet, intEntitySelectionLastRow, "A") = True Then
                ' EntitySelection uses the header check of the plain interco elimination class,
                ' keeping both imports on one sheet layout.
                If pclsAutomationIntercoElimination.gf_ValidateExcelEntitySelectionColumnName(dsEntitySelectionDataSet) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_ImportAdvIntercoAssoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Verify the file can be successfully open, lastrow & drillcode count more than 0
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strInventoryWsName & "$", dsInventoryDataSet, intInventoryLastRow, "B") = True Then
                ' InventorySelection and EntityInventoryExclusion are checked by the advanced
                ' interco elimination class, so these two sheets share its layout.
                If pclsAutomationAdvIntercoElimination.gf_ValidateExcelInventoryColumnName(dsInventoryDataSet) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_ImportAdvIntercoAssoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Verify the file can be successfully open, lastrow & drillcode count more than 0
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strEntityInventoryExclusionWsName & "$", dsEntityInventoryExclusionDataSet, intEntityInventoryExclusionLastRow, "E") = True Then
                If pclsAutomationAdvIntercoElimination.gf_ValidateExcelEntityInventoryExclusionColumnName(dsEntityInventoryExclusionDataSet) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_ImportAdvIntercoAssoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            ' EffectivePercentage uses this class's own header check, defined below.
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strEffectivePercentageWsName & "$", dsEffectivePercentageDataSet, intEffectivePercentageLastRow, "C") = True Then
                If gf_ValidateExcelEffectivePercentageColumnName(dsEffectivePercentageDataSet) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_ImportAdvIntercoAssoEliminationSetup = False
                    Exit Function
                End If
            Else
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            ' Row counts are taken only for the main, EntitySelection and InventorySelection
            ' sheets; the exclusion and effective percentage sheets may be empty.
            Dim iTotalRecordCount As Integer = 0
            Dim iEntitySelectionRecordCount As Integer = 0
            Dim iDefaultInventoryCodeCount As Integer = 0

            With dsIntercoDataSet
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    iTotalRecordCount = dtTable.Rows.Count

                    dtTable = Nothing
                End If
            End With

            With dsEntitySelectionDataSet
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    iEntitySelectionRecordCount = dtTable.Rows.Count

                    dtTable = Nothing
                End If
            End With

            With dsInventoryDataSet
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    iDefaultInventoryCodeCount = dtTable.Rows.Count

                    dtTable = Nothing
                End If
            End With

            ' The main sheet must hold exactly one setup row. No rows shows NoData, and two rows,
            ' for example, show the one-row message naming the sheet.
            If iTotalRecordCount = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            ElseIf iTotalRecordCount <> 1 Then
                strErrMessages = "You are just allowed to define one row of record on " & ControlChars.Quote & strIntercoWsName & ControlChars.Quote & " worksheet"
                gclsError.gf_ErrorHandler(strErrMessages, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)

                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            ' At least two entities are required; a sheet with a single entity row stops the
            ' import here, before any cell check.
            If iEntitySelectionRecordCount < 2 Then
                strErrMessages = "Please define at least two entity on " & ControlChars.Quote & strEntitySelectionWsName & ControlChars.Quote & " worksheet"
                gclsError.gf_ErrorHandler(strErrMessages, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)

                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            ' At least one inventory code row is required.
            If iDefaultInventoryCodeCount = 0 Then
                strErrMessages = "No default inventory code is selected at " & "I" & ControlChars.Quote & strInventoryWsName & ControlChars.Quote & " worksheet."
                gclsError.gf_ErrorHandler(strErrMessages, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)

                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            End If

            'Flag value.
            Dim blnAdvIntercoEliminationFlag As Boolean
            Dim blnEntitySelectionFlag As Boolean
            Dim blnInventoryFlag As Boolean
            Dim blnEntityInventoryFlag As Boolean
            Dim blnEffectivePercentageFlag As Boolean

            'Default value.
            blnAdvIntercoEliminationFlag = True
            blnEntitySelectionFlag = True
            blnInventoryFlag = True
            blnEntityInventoryFlag = True
            blnEffectivePercentageFlag = True

            'Call sub routine validating excel.
            blnAdvIntercoEliminationFlag = pf_ImportAdvIntercoEliminationExcelValidation(dsIntercoDataSet, dtblErrorLog, strIntercoWsName)
            blnEntitySelectionFlag = pclsAutomationIntercoElimination.pf_ImportEntitySelectionExcelValidation(dsEntitySelectionDataSet, dtblErrorLog, strEntitySelectionWsName)
            blnInventoryFlag = pclsAutomationAdvIntercoElimination.pf_ImportInventoryExcelValidation(dsInventoryDataSet, dtblErrorLog, strInventoryWsName)
            blnEntityInventoryFlag = pclsAutomationAdvIntercoElimination.pf_ImportEntityInventoryExclusionExcelValidation(dsEntityInventoryExclusionDataSet, dtblErrorLog, strEntityInventoryExclusionWsName)
            blnEffectivePercentageFlag = pf_ImportEffectivePercenatgeExcelValidation(dsEffectivePercentageDataSet, dtblErrorLog, strEffectivePercentageWsName)

            ' Reached after all five format checks, which run one after another with none skipped,
            ' so the ErrorList collects problems from every sheet in a single pass. Any failure
            ' writes the ErrorList and stops before the database lookups run.
            If blnAdvIntercoEliminationFlag = False Or blnEntitySelectionFlag = False Or blnInventoryFlag = False Or blnEntityInventoryFlag = False Or blnEffectivePercentageFlag = False Then
                'Export the error worksheet.
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strLocation, dtblErrorLog, strErrorWsNme)

                strErrMessages = "Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to " & ControlChars.Quote & strErrorWsNme & ControlChars.Quote & " worksheet for list of cells with errors.)"

                gclsError.gf_ErrorHandler(strErrMessages, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)

                gf_ImportAdvIntercoAssoEliminationSetup = False
                Exit Function
            Else
                'Clear the record in datatable.
                dtblErrorLog.Rows.Clear()

                'Default value.
                blnAdvIntercoEliminationFlag = True
                ' The error log was emptied just above, so the second stage reports only its own
                ' errors. Flags return to True so that a sheet skipped in the chain below is not
                ' counted as failed.
                blnEntitySelectionFlag = True
                blnInventoryFlag = True
                blnEntityInventoryFlag = True
                blnEffectivePercentageFlag = True

                'Call sub routine for convert from excel to datatabse.
                blnAdvIntercoEliminationFlag = gf_ValidatedImportAdvIntercoEliminationExcel(dsIntercoDataSet, dtblErrorLog, strIntercoWsName, dtblAdvIntercoElimination)
                ' The lookups run as a chain: each sheet is imported only if every earlier one
                ' succeeded. The exclusion import reads the filled dtblEntitySelection and
                ' dtblInventory, and the effective-percentage import reads dtblEntitySelection.
                If blnAdvIntercoEliminationFlag = True Then
                    blnEntitySelectionFlag = pclsAutomationIntercoElimination.gf_ValidatedImportEntitySelectionExcel(dsEntitySelectionDataSet, dtblErrorLog, strEntitySelectionWsName, dtblEntitySelection)
                End If
                If blnAdvIntercoEliminationFlag = True And blnEntitySelectionFlag = True Then
                    blnInventoryFlag = pclsAutomationAdvIntercoElimination.gf_ValidatedImportInventoryExcel(dsInventoryDataSet, dtblErrorLog, strInventoryWsName, dtblInventory)
                End If
                If blnAdvIntercoEliminationFlag = True And blnEntitySelectionFlag = True And blnInventoryFlag = True Then
                    blnEntityInventoryFlag = pclsAutomationAdvIntercoElimination.gf_ValidatedImportEntityInventoryExclusionExcel(dsEntityInventoryExclusionDataSet, dtblErrorLog, strEntityInventoryExclusionWsName, dtblEntityInventoryExclusion, dtblEntitySelection, dtblInventory)
                End If

                If blnAdvIntercoEliminationFlag = True And blnEntitySelectionFlag = True And blnInventoryFlag = True And blnEntityInventoryFlag = True Then
                    blnEffectivePercentageFlag = gf_ValidatedImportEffectivePercentageExcel(dsEffectivePercentageDataSet, dtblErrorLog, strEffectivePercentageWsName, dtblEffectivePercentage, dtblEntitySelection)
                End If

                ' Because skipped sheets keep True, the ErrorList written here holds errors only
                ' from the first sheet that failed in the chain. When nothing fails, the method
                ' ends with True and the five tables filled.
                If blnAdvIntercoEliminationFlag = False Or blnEntitySelectionFlag = False Or blnInventoryFlag = False Or blnEntityInventoryFlag = False Or blnEffectivePercentageFlag = False Then
                    'Export the error worksheet.
                    pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strLocation, dtblErrorLog, strErrorWsNme)

                    strErrMessages = "Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to " & ControlChars.Quote & strErrorWsNme & ControlChars.Quote & " worksheet for list of cells with errors.)"

                    gclsError.gf_ErrorHandler(strErrMessages, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)

                    gf_ImportAdvIntercoAssoEliminationSetup = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            'Fail to execute the following command then show the error message.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
            'Call function to close all excel and kill the excel process if still running
            If xlApp IsNot Nothing Then Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
            'Return false when the execution is fail.
            gf_ImportAdvIntercoAssoEliminationSetup = False
        End Try
    End Function

    ''' <summary>
    ''' Adds the columns of the five output tables, all typed String, including the percentages.
    ''' These names are what the second-stage import functions write, and they differ from the names
    ''' the header checks give to sheet columns. Sheet column SubGroup is stored as SubGroupCode
    ''' holding the resolved code, AggregateGroupCode as AggregateSubGroupCode, and TaxRateCategory
    ''' as Fin_TaxRateCode.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblAdvIntercoElimination As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblInventory As DataTable, _
                                        ByRef dtblEntityInventoryExclusion As DataTable, ByRef dtblEffectivePercentage As DataTable)
        ' Summary:
        '     Build column without data for Advanced Interco Elimination for Association
        ' Parameters:
        '   dtblAdvIntercoElimination,
        '   dtblEntitySelection,
        '   dtblInventory,
        '   dtblEntityInventoryExclusion,
        '   dtblEffectivePercentage:
        '     Datatable to build.
        With dtblAdvIntercoElimination
            ' Columns follow the order of the main sheet headers. Flag columns hold Yes or No
            ' after import, not the Y typed on the sheet.
            .Columns.Add("Description", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
            .Columns.Add("AggregateSubGroupCode", GetType(String))
            .Columns.Add("AggregateEntityCode", GetType(String))
            .Columns.Add("SegmentAllocation", GetType(String))
            .Columns.Add("RevenueEntitySegment", GetType(String))
            .Columns.Add("Fin_TaxRateCode", GetType(String))
            .Columns.Add("UPReversalReminder", GetType(String))
            .Columns.Add("UPAutoReversal1", GetType(String))
            .Columns.Add("UPAutoReversal2", GetType(String))
            .Columns.Add("UnrealProfRemarks", GetType(String))
            .Columns.Add("IncludeAssoOnEntOrEntRef", GetType(String))
        End With

        ' EntityCode and ReferenceEntity are the two columns
        ' gf_ValidatedImportEffectivePercentageExcel filters on to find a selling entity.
        With dtblEntitySelection
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("ReferenceEntity", GetType(String))
        End With

        ' Fin_Adv_StockCode is kept beside the displayed Code and Description, and the exclusion
        ' table below does the same.
        With dtblInventory
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With

        ' Each exclusion row pairs two entities, each with code, name and reference, with an
        ' exclude-all value and an inventory code.
        With dtblEntityInventoryExclusion
            .Columns.Add("EntityICode", GetType(String))
            .Columns.Add("EntityI", GetType(String))
            .Columns.Add("EntityIReference", GetType(String))
            .Columns.Add("EntityIICode", GetType(String))
            .Columns.Add("EntityII", GetType(String))
            .Columns.Add("EntityIIReference", GetType(String))
            .Columns.Add("ExcludeAll", GetType(String))
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With

        ' Percentages are kept as formatted text; the import fills 100 and 0 when the sheet leaves
        ' them blank.
        With dtblEffectivePercentage
            .Columns.Add("SellingEntityCode", GetType(String))
            .Columns.Add("SellingEntity", GetType(String))
            .Columns.Add("SellingEntityReference", GetType(String))
            .Columns.Add("PercentageofElimination", GetType(String))
            .Columns.Add("NCIPercentageofElimination", GetType(String))
        End With

    End Sub

    ''' <summary>
    ''' Compares the first twelve header captions, lower-cased, with fixed text and renames each
    ''' matching column to the name the row checks read. Every header is checked even after a
    ''' mismatch, so the result is False if any one differs. A sheet with fewer than twelve columns
    ''' makes Columns(n) throw, which the Catch turns into False. A dataset with no table returns
    ''' True.
    ''' </summary>
    Private Function gf_ValidateExcelAdvIntercoEliminationColumnName(ByRef lExcelDataset As System.Data.DataSet) As Boolean
        ' Summary:
        '     Check the column name for Advanced Interco Elimination for Association.
        ' Parameters:
        '   lExcelDataset:
        '     dataset whose first table need to be check
        Try
            'Default as true.
            gf_ValidateExcelAdvIntercoEliminationColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    ' Case is ignored, but spacing and punctuation are not: "Description (Max
                    ' Character 95)" passes, while "Description(max character 95)" fails.
                    With .Tables(0)
                        ' Check header column .
                        If .Columns(0).Caption.ToString.ToLower <> "description (max character 95)" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(0).ColumnName = "Description"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "group" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            ' From here on the code reads SubGroup, AggregateGroupCode and the
                            ' other renamed columns rather than the header text.
                            .Columns(1).ColumnName = "SubGroup"
                        End If

                        ' Columns C and D carry the same hint text in their headers; the row
                        ' checks later require exactly one of them to hold a value.
                        If .Columns(2).Caption.ToString.ToLower <> "aggregate code 1_group (enter in column c or d but not both)" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(2).ColumnName = "AggregateGroupCode"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "aggregate code 1_entity (enter in column c or d but not both)" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(3).ColumnName = "AggregateEntityCode"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "segment allocation" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(4).ColumnName = "SegmentAllocation"
                        End If

                        ' Column F holds the revenue segment flag, which, like the other flag
                        ' columns, accepts only y or an empty cell.
                        If .Columns(5).Caption.ToString.ToLower <> "entity default segment for revenue(y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(5).ColumnName = "RevenueEntitySegment"
                        End If

                        If .Columns(6).Caption.ToString.ToLower <> "tax rate category" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(6).ColumnName = "TaxRateCategory"
                        End If

                        If .Columns(7).Caption.ToString.ToLower <> "up - reversal reminder (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(7).ColumnName = "UPReversalReminder"
                        End If

                        If .Columns(8).Caption.ToString.ToLower <> "up - auto reversal 1 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(8).ColumnName = "UPAutoReversal1"
                        End If

                        If .Columns(9).Caption.ToString.ToLower <> "up - auto reversal 2 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(9).ColumnName = "UPAutoReversal2"
                        End If

                        If .Columns(10).Caption.ToString.ToLower <> "up - remarks" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(10).ColumnName = "UnrealProfRemarks"
                        End If

                        ' Column L is the last header, matching the L passed to gf_ExcelConnection
                        ' for this sheet.
                        If .Columns(11).Caption.ToString.ToLower <> "asso/jv data deem as subsi data (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(11).ColumnName = "IncludeAssoOnEntOrEntRef"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            'Return false when the execution is fail.
            gf_ValidateExcelAdvIntercoEliminationColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Same scheme as the main sheet header check, applied to three headers. Each matching caption
    ''' is renamed to SellingEntity, PercentageElimination or NCIPercentageElimination. Any mismatch
    ''' gives False, and fewer than three columns throw into the Catch.
    ''' </summary>
    Private Function gf_ValidateExcelEffectivePercentageColumnName(ByRef lExcelDataset As System.Data.DataSet) As Boolean
        ' Summary:
        '     Check the column name for Effective Percentage.
        ' Parameters:
        '   lExcelDataset:
        '     dataset whose first table need to be check
        Try
            'Default as true.
            gf_ValidateExcelEffectivePercentageColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Check header column .
                        If .Columns(0).Caption.ToString.ToLower <> "selling entity" Then
                            gf_ValidateExcelEffectivePercentageColumnName = False
                        Else
                            .Columns(0).ColumnName = "SellingEntity"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "percentage of elimination" Then
                            gf_ValidateExcelEffectivePercentageColumnName = False
                        Else
                            .Columns(1).ColumnName = "PercentageElimination"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "nci percentage of elimination" Then
                            gf_ValidateExcelEffectivePercentageColumnName = False
                        Else
                            .Columns(2).ColumnName = "NCIPercentageElimination"
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            'Return false when the execution is fail.
            gf_ValidateExcelEffectivePercentageColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Format checks for the main sheet, run before any database lookup. Each row is checked field
    ''' by field from column A to L, and the row flag skips later groups once one fails. Usually one
    ''' error per row is logged, but one group can log several, e.g. a 96-character description that
    ''' also ends with a space logs two. Each error records the sheet column letter and iRowCtr + 1.
    ''' Returns False if any error was logged or an exception occurred.
    ''' </summary>
    Private Function pf_ImportAdvIntercoEliminationExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            ' Summary:
            '     Validate the data in the dataset for Advanced Interco Elimination       
            ' Parameters:
            '   lExcelDataset:
            '     Dataset to validate.
            '   tblErrorLog:
            '     Append any detected error into datatable containing error log
            '   sOrWorksheetName:
            '     Name of worksheet being validated.

            Dim lTable As System.Data.DataTable
            Dim iRowCtr As Integer
            Dim sChar As String
            Dim strRowEntry As String
            Dim blnAdvIntercoRightRowEntry As Boolean

            'Default as true.
            pf_ImportAdvIntercoEliminationExcelValidation = True

            With lExcelDataset

                If .Tables.Count > 0 Then
                    lTable = .Tables(0)

                    If lTable.Rows.Count > 0 Then
                        With lTable
                            ' The import has already required exactly one row, but the loop
                            ' handles any count.
                            For iRowCtr = 0 To .Rows.Count - 1
                                ' Default
                                blnAdvIntercoRightRowEntry = True

                                'Mandatory fields
                                If IsDBStrNull(lTable.Rows(iRowCtr).Item("Description")).Length = 0 Then
                                    ' Code 0 is passed for every empty mandatory field in this
                                    ' function, with the field label as the text.
                                    pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 0, "Description", sOrWorksheetName, "")
                                    pf_ImportAdvIntercoEliminationExcelValidation = False
                                    blnAdvIntercoRightRowEntry = False
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    'Max 95 characters
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("Description")) <> "" Then
                                        ' A description of 96 characters logs code 1 with the
                                        ' limit 95 as its text.
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("Description")).Length > 95 Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 1, "95", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        End If

                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("Description")).Length > 0 Then
                                            ' The Length > 0 test above keeps both Substring calls
                                            ' off an empty string, where Substring would throw.
                                            sChar = lTable.Rows(iRowCtr).Item("Description").ToString.Substring(0, 1)
                                            If sChar = " " Then
                                                pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 4, "Description", sOrWorksheetName, "")
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                blnAdvIntercoRightRowEntry = False
                                            End If

                                            ' The last character is taken at Length - 1; for
                                            ' example "Asso elim " ends in a space and logs code
                                            ' 18 on column A.
                                            sChar = lTable.Rows(iRowCtr).Item("Description").ToString.Substring(lTable.Rows(iRowCtr).Item("Description").ToString.Length - 1, 1)
                                            If sChar = " " Then
                                                pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 18, "Description", sOrWorksheetName, "")
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                blnAdvIntercoRightRowEntry = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    'Mandatory fields
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("SubGroup")).Length = 0 Then
                                        ' Group, in column B, is checked only after the
                                        ' description has passed.
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", iRowCtr + 1, 0, "Group", sOrWorksheetName, "")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        blnAdvIntercoRightRowEntry = False
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    ' Columns C and D are alternatives. Both blank logs code 2 and
                                    ' both filled logs code 3, each against column C, so exactly
                                    ' one must hold a value.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("AggregateGroupCode")).Length = 0 And IsDBStrNull(lTable.Rows(iRowCtr).Item("AggregateEntityCode")).Length = 0 Then
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", iRowCtr + 1, 2, "aggregate code 1_group (col c) and aggregate code 1_entity (col d)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        blnAdvIntercoRightRowEntry = False
                                    End If

                                    If Not (IsDBStrNull(lTable.Rows(iRowCtr).Item("AggregateGroupCode")).Length = 0) And Not (IsDBStrNull(lTable.Rows(iRowCtr).Item("AggregateEntityCode")).Length = 0) Then
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", iRowCtr + 1, 3, "aggregate code 1_group (col c) and aggregate code 1_entity (col d)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        blnAdvIntercoRightRowEntry = False
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    'Mandatory fields
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("SegmentAllocation")).Length = 0 Then
                                        ' Segment allocation is mandatory here; its value is
                                        ' matched against the segment list only in the second
                                        ' stage.
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", iRowCtr + 1, 0, "Segment allocation", sOrWorksheetName, "")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        blnAdvIntercoRightRowEntry = False
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    ' Flag columns accept a blank cell or y in either case: "Y"
                                    ' passes, while "Yes" or "N" logs code 9. Columns H, I, J and
                                    ' L follow the same rule.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("RevenueEntitySegment")) <> "" Then
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("RevenueEntitySegment")).ToLower <> "y" Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "F", iRowCtr + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    'Mandatory fields
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("TaxRateCategory")).Length = 0 Then
                                        ' Tax rate category must be present; whether it names a
                                        ' real category is checked in the second stage.
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "G", iRowCtr + 1, 0, "Tax rate category", sOrWorksheetName, "")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        blnAdvIntercoRightRowEntry = False
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPReversalReminder")) <> "" Then
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPReversalReminder")).ToLower <> "y" Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "H", iRowCtr + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal1")) <> "" Then
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal1")).ToLower <> "y" Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "I", iRowCtr + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        Else
                                            If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPReversalReminder")) <> "" Then
                                                strRowEntry = "You are not allowed to defined yes on up - auto reversal 1 due to you already defined yes on up - Reversal Reminder"
                                                pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "I", iRowCtr + 1, 10, strRowEntry, sOrWorksheetName, "")
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                blnAdvIntercoRightRowEntry = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal2")) <> "" Then
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal2")).ToLower <> "y" Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "J", iRowCtr + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        Else
                                            If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPReversalReminder")) <> "" Then
                                                strRowEntry = "You are not allowed to defined yes on up - auto reversal 2 due to you already defined yes on up - Reversal Reminder"
                                                pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "J", iRowCtr + 1, 10, strRowEntry, sOrWorksheetName, "")
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                blnAdvIntercoRightRowEntry = False
                                            End If

                                            If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal1")) <> "" Then
                                                strRowEntry = "You are not allowed to defined yes on up - auto reversal 2 due to you already defined yes on up - Auto Reversal 1"
                                                pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "J", iRowCtr + 1, 10, strRowEntry, sOrWorksheetName, "")
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                blnAdvIntercoRightRowEntry = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    ' Max 500 characters
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UnrealProfRemarks")) <> "" Then
                                        ' Remarks of up to 500 characters pass; 501 characters log
                                        ' code 1 with the limit 500 as its text.
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("UnrealProfRemarks")).Length > 500 Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "K", iRowCtr + 1, 1, "500", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvIntercoRightRowEntry = True Then
                                    ' Column L follows the same blank-or-y rule as the other
                                    ' flags.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("IncludeAssoOnEntOrEntRef")) <> "" Then
                                        If IsDBStrNull(lTable.Rows(iRowCtr).Item("IncludeAssoOnEntOrEntRef")).ToLower <> "y" Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "L", iRowCtr + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            blnAdvIntercoRightRowEntry = False
                                        End If
                                    End If
                                End If

                            Next iRowCtr
                        End With
                    End If

                End If
            End With
        Catch ex As Exception
            'Return false when the execution is fail. 
            pf_ImportAdvIntercoEliminationExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Format checks for the EffectivePercentage rows. Selling entity is mandatory, and each
    ''' percentage column must be blank or a number from 0 to 100 inclusive. The NCI column is
    ''' checked only when the first two columns passed. An empty sheet passes, since these rows are
    ''' optional, and an exception returns False without writing an error row.
    ''' </summary>
    Private Function pf_ImportEffectivePercenatgeExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            ' Summary:
            '     Validate the data in the dataset for effective percentage      
            ' Parameters:
            '   lExcelDataset:
            '     Dataset to validate.
            '   tblErrorLog:
            '     Append any detected error into datatable containing error log
            '   sOrWorksheetName:
            '     Name of worksheet being validated.

            Dim lTable As System.Data.DataTable
            Dim iRowCtr As Integer
            Dim blnAdvAssoRightRowEntry As Boolean

            'Default as true.
            pf_ImportEffectivePercenatgeExcelValidation = True

            With lExcelDataset

                If .Tables.Count > 0 Then
                    lTable = .Tables(0)

                    If lTable.Rows.Count > 0 Then
                        With lTable
                            'Before insert the data into dataset, validate whether the data can cast into decimal type.
                            For iRowCtr = 0 To .Rows.Count - 1
                                ' Default
                                blnAdvAssoRightRowEntry = True

                                'Mandatory fields
                                If IsDBStrNull(lTable.Rows(iRowCtr).Item("SellingEntity")).Length = 0 Then
                                    pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 0, "Selling entity", sOrWorksheetName, "")
                                    pf_ImportEffectivePercenatgeExcelValidation = False
                                    blnAdvAssoRightRowEntry = False
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("PercentageElimination")) <> "" Then
                                        ' IsNumeric runs before the value is compared as a number,
                                        ' so the comparisons only see values that parse. 100
                                        ' passes, 100.5 logs code 7, -1 logs code 6, and abc logs
                                        ' code 5.
                                        If Not IsNumeric(lTable.Rows(iRowCtr).Item("PercentageElimination")) Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", iRowCtr + 1, 5, "", sOrWorksheetName, "")
                                            pf_ImportEffectivePercenatgeExcelValidation = False
                                            blnAdvAssoRightRowEntry = False
                                        ElseIf IsDBNumberNull(lTable.Rows(iRowCtr).Item("PercentageElimination")) < 0 Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", iRowCtr + 1, 6, "", sOrWorksheetName, "")
                                            pf_ImportEffectivePercenatgeExcelValidation = False
                                            blnAdvAssoRightRowEntry = False
                                        ElseIf IsDBNumberNull(lTable.Rows(iRowCtr).Item("PercentageElimination")) > 100 Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", iRowCtr + 1, 7, "InvalidPercentage", sOrWorksheetName, "")
                                            pf_ImportEffectivePercenatgeExcelValidation = False
                                            blnAdvAssoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    ' The NCI percentage goes through the same three checks,
                                    ' logged against column C.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("NCIPercentageElimination")) <> "" Then
                                        If Not IsNumeric(lTable.Rows(iRowCtr).Item("NCIPercentageElimination")) Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", iRowCtr + 1, 5, "", sOrWorksheetName, "")
                                            pf_ImportEffectivePercenatgeExcelValidation = False
                                            blnAdvAssoRightRowEntry = False
                                        ElseIf IsDBNumberNull(lTable.Rows(iRowCtr).Item("NCIPercentageElimination")) < 0 Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", iRowCtr + 1, 6, "", sOrWorksheetName, "")
                                            pf_ImportEffectivePercenatgeExcelValidation = False
                                            blnAdvAssoRightRowEntry = False
                                        ElseIf IsDBNumberNull(lTable.Rows(iRowCtr).Item("NCIPercentageElimination")) > 100 Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", iRowCtr + 1, 7, "InvalidPercentage", sOrWorksheetName, "")
                                            pf_ImportEffectivePercenatgeExcelValidation = False
                                            blnAdvAssoRightRowEntry = False
                                        End If
                                    End If
                                End If
                            Next iRowCtr
                        End With
                    End If
                End If
            End With

        Catch ex As Exception
            'Return false when the execution is fail. 
            pf_ImportEffectivePercenatgeExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Second stage for the main sheet: resolves group, aggregate group, aggregate entity, segment
    ''' allocation and tax rate category from names to codes. It appends one row to tblTable only
    ''' when every lookup succeeds. It relies on the format stage having passed; for example, flags
    ''' become Yes or No only by whether the cell is non-blank. Unlike the format checks, an
    ''' exception here is also reported through gclsError before returning False.
    ''' </summary>
    Private Function gf_ValidatedImportAdvIntercoEliminationExcel(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable) As Boolean
        ' Summary:
        '     Import dataset to datatable for Advanced Interco Elimination for Association.      
        ' Parameters:
        '   lExcelDataset:
        '     Excel Dataset to import to datatable.
        '   tblErrorLog:
        '     Append any detected error into datatable containing error log.
        '   sOrWorksheetName:
        '     name of worksheet to import data from.
        '   tblTable:
        '     name of datatable to be imported into
        Try
            'Default as true.
            gf_ValidatedImportAdvIntercoEliminationExcel = True

            Dim lTable As System.Data.DataTable
            Dim iRowCtr As Integer
            Dim blnAdvAssoRightRowEntry As Boolean
            Dim strOrSubGroupCode, strOrAggSubGroupCode, strOrAggEntCode, strOrTaxRatCode As String
            Dim strOrSubGroupName As String
            Dim strOrSegAlloCode, strOrDefaultSegBusi, strOrUnrealProfReminder, strOrUnrealProfAutoReversal1, strOrUnrealProfAutoReversal2, strOrIncludeAssoOnEntOrEntRef As String
            Dim drAssoElim As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lTable = .Tables(0)

                    If lTable.Rows.Count > 0 Then
                        With lTable
                            'Insert the data into datatable.
                            For iRowCtr = 0 To .Rows.Count - 1
                                ' All per-row values are reset, so a row never carries codes over
                                ' from the row before it.
                                blnAdvAssoRightRowEntry = True
                                strOrSubGroupName = ""
                                strOrSubGroupCode = ""
                                strOrAggSubGroupCode = ""
                                strOrAggEntCode = ""
                                strOrSegAlloCode = ""
                                strOrDefaultSegBusi = ""
                                strOrTaxRatCode = ""
                                strOrUnrealProfReminder = ""
                                strOrUnrealProfAutoReversal1 = ""
                                strOrUnrealProfAutoReversal2 = ""
                                strOrIncludeAssoOnEntOrEntRef = ""

                                'To get group code when associated with group name.
                                If IsDBStrNull(lTable.Rows(iRowCtr).Item("SubGroup")) <> "" Then
                                    'Trim
                                    strOrSubGroupName = Trim(lTable.Rows(iRowCtr).Item("SubGroup"))

                                    'Validate the group code are exist.
                                    If pclsImportJournalTool.gf_ValidatedEntityData(strOrSubGroupName, 1, strOrSubGroupCode) = False Then
                                        ' Every failed name lookup in this function logs code 12
                                        ' with the field label, and the row is then skipped.
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", iRowCtr + 1, 12, "group", sOrWorksheetName, "")
                                        gf_ValidatedImportAdvIntercoEliminationExcel = False
                                        blnAdvAssoRightRowEntry = False
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    ' The group lookups pass 1 and the aggregate entity lookup
                                    ' below passes 2 to gf_ValidatedEntityData, which returns the
                                    ' code through its third argument. After the format stage only
                                    ' one of C and D is non-blank, so the other code stays empty
                                    ' in the row.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("AggregateGroupCode")) <> "" Then
                                        'Validate the group code are exist.
                                        If pclsImportJournalTool.gf_ValidatedEntityData(Trim(lTable.Rows(iRowCtr).Item("AggregateGroupCode")), 1, strOrAggSubGroupCode) = False Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", iRowCtr + 1, 12, "Aggregate Code 1_Group", sOrWorksheetName, "")
                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            blnAdvAssoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("AggregateEntityCode")) <> "" Then
                                        'Validate the entity code are exist.
                                        If pclsImportJournalTool.gf_ValidatedEntityData(Trim(lTable.Rows(iRowCtr).Item("AggregateEntityCode")), 2, strOrAggEntCode) = False Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "D", iRowCtr + 1, 12, "Aggregate Code 1_Entity", sOrWorksheetName, "")
                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            blnAdvAssoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                'check segment allocation that is entered by user
                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("SegmentAllocation")) <> "" Then
                                        ' Segment allocation is resolved through the plain interco
                                        ' elimination class, which passes back the code in
                                        ' strOrSegAlloCode.
                                        If pclsAutomationIntercoElimination.gf_ValidatedSegmentAllocation(Trim(lTable.Rows(iRowCtr).Item("SegmentAllocation")), strOrSegAlloCode) = False Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", iRowCtr + 1, 12, "segment allocation", sOrWorksheetName, "")
                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            blnAdvAssoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    ' Any non-blank value becomes Yes; the format stage has
                                    ' already limited it to y, so "Y" gives Yes and a blank gives
                                    ' No. The three UP flags and IncludeAssoOnEntOrEntRef below
                                    ' follow the same rule.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("RevenueEntitySegment")) <> "" Then
                                        strOrDefaultSegBusi = "Yes"
                                    Else
                                        strOrDefaultSegBusi = "No"
                                    End If
                                End If

                                'check TaxRateCategory that is entered by user
                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("TaxRateCategory")) <> "" Then
                                        ' The tax rate category name is resolved to the code
                                        ' stored in Fin_TaxRateCode.
                                        If pclsAutomationAdvIntercoElimination.gf_ValidatedTaxRatCategory(Trim(lTable.Rows(iRowCtr).Item("TaxRateCategory")), strOrTaxRatCode) = False Then
                                            pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "G", iRowCtr + 1, 12, "tax rate category", sOrWorksheetName, "")
                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            blnAdvAssoRightRowEntry = False
                                        End If
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPReversalReminder")) <> "" Then
                                        strOrUnrealProfReminder = "Yes"
                                    Else
                                        strOrUnrealProfReminder = "No"
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal1")) <> "" Then
                                        strOrUnrealProfAutoReversal1 = "Yes"
                                    Else
                                        strOrUnrealProfAutoReversal1 = "No"
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("UPAutoReversal2")) <> "" Then
                                        strOrUnrealProfAutoReversal2 = "Yes"
                                    Else
                                        strOrUnrealProfAutoReversal2 = "No"
                                    End If
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("IncludeAssoOnEntOrEntRef")) <> "" Then
                                        strOrIncludeAssoOnEntOrEntRef = "Yes"
                                    Else
                                        strOrIncludeAssoOnEntOrEntRef = "No"
                                    End If
                                End If


                                If blnAdvAssoRightRowEntry = True Then
                                    ' Description and remarks are stored trimmed. Remarks pass
                                    ' through IsDBStrNull first because that column is optional.
                                    drAssoElim = tblTable.NewRow
                                    drAssoElim("Description") = Trim(lTable.Rows(iRowCtr).Item("Description"))
                                    drAssoElim("SubGroupCode") = strOrSubGroupCode
                                    drAssoElim("AggregateSubGroupCode") = strOrAggSubGroupCode
                                    drAssoElim("AggregateEntityCode") = strOrAggEntCode
                                    drAssoElim("SegmentAllocation") = strOrSegAlloCode
                                    drAssoElim("RevenueEntitySegment") = strOrDefaultSegBusi
                                    drAssoElim("Fin_TaxRateCode") = strOrTaxRatCode
                                    drAssoElim("UPReversalReminder") = strOrUnrealProfReminder
                                    drAssoElim("UPAutoReversal1") = strOrUnrealProfAutoReversal1
                                    drAssoElim("UPAutoReversal2") = strOrUnrealProfAutoReversal2
                                    drAssoElim("UnrealProfRemarks") = Trim(IsDBStrNull(lTable.Rows(iRowCtr).Item("UnrealProfRemarks")))
                                    drAssoElim("IncludeAssoOnEntOrEntRef") = strOrIncludeAssoOnEntOrEntRef
                                    tblTable.Rows.Add(drAssoElim)
                                End If
                            Next iRowCtr
                        End With
                    End If
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            'Return false when the execution is fail.
            gf_ValidatedImportAdvIntercoEliminationExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves each selling entity name to an entity code and reference value through
    ''' gf_ValidatedEntityRefEntity, then requires that pair to appear in dtblEntitySelection. A
    ''' selling entity must therefore also be listed on the EntitySelection sheet. Blank percentages
    ''' default to 100 for elimination and 0 for NCI, and given values are reformatted through
    ''' gf_NumBoxFormatNumber. Must run after the entity selection import has filled
    ''' dtblEntitySelection.
    ''' </summary>
    Private Function gf_ValidatedImportEffectivePercentageExcel(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable, ByRef dtblEntitySelection As DataTable) As Boolean
        ' Summary:
        '     Import dataset to datatable for Association.      
        ' Parameters:
        '   lExcelDataset:
        '     Excel Dataset to import to datatable.
        '   tblErrorLog:
        '     Append any detected error into datatable containing error log.
        '   sOrWorksheetName:
        '     name of worksheet to import data from.
        '   tblTable:
        '     name of datatable to be imported into
        Try
            'Default as true.
            gf_ValidatedImportEffectivePercentageExcel = True

            Dim lTable As System.Data.DataTable
            Dim iRowCtr As Integer
            Dim blnAdvAssoRightRowEntry As Boolean
            Dim strOrSubGroupCode, strOrSubGroupName, strOrSubGroupRef, strOrPercentOfElim, strOrPercentOfNciElim As String
            Dim drEffectivePer As DataRow
            Dim drSelect() As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lTable = .Tables(0)

                    If lTable.Rows.Count > 0 Then
                        With lTable
                            'Insert the data into datatable.
                            For iRowCtr = 0 To .Rows.Count - 1
                                ' Values are reset for each row, so a failed row leaves nothing
                                ' behind for the next.
                                blnAdvAssoRightRowEntry = True
                                strOrSubGroupCode = ""
                                strOrSubGroupName = ""
                                strOrSubGroupRef = ""
                                strOrPercentOfElim = ""
                                strOrPercentOfNciElim = ""

                                ' The trimmed name is both looked up and stored in SellingEntity;
                                ' the format stage has already made this cell mandatory.
                                strOrSubGroupName = Trim(lTable.Rows(iRowCtr).Item("SellingEntity"))

                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(strOrSubGroupName, strOrSubGroupCode, strOrSubGroupRef) = False Then
                                    pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 12, "Selling entity", sOrWorksheetName, "")
                                    gf_ValidatedImportEffectivePercentageExcel = False
                                    blnAdvAssoRightRowEntry = False
                                End If

                                If blnAdvAssoRightRowEntry = True Then
                                    ' Both the code and the reference value must match one
                                    ' selected entity. A name that resolves but is not on
                                    ' EntitySelection logs code 14 on column A.
                                    drSelect = dtblEntitySelection.Select("EntityCode = '" & strOrSubGroupCode & "' AND ReferenceEntity = '" & strOrSubGroupRef & "'")
                                    If drSelect.Length = 0 Then
                                        pclsAutomationAdvIntercoElimination.ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", iRowCtr + 1, 14, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEffectivePercentageExcel = False
                                        blnAdvAssoRightRowEntry = False
                                    End If
                                End If

                                'Default With 100
                                If blnAdvAssoRightRowEntry = True Then
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("PercentageElimination")) <> "" Then
                                        ' A given value is stored in the formatted form that
                                        ' gf_NumBoxFormatNumber returns; a blank cell becomes the
                                        ' text 100.
                                        strOrPercentOfElim = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(lTable.Rows(iRowCtr).Item("PercentageElimination")))
                                    Else
                                        strOrPercentOfElim = "100"
                                    End If
                                End If

                                'Default With 0
                                If blnAdvAssoRightRowEntry = True Then
                                    ' A blank NCI percentage becomes the text 0.
                                    If IsDBStrNull(lTable.Rows(iRowCtr).Item("NCIPercentageElimination")) <> "" Then
                                        strOrPercentOfNciElim = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(lTable.Rows(iRowCtr).Item("NCIPercentageElimination")))
                                    Else
                                        strOrPercentOfNciElim = "0"
                                    End If
                                End If

                                'Import the Data into DataTable.
                                If blnAdvAssoRightRowEntry = True Then
                                    drEffectivePer = tblTable.NewRow
                                    drEffectivePer("SellingEntityCode") = strOrSubGroupCode
                                    drEffectivePer("SellingEntity") = strOrSubGroupName
                                    drEffectivePer("SellingEntityReference") = strOrSubGroupRef
                                    drEffectivePer("PercentageofElimination") = strOrPercentOfElim
                                    drEffectivePer("NCIPercentageofElimination") = strOrPercentOfNciElim
                                    tblTable.Rows.Add(drEffectivePer)
                                End If
                            Next iRowCtr
                        End With
                    End If
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            'Return false when the execution is fail.
            gf_ValidatedImportEffectivePercentageExcel = False
        End Try
    End Function
#End Region

#Region "Export Excel"
    ''' <summary>
    ''' Rebuilds the export tables from scratch. Rows and columns are both cleared because
    ''' Columns.Add raises a duplicate-name error when the same instance exports a second time. Any
    ''' exception is swallowed, so the caller does not see a failure here.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportSubGroupList.Rows.Clear()
            dtExportSubGroupList.Columns.Clear()

            dtExportActualEntityList.Rows.Clear()
            dtExportActualEntityList.Columns.Clear()

            dtExportSegmentList.Rows.Clear()
            dtExportSegmentList.Columns.Clear()

            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()

            dtExportInventory.Rows.Clear()
            dtExportInventory.Columns.Clear()

            dtExportEntityInventoryExclusion.Rows.Clear()
            dtExportEntityInventoryExclusion.Columns.Clear()

            dtExportEffectivePercentage.Rows.Clear()
            dtExportEffectivePercentage.Columns.Clear()

            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()

            dtExportInventoryList.Rows.Clear()
            dtExportInventoryList.Columns.Clear()

            ' These names are the ones the report receives through lDSExport. They differ from the
            ' import side, e.g. Group rather than SubGroup, and TaxRateCategory holds the display
            ' text.
            With dtExportMain
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Group", GetType(String))
                .Columns.Add("AggregateCode_Group", GetType(String))
                .Columns.Add("AggregateCode_Entity", GetType(String))
                .Columns.Add("SegmentAllocation", GetType(String))
                .Columns.Add("TaxRateCategory", GetType(String))
                .Columns.Add("UPReversalReminder", GetType(String))
                .Columns.Add("UPAutoReversal1", GetType(String))
                .Columns.Add("UPAutoReversal2", GetType(String))
                .Columns.Add("UnrealProfRemarks", GetType(String))
                .Columns.Add("IncludeAssoOnEntOrEntRef", GetType(String))
                .Columns.Add("RevenueEntitySegment", GetType(String))
            End With

            ' The list tables hold one display column each, except the entity and inventory lists,
            ' which have two.
            dtExportSubGroupList.Columns.Add("SubGroup", GetType(String))

            dtExportActualEntityList.Columns.Add("Entity", GetType(String))

            dtExportSegmentList.Columns.Add("SegmentAllocation", GetType(String))

            dtExportEntity.Columns.Add("Entity", GetType(String))

            ' Code and Desc match the columns gf_InitializeExcelDetail fills from the selected
            ' inventory rows.
            With dtExportInventory
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

            ' ExcludeAll holds Y or blank, and Code and Desc stay blank when ExcludeAll is Y.
            With dtExportEntityInventoryExclusion
                .Columns.Add("EntityI", GetType(String))
                .Columns.Add("EntityII", GetType(String))
                .Columns.Add("ExcludeAll", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

            ' Percentages are exported as formatted text, not as numbers.
            With dtExportEffectivePercentage
                .Columns.Add("SellingEntity", GetType(String))
                .Columns.Add("Percentage", GetType(String))
                .Columns.Add("NCIPercentage", GetType(String))
            End With

            With dtExportEntityList
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
            End With

            With dtExportInventoryList
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the current form state to sDefaultLoc as an importable workbook named
    ''' Adv_Interco_Elimination_Asso_Setup_ plus the description, with .xls. Order matters: the
    ''' tables are rebuilt, filled from controls, grids and the database, and rendered to the file
    ''' by gf_ExecuteExcel. Only then is the file opened to rename and format Sheet1 to Sheet10 and
    ''' saved. Returns False when a fill step fails, the user declines to overwrite, or an exception
    ''' occurs, closing Excel on each of those paths.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef sDefaultLoc As String, ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                      ByRef ChkUnrealProfReminder As CheckBox, ByRef chkUnrealProfAutoReversal As CheckBox, ByRef chkUnrealProfReclassType As CheckBox, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                      ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgvEffectivePercentage As DrateTix.FMerge_DataGridViewEntry, ByRef txtUPRemarks As DrateTix.FMerge_TextBox, _
                                      ByRef chkIncludeAssoOnEntOrEntRef As CheckBox, ByRef chkRevenueEntitySegment As CheckBox) As Boolean

        'Initialize a new instance.
        Dim xlApp As New Excel.Application
        Dim xlWBook As Excel.Workbook

        ' xlApp is created at its declaration above, outside the Try, so the early exits and the
        ' Catch have an Excel instance to close even before any workbook is opened.
        Try
            gf_ExportTemplate = True

            Dim wsInfo As Excel.Worksheet
            Dim wsSubGroupList As Excel.Worksheet
            Dim wsActualEntityList As Excel.Worksheet
            Dim wsSegmentList As Excel.Worksheet
            Dim wsEntitySelection As Excel.Worksheet
            Dim wsInventorySelection As Excel.Worksheet
            Dim wsEntityInventoryExclusion As Excel.Worksheet
            Dim wsEffectivePercentage As Excel.Worksheet
            Dim wsEntityList As Excel.Worksheet
            Dim wsInventoryList As Excel.Worksheet

            Dim ws As Excel.Worksheet

            Dim szDefaultLoc As String
            Dim sFileName As String, szCompCode As String

            ' The folder is trimmed once and then joined as folder, backslash, name and .xls for
            ' both the existence check and the open.
            szDefaultLoc = sDefaultLoc.Trim

            szCompCode = ""
            ' Intialize variable.
            Dim rpvViewer As New Microsoft.Reporting.WinForms.ReportViewer
            ' These names select the report definition and its data source; gf_ExecuteExcel
            ' receives them together with lDSExport.
            Dim strReportName As String = "AdvInterco_Asso_Elimination_Setup.rdlc"
            Dim strDataSourceName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strDataSourceTable As String = "TemplateReport"
            Dim strCompCodeFieldName As String = "ABC"

            'Rebuild the export datatables
            Call gf_ClearDatatable()

            'Initialize the Main Info the Interco elimination setup
            If gf_InitializeExcelMain(txtIntercoDesc, cboInvestingCo, chkIsGroup, cboAggregate, ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, cboAllocateSegment, cboTaxRateCategory, txtUPRemarks, chkIncludeAssoOnEntOrEntRef, chkRevenueEntitySegment) = False Then
                ' Each fill step returns False after catching its own exception, so the export
                ' stops here with no file written.
                FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ExportTemplate = False
                Exit Function
            End If

            'Initialize the Detail Info the Interco elimination setup
            If gf_InitializeExcelDetail(dgDetailEntry, dgCOASelect, dgCOAExclude, dgvEffectivePercentage) = False Then
                FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ExportTemplate = False
                Exit Function
            End If

            'Initialize the List for excel validation
            If gf_InitializeExcelList() = False Then
                FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                gf_ExportTemplate = False
                Exit Function
            End If

            sFileName = "Adv_Interco_Elimination_Asso_Setup_" & txtIntercoDesc.Text
            ' The description can contain characters not allowed in file names, so the name is
            ' cleaned in place before it is used in the path.
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)
            ' An existing file triggers the OverWriteExcel prompt. Any answer other than Yes shows
            ' NoOverWriteExcel and returns False before anything is rendered.
            If File.Exists(szDefaultLoc & "\" & sFileName & ".xls") Then
                Dim drResult As DialogResult
                drResult = gclsError.gf_DialogResult("OverWriteExcel")
                If drResult <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    'Turn off warning message.
                    xlApp.DisplayAlerts = False
                    'Call function to close all excel and kill the excel process if still running
                    FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            'Call function to add the export info into datatable before export to excel
            Call pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rpvViewer, lDSExport, strDataSourceTable, strDataSourceName, strReportName, _
                                                                      sFileName, strCompCodeFieldName, szCompCode, szDefaultLoc)

            ' The renames below look sheets up as Sheet1 to Sheet10 in the file just rendered.
            xlWBook = xlApp.Workbooks.Open(szDefaultLoc & "\" & sFileName & ".xls")

            'Default worksheet.
            wsInfo = CType(xlWBook.Sheets.Item("Sheet1"), Excel.Worksheet)

            ' Sheet1 becomes the main setup sheet and keeps its rendered rows. Tab colour index 44
            ' is given to exactly the five sheets the import requires, and the list sheets keep
            ' the default tab.
            With wsInfo
                .Name = strIntercoWsName
                .Tab.ColorIndex = 44
            End With

            wsSubGroupList = CType(xlWBook.Sheets.Item("Sheet2"), Excel.Worksheet)
            With wsSubGroupList
                ' Each list sheet loses its first rendered row, then gains a bold title in row 1
                ' and an empty row 2. Content that was on rendered row 2 ends up on row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSubGroupListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub Group List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsActualEntityList = CType(xlWBook.Sheets.Item("Sheet3"), Excel.Worksheet)
            With wsActualEntityList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strActualEntityListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Actual Entity List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsSegmentList = CType(xlWBook.Sheets.Item("Sheet4"), Excel.Worksheet)
            With wsSegmentList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSegmentListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Segment Allocation List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsEntitySelection = CType(xlWBook.Sheets.Item("Sheet5"), Excel.Worksheet)
            With wsEntitySelection
                ' Input sheets only lose their first rendered row, with no title added, so what
                ' was row 2 becomes row 1.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntitySelectionWsName
                .Tab.ColorIndex = 44
            End With


            wsInventorySelection = CType(xlWBook.Sheets.Item("Sheet6"), Excel.Worksheet)
            With wsInventorySelection
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strInventoryWsName
                ' Text format ("@") makes Excel keep entries in B2:B10000 exactly as typed, e.g.
                ' 007 stays 007 instead of becoming 7. The exclusion sheet does the same for
                ' column D.
                .Range("B2", "B10000").NumberFormat = "@"
                .Range("B2", "B10000").HorizontalAlignment = Excel.Constants.xlCenter
                .Tab.ColorIndex = 44
            End With

            wsEntityInventoryExclusion = CType(xlWBook.Sheets.Item("Sheet7"), Excel.Worksheet)
            With wsEntityInventoryExclusion
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityInventoryExclusionWsName
                .Range("D2", "D10000").NumberFormat = "@"
                .Range("D2", "D10000").HorizontalAlignment = Excel.Constants.xlCenter
                .Tab.ColorIndex = 44
            End With

            wsEffectivePercentage = CType(xlWBook.Sheets.Item("Sheet8"), Excel.Worksheet)
            With wsEffectivePercentage
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEffectivePercentageWsName
                ' Both percentage columns show six decimals with thousands separators, e.g. 12.5
                ' shows as 12.500000.
                .Range("B2", "B10000").NumberFormat = "###,###,###,###,###,##0.000000"
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0.000000"
                .Tab.ColorIndex = 44
            End With

            wsEntityList = CType(xlWBook.Sheets.Item("Sheet9"), Excel.Worksheet)
            With wsEntityList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Entity List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsInventoryList = CType(xlWBook.Sheets.Item("Sheet10"), Excel.Worksheet)
            With wsInventoryList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strInventoryListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Inventory List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines belongs to the window and applies to the active sheet, so each
            ' sheet is activated in turn.
            For Each ws In xlWBook.Worksheets
                ws.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            wsInfo.Activate()
            wsInfo.Cells(1, 1).Select()

            'Call subroutine to freeze panel
            FMergeBusiness.clsExtended.gf_FreezePanel("C2", wsInfo, xlApp, xlWBook)

            ' Freeze panes are set on the active window, so each target sheet is activated and
            ' selected first. The main sheet freezes at C2 and the inventory list at B4.
            wsInventoryList.Activate()
            wsInventoryList.Cells(1, 1).Select()

            'Call subroutine to freeze panel
            FMergeBusiness.clsExtended.gf_FreezePanel("B4", wsInventoryList, xlApp, xlWBook)

            ' Leaves the main setup sheet selected when the saved file is next opened.
            wsInfo.Select()

            xlWBook.Save()

            'Call function to close all excel and kill the excel process if still running
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)

        Catch ex As Exception
            ' A locked-file message from the system is replaced with a shorter one telling the
            ' user the Excel file is already open.
            Dim strError As String = ex.Message

            If strError.Contains("The process cannot access the file") And strError.Contains("because it is being used by another process") Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

            gf_ExportTemplate = False

            'Turn off warning message.
            xlApp.DisplayAlerts = False

            'Call function to close all excel and kill the excel process if still running
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlWBook)
        End Try
    End Function

    ''' <summary>
    ''' Fills dtExportMain with a single row from the form, in the shape the import accepts.
    ''' chkIsGroup decides whether the aggregate text goes to the group or the entity column,
    ''' leaving the other blank, and each checkbox becomes Y or blank. ChkUnrealProfReminder maps to
    ''' UPReversalReminder, chkUnrealProfAutoReversal to UPAutoReversal1 and
    ''' chkUnrealProfReclassType to UPAutoReversal2. Lookup display text is exported because the
    ''' import resolves names back to codes.
    ''' </summary>
    Private Function gf_InitializeExcelMain(ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                ByRef ChkUnrealProfReminder As CheckBox, ByRef chkUnrealProfAutoReversal As CheckBox, ByRef chkUnrealProfReclassType As CheckBox, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef txtUPRemarks As DrateTix.FMerge_TextBox, ByRef chkIncludeAssoOnEntOrEntRef As CheckBox, ByRef chkRevenueEntitySegment As CheckBox) As Boolean
        Try
            gf_InitializeExcelMain = True

            Dim drSetup As DataRow
            Dim dtblSetup As New DataTable

            'Filling up data to Version to export excel
            With lDSExport
                If .Tables.Count > 0 Then
                    ' The table is found by name in lDSExport; it is the same table as the
                    ' dtExportMain field.
                    dtblSetup = .Tables(.Tables.IndexOf("dtExportMain"))
                End If
            End With

            ' Clearing first keeps the main sheet at one row, which the import requires.
            dtblSetup.Rows.Clear()

            drSetup = dtblSetup.NewRow
            drSetup("Description") = txtIntercoDesc.Text.Trim
            drSetup("Group") = cboInvestingCo.Text.Trim

            ' For example, with chkIsGroup ticked and aggregate text Group X, column C gets Group
            ' X and column D stays blank, which meets the import's one-of-C-or-D rule.
            If chkIsGroup.Checked = True Then
                drSetup("AggregateCode_Group") = cboAggregate.Text.Trim
                drSetup("AggregateCode_Entity") = ""
            Else
                drSetup("AggregateCode_Group") = ""
                drSetup("AggregateCode_Entity") = cboAggregate.Text.Trim
            End If

            drSetup("SegmentAllocation") = cboAllocateSegment.Text.Trim
            drSetup("TaxRateCategory") = cboTaxRateCategory.Text.Trim

            ' Y or blank is exactly what the flag checks on import accept.
            If ChkUnrealProfReminder.Checked = True Then
                drSetup("UPReversalReminder") = "Y"
            Else
                drSetup("UPReversalReminder") = ""
            End If

            If chkUnrealProfAutoReversal.Checked = True Then
                drSetup("UPAutoReversal1") = "Y"
            Else
                drSetup("UPAutoReversal1") = ""
            End If

            If chkUnrealProfReclassType.Checked = True Then
                drSetup("UPAutoReversal2") = "Y"
            Else
                drSetup("UPAutoReversal2") = ""
            End If

            drSetup("UnrealProfRemarks") = txtUPRemarks.Text.Trim

            If chkIncludeAssoOnEntOrEntRef.Checked = True Then
                drSetup("IncludeAssoOnEntOrEntRef") = "Y"
            Else
                drSetup("IncludeAssoOnEntOrEntRef") = ""
            End If

            If chkRevenueEntitySegment.Checked = True Then
                drSetup("RevenueEntitySegment") = "Y"
            Else
                drSetup("RevenueEntitySegment") = ""
            End If

            ' The row is added only after every column is set; an exception before this point
            ' leaves the table empty and returns False.
            dtblSetup.Rows.Add(drSetup)

        Catch ex As Exception
            gf_InitializeExcelMain = False
        End Try
    End Function

    ''' <summary>
    ''' Copies the four grids into the detail export tables, exporting only the rows the user
    ''' selected or filled in. Grid cells are read by column name (Select, Description, Code,
    ''' EntityI, EntityII, Exclude, InventoryCode, Inventory, SellingEntity, Percentage, NCI).
    ''' Renaming a grid column therefore makes this step throw into the Catch, which returns False.
    ''' </summary>
    Private Function gf_InitializeExcelDetail(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgvEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_InitializeExcelDetail = True

            Dim dtblSelectedEntity As New DataTable
            Dim dtblSelectedInventoryCode As New DataTable
            Dim dtblExcludedInterco As New DataTable
            Dim dtblEffactivePercentage As New DataTable
            Dim intCount As Integer
            Dim drSelectEntity As DataRow
            Dim drSelectInventory As DataRow
            Dim drExcludedInterco As DataRow
            Dim drEffactivePercentage As DataRow


            'Filling up data to Version to export excel
            With lDSExport
                If .Tables.Count > 0 Then
                    dtblSelectedEntity = .Tables(.Tables.IndexOf("dtExportEntity"))
                    dtblSelectedInventoryCode = .Tables(.Tables.IndexOf("dtExportInventory"))
                    dtblExcludedInterco = .Tables(.Tables.IndexOf("dtExportEntityInventoryExclusion"))
                    dtblEffactivePercentage = .Tables(.Tables.IndexOf("dtExportEffectivePercentage"))
                End If
            End With

            ' Clearing first lets repeated exports start from empty detail tables.
            dtblSelectedEntity.Rows.Clear()
            dtblSelectedInventoryCode.Rows.Clear()
            dtblExcludedInterco.Rows.Clear()
            dtblEffactivePercentage.Rows.Clear()

            'Fill detail entity
            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' Only rows whose Select cell is True are exported, using the entity's
                        ' Description.
                        If .Rows(intCount).Cells("Select").Value = True Then
                            drSelectEntity = dtblSelectedEntity.NewRow
                            drSelectEntity("Entity") = .Rows(intCount).Cells("Description").Value
                            dtblSelectedEntity.Rows.Add(drSelectEntity)
                        End If
                    Next
                End If
            End With

            'Fill selected inventory
            With dgCOASelect
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' Selected inventory rows export both code and description.
                        If .Rows(intCount).Cells("Select").Value = True Then
                            drSelectInventory = dtblSelectedInventoryCode.NewRow
                            drSelectInventory("Code") = .Rows(intCount).Cells("Code").Value
                            drSelectInventory("Desc") = .Rows(intCount).Cells("Description").Value
                            dtblSelectedInventoryCode.Rows.Add(drSelectInventory)
                        End If
                    Next
                End If
            End With

            'Fill selected excluded inventory
            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' A row is exported only when both entity cells carry a non-empty Tag; the
                        ' cell Value, the displayed name, is what goes to the sheet.
                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells("EntityI").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(intCount).Cells("EntityII").Tag) <> "" Then
                            drExcludedInterco = dtblExcludedInterco.NewRow

                            If clsExtended.IsDBStrNull(.Rows(intCount).Cells("EntityI").Tag) <> "" Then
                                drExcludedInterco("EntityI") = .Rows(intCount).Cells("EntityI").Value
                            Else
                                drExcludedInterco("EntityI") = ""
                            End If

                            If clsExtended.IsDBStrNull(.Rows(intCount).Cells("EntityII").Tag) <> "" Then
                                drExcludedInterco("EntityII") = .Rows(intCount).Cells("EntityII").Value
                            Else
                                drExcludedInterco("EntityII") = ""
                            End If

                            ' A ticked Exclude cell exports Y with a blank code and description.
                            ' Otherwise the inventory code and name are exported only when the
                            ' InventoryCode cell has a Tag.
                            If .Rows(intCount).Cells("Exclude").Value = True Then
                                drExcludedInterco("ExcludeAll") = "Y"
                                drExcludedInterco("Code") = ""
                                drExcludedInterco("Desc") = ""
                            Else
                                drExcludedInterco("ExcludeAll") = ""

                                If clsExtended.IsDBStrNull(.Rows(intCount).Cells("InventoryCode").Tag) <> "" Then
                                    drExcludedInterco("Code") = .Rows(intCount).Cells("InventoryCode").Value
                                    drExcludedInterco("Desc") = .Rows(intCount).Cells("Inventory").Value
                                Else
                                    drExcludedInterco("Code") = ""
                                    drExcludedInterco("Desc") = ""
                                End If
                            End If

                            dtblExcludedInterco.Rows.Add(drExcludedInterco)
                        End If
                    Next
                End If
            End With

            With dgvEffectivePercentage
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' Rows are exported only when the selling entity cell has a Tag.
                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells("SellingEntity").Tag) <> "" Then
                            drEffactivePercentage = dtblEffactivePercentage.NewRow

                            If clsExtended.IsDBStrNull(.Rows(intCount).Cells("SellingEntity").Tag) <> "" Then
                                drEffactivePercentage("SellingEntity") = .Rows(intCount).Cells("SellingEntity").Value
                            Else
                                drEffactivePercentage("SellingEntity") = ""
                            End If

                            ' Both percentages pass through IsDBNumberNull and
                            ' gf_NumBoxFormatNumber, so they reach the sheet as formatted text.
                            drEffactivePercentage("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(intCount).Cells("Percentage").Value))
                            drEffactivePercentage("NCIPercentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(intCount).Cells("NCI").Value))

                            dtblEffactivePercentage.Rows.Add(drEffactivePercentage)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_InitializeExcelDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the reference lists written to the list sheets: sub-groups, entities of the group,
    ''' segment allocations, entities together with entity references, and inventory codes. Every
    ''' query except the segment list is filtered by clsData.GroupId, and each result fills one
    ''' export table. An empty result leaves that table empty. Any exception returns False and the
    ''' export stops.
    ''' </summary>
    Private Function gf_InitializeExcelList() As Boolean
        Try
            gf_InitializeExcelList = True

            Dim strSQL As String
            Dim intCtr As Integer
            Dim drSegList As DataRow
            Dim drEntityList As DataRow
            Dim drInventoryList As DataRow
            Dim drSubGroupList As DataRow


            Dim dsList As DataSet
            Dim dtblSellingEntity As DataTable
            Dim dtblSegAllo As DataTable
            Dim dtblExportEntityList As DataTable
            Dim dtblExportInventoryList As DataTable
            Dim dtblSubGroupList As DataTable

            Dim drList As DataRow

            dsList = New DataSet

            'Filling up data to Version to export excel
            dtblSubGroupList = New DataTable
            dtblSellingEntity = New DataTable
            dtblSegAllo = New DataTable
            dtblExportEntityList = New DataTable
            dtblExportInventoryList = New DataTable

            ' The five list tables are fetched by name from lDSExport and cleared, so repeated
            ' exports do not append to old rows.
            With lDSExport
                If .Tables.Count > 0 Then
                    dtblSubGroupList = .Tables(.Tables.IndexOf("dtExportSubGroupList"))
                    dtblSellingEntity = .Tables(.Tables.IndexOf("dtExportActualEntityList"))
                    dtblSegAllo = .Tables(.Tables.IndexOf("dtExportSegmentList"))
                    dtblExportEntityList = .Tables(.Tables.IndexOf("dtExportEntityList"))
                    dtblExportInventoryList = .Tables(.Tables.IndexOf("dtExportInventoryList"))
                End If
            End With

            dtblSubGroupList.Rows.Clear()
            dtblSellingEntity.Rows.Clear()
            dtblSegAllo.Rows.Clear()
            dtblExportEntityList.Rows.Clear()
            dtblExportInventoryList.Rows.Clear()

            ' Load data for sGroup_List
            strSQL = "SELECT B.Description FROM M_Entity_Main A WITH (NOLOCK) " & _
                     "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                     "WHERE Group_Code = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND IsGroup='True' ORDER BY B.Description"
            ' The group id is embedded as a string literal, with any single quote doubled by
            ' Replace. Only entity details flagged IsGroup='True' are listed as sub-groups,
            ' ordered by description. WITH (NOLOCK) reads without waiting on locks.
            dsList = clsConnection.gf_ExecuteDataset(strSQL)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Insert the data into datatable  .
                            For intCtr = 0 To .Rows.Count - 1
                                drSubGroupList = dtblSubGroupList.NewRow
                                drSubGroupList("SubGroup") = .Rows(intCtr).Item("Description")
                                dtblSubGroupList.Rows.Add(drSubGroupList)
                            Next

                        End If
                    End With
                End If
            End With

            ' Load data for entity selection  
            strSQL = "SELECT Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' ORDER BY Description"
            ' Every entity of the group is listed by description, without the IsGroup filter used
            ' above.
            dsList = clsConnection.gf_ExecuteDataset(strSQL)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Insert the data into datatable  .
                            For intCtr = 0 To .Rows.Count - 1
                                drList = dtblSellingEntity.NewRow
                                drList("Entity") = .Rows(intCtr).Item("Description")
                                dtblSellingEntity.Rows.Add(drList)
                            Next

                        End If
                    End With
                End If
            End With

            ' Load data for Segment Allocation
            strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'IntercoSegment' ORDER BY ParameterID"
            ' Segment allocations come from system parameters of type IntercoSegment, ordered by
            ' ParameterID. Only the Description is exported, since the import passes the sheet
            ' text to gf_ValidatedSegmentAllocation.
            dsList = clsConnection.gf_ExecuteDataset(strSQL)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Insert the data into datatable  .
                            For intCtr = 0 To .Rows.Count - 1
                                drSegList = dtblSegAllo.NewRow
                                drSegList("SegmentAllocation") = .Rows(intCtr).Item("Description")
                                dtblSegAllo.Rows.Add(drSegList)
                            Next

                        End If
                    End With
                End If
            End With

            'Load data for Entity List
            strSQL = "SELECT Description, 0 AS EntityReference FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' UNION ALL " & _
                     "SELECT Description, 1 AS EntityReference FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "'"
            ' UNION ALL combines entities, marked 0 in EntityReference, with entity references,
            ' marked 1; rows appearing in both sources are all kept.
            dsList = clsConnection.gf_ExecuteDataset(strSQL)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Insert the data into datatable  .
                            For intCtr = 0 To .Rows.Count - 1
                                drEntityList = dtblExportEntityList.NewRow
                                drEntityList("Entity") = .Rows(intCtr).Item("Description")
                                ' The 0 or 1 marker is written beside each name, so the list sheet
                                ' shows which source each entry came from.
                                drEntityList("EntityReference") = .Rows(intCtr).Item("EntityReference")
                                dtblExportEntityList.Rows.Add(drEntityList)
                            Next

                        End If
                    End With
                End If
            End With

            ' Load data for inventory
            strSQL = "SELECT Code, Description FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' ORDER BY Code"
            ' Inventory codes of the group are listed in code order with their descriptions.
            dsList = clsConnection.gf_ExecuteDataset(strSQL)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Insert the data into datatable  
                            For intCtr = 0 To .Rows.Count - 1
                                drInventoryList = dtblExportInventoryList.NewRow
                                drInventoryList("Code") = .Rows(intCtr).Item("Code")
                                drInventoryList("Desc") = .Rows(intCtr).Item("Description")
                                dtblExportInventoryList.Rows.Add(drInventoryList)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' A failing query stops the remaining lists from loading and makes gf_ExportTemplate
            ' return False.
            gf_InitializeExcelList = False
        End Try
    End Function
#End Region

End Class
