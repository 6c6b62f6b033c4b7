' Reads an intercompany elimination setup workbook from Excel into six caller-supplied DataTables,
' checking it in stages and writing any cell errors back into the same file as an error worksheet.
' gf_ImportIntercoEliminationSetup drives the whole path. It shapes the output tables through
' gf_BuildImportDataTable and uses an Excel automation instance to confirm that all six named
' worksheets exist and to record each one's last row. It then ends that instance before reading
' every sheet into its own DataSet. After the reads come header checks, row-count rules, a first
' validation pass over every sheet, and an ordered second pass that fills the output tables, in
' which each stage depends on tables filled by the stages before it. The worksheet-name fields tie
' together sheet lookup, sheet reading and error reporting.
Imports System.Data.OleDb

Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsCommonUseCode
Partial Public Class clsAutomationIntercoElimination
    Inherits FMergeBusiness.clsData

    ' The error codes ps_ImportIntercoEliminationExcelValidation_Error turns into messages, by the
    ' check of the entity account exclusion sheet that fails.
    Enum c_AutomationIntercoElimination_EntityAccExclusion_ER
        EntityICode = 15
        EntityNotInSelection = 14
        WrongDirection = 16
        AccNotBelongedToEntityI = 17
        NotFound = 15
    End Enum

    ' The same for the adjustment variance account sheet.
    Enum c_AutomationIntercoElimination_AdjVarAcc_ER
        NotFound = 15
    End Enum

#Region "Global Variable"

    ''' <summary>
    ''' Helper objects are created with each instance. pclsAutomationCOA supplies the last-row
    ''' lookup, the error-sheet call and the sheet reads used by the import.
    ''' pclsAutomationCFTemplate builds the error table and writes the error worksheet.
    ''' </summary>
    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Dim pclsAutomationCFTemplate As New clsAutomationCFTemplate
    Dim pclsImportJournalTool As New RalviRel.clsImportJournalTool
    Dim pclsIntercoAdvInterco As New clsIntercoAdvInterco
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode

    ''' <summary>
    ''' This sheet name is passed to gf_DeleteErrorWs while the workbook is open, to
    ''' gf_ExportErrorWorkSheet when validation fails, and is quoted in the failure message so the
    ''' user knows which sheet to open.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' These are the sheet names the import requires. Matching lowercases both sides, so a sheet
    ''' called "INTERCOELIMINATION" also counts. The same fields with "$" appended name the sheet
    ''' when it is read.
    ''' </summary>
    Dim strIntercoWsName As String = "IntercoElimination"
    Dim strSubGroupListWsName As String = "SubGroup_List"
    Dim strActualEntityListWsName As String = "ActualEntity_List"
    Dim strSegmentListWsName As String = "Segment_List"
    Dim strSegmentAdjVarEntityListWsName As String = "SegmentAdjVarEntity_List"
    Dim strEntitySelectionWsName As String = "EntitySelection"
    Dim strEntityAccWsName As String = "EntityAcc"
    Dim strControlLedgerAccWsName As String = "ControlLedgerAcc"
    Dim strEntityAccExclusionWsName As String = "EntityAccExclusion"
    Dim strAdjVarAccWsName As String = "AdjVarAcc"
    Dim strEntityListWsName As String = "Entity_List"
    Dim strCOAListWsName As String = "COA_List"

    ''' <summary>
    ''' lDSExport must stay declared above the table fields. Field initializers run in declaration
    ''' order, so each Tables.Add below needs the DataSet to exist already. Each table name must
    ''' also be unique within the DataSet, or Add throws.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")

    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportSubGroupList As DataTable = lDSExport.Tables.Add("dtExportSubGroupList")
    Private dtExportActualEntityList As DataTable = lDSExport.Tables.Add("dtExportActualEntityList")
    Private dtExportSegmentList As DataTable = lDSExport.Tables.Add("dtExportSegmentList")
    Private dtExportSegmentAdjVarEntityList As DataTable = lDSExport.Tables.Add("dtExportSegmentAdjVarEntityList")

    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
    Private dtExportEntityAcc As DataTable = lDSExport.Tables.Add("dtExportEntityAcc")
    Private dtExportControlLedgerAcc As DataTable = lDSExport.Tables.Add("dtExportControlLedgerAcc")
    Private dtExportEntityAccExclusion As DataTable = lDSExport.Tables.Add("dtExportEntityAccExclusion")
    Private dtExportAdjVarAcc As DataTable = lDSExport.Tables.Add("dtExportAdjVarAcc")
    Private dtExportEntityList As DataTable = lDSExport.Tables.Add("dtExportEntityList")
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")


#End Region


    ''' <summary>
    ''' An override with no Return statement gives back the Boolean default False. The same holds
    ''' for gf_IntializeForm, gf_SaveRecord and gf_Validate below, so callers of these four see
    ''' False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing, so callers asking this class for a record DataSet get no DataSet back.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#Region "Import Interco Elimination Setup"

    ''' <summary>
    ''' Returns True only when every check passes. Every failure shows a message and returns False,
    ''' and a failure in either validation pass also writes the error sheet into the workbook.
    ''' strLocation may come back changed. The six tables get their columns here and are filled by
    ''' the second validation pass.
    ''' </summary>
    Public Function gf_ImportIntercoEliminationSetup(ByRef strLocation As String, ByRef dtblIntercoElimination As DataTable, _
                                               ByRef dtblEntitySelection As DataTable, ByRef dtblEntityAcc As DataTable, _
                                               ByRef dtblControlLedgerAcc As DataTable, ByRef dtblEntityAccExclusion As DataTable, _
                                               ByRef dtblAdjVarAcc As DataTable) As Boolean

        Dim lclsApplication As Excel.ApplicationClass = Nothing
        Dim lclsBookWorkBook As Excel.Workbook = Nothing

        Try
            ' Sets the default result. Only a run that reaches the end of the Try without hitting
            ' a Return keeps it True.
            gf_ImportIntercoEliminationSetup = True

            Dim dsIntercoElimination As New DataSet
            Dim dsEntitySelection As New DataSet
            Dim dsEntityAcc As New DataSet
            Dim dsControlLedgerAcc As New DataSet
            Dim dsEntityAccExclusion As New DataSet
            Dim dsAdjVarAcc As New DataSet
            Dim dtblErr As New DataTable
            Dim blnIntercoEliminationOK, blnEntitySelectionOK, blnEntityAccOK, blnControlLedgerAccOK, _
            blnEntityAccExclusionOK, blnAdjVarAccOK As Boolean
            Dim strErrLoc As String = ""

            ' The error table is shaped once and shared by all twelve validation calls below,
            ' which report cell errors into it.
            pclsAutomationCFTemplate.gf_BuildErrorDatatable(dtblErr)
            ' This call runs inside the Try. If a passed table already has one of these columns,
            ' or is Nothing, the exception lands in the Catch and its message is shown.
            Call gf_BuildImportDataTable(dtblIntercoElimination, dtblEntitySelection, dtblEntityAcc, _
                                         dtblControlLedgerAcc, dtblEntityAccExclusion, dtblAdjVarAcc)

            Dim blnFoundIntercoEliminationWs As Boolean = False
            Dim blnFoundEntitySelection As Boolean = False
            Dim blnFoundEntityAcc As Boolean = False
            Dim blnFoundControlLedgerAcc As Boolean = False
            Dim blnFoundEntityAccExclusion As Boolean = False
            Dim blnFoundAdjVarAcc As Boolean = False

            Dim intStartCFLastRow As Integer = 0
            Dim intEntitySelectionLastRow As Integer = 0
            Dim intEntityAccLastRow As Integer = 0
            Dim intControlLedgerAccLastRow As Integer = 0
            Dim intEntityAccExclusionLastRow As Integer = 0
            Dim intAdjVarAccLastRow As Integer = 0
            Dim intMaxCol As Integer = 0

            ' intMaxCol is reused here to hold a string position. The path gets ".xls" appended
            ' only when ".xls" appears nowhere in it. The test ignores case and matches
            ' anywhere, so "Setup" becomes "Setup.xls" while "Setup.xlsx" and "SETUP.XLS" are left
            ' as they are. Because strLocation is ByRef, the caller also sees the changed path.
            intMaxCol = strLocation.ToLower.IndexOf(".xls")

            If intMaxCol = -1 Then
                strLocation = strLocation & ".xls"
            End If

            ' This check runs before Excel is started, so no instance needs ending when it fails.
            ' strErrLoc comes back holding the text to show, which is passed with the raw-text
            ' flag True.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(strLocation, strErrLoc) = False Then
                gclsError.gf_ErrorHandler(strErrLoc, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                Return False
            End If

            lclsApplication = New Excel.ApplicationClass
            ' IgnoreRemoteRequests keeps this automation instance from being handed workbooks that
            ' other programs open through DDE while the import is using it.
            lclsApplication.IgnoreRemoteRequests = True
            lclsBookWorkBook = lclsApplication.Workbooks.Open(strLocation)
            Dim lclsWorksheet As Excel.Worksheet
            ' A single pass over all sheets sets one flag per required name. Extra sheets are
            ' ignored, and sheet order does not matter.
            For Each lclsWorksheet In lclsBookWorkBook.Worksheets
                If lclsWorksheet.Name.ToLower = strIntercoWsName.ToLower Then
                    blnFoundIntercoEliminationWs = True
                End If

                If lclsWorksheet.Name.ToLower = strEntitySelectionWsName.ToLower Then
                    blnFoundEntitySelection = True
                End If

                If lclsWorksheet.Name.ToLower = strEntityAccWsName.ToLower Then
                    blnFoundEntityAcc = True
                End If

                If lclsWorksheet.Name.ToLower = strControlLedgerAccWsName.ToLower Then
                    blnFoundControlLedgerAcc = True
                End If

                If lclsWorksheet.Name.ToLower = strEntityAccExclusionWsName.ToLower Then
                    blnFoundEntityAccExclusion = True
                End If

                If lclsWorksheet.Name.ToLower = strAdjVarAccWsName.ToLower Then
                    blnFoundAdjVarAcc = True
                End If
            Next

            ' Each missing sheet gives the same "InvalidIncorrectFile" message, so the user is not
            ' told which sheet is absent. Every branch ends the Excel instance before returning so
            ' it is not left running.
            If blnFoundIntercoEliminationWs = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
                Return False
            End If

            If blnFoundEntitySelection = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
                Return False
            End If

            If blnFoundEntityAcc = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
                Return False
            End If

            If blnFoundControlLedgerAcc = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
                Return False
            End If

            If blnFoundEntityAccExclusion = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
                Return False
            End If

            If blnFoundAdjVarAcc = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
                Return False
            End If

            ' After the For Each, lclsWorksheet still refers to the last sheet enumerated. It is
            ' passed with each sheet name, and each result becomes the row limit handed to that
            ' sheet's read further down.
            intStartCFLastRow = pclsAutomationCOA.gf_FindLastRow(lclsApplication, lclsBookWorkBook, lclsWorksheet, strIntercoWsName)
            intEntitySelectionLastRow = pclsAutomationCOA.gf_FindLastRow(lclsApplication, lclsBookWorkBook, lclsWorksheet, strEntitySelectionWsName)
            intEntityAccLastRow = pclsAutomationCOA.gf_FindLastRow(lclsApplication, lclsBookWorkBook, lclsWorksheet, strEntityAccWsName)
            intControlLedgerAccLastRow = pclsAutomationCOA.gf_FindLastRow(lclsApplication, lclsBookWorkBook, lclsWorksheet, strControlLedgerAccWsName)
            intEntityAccExclusionLastRow = pclsAutomationCOA.gf_FindLastRow(lclsApplication, lclsBookWorkBook, lclsWorksheet, strEntityAccExclusionWsName)
            intAdjVarAccLastRow = pclsAutomationCOA.gf_FindLastRow(lclsApplication, lclsBookWorkBook, lclsWorksheet, strAdjVarAccWsName)
            ' This runs while the workbook is still open, after every last row has been found and
            ' before the instance is ended.
            pclsAutomationCOA.gf_DeleteErrorWs(lclsApplication, lclsBookWorkBook, lclsWorksheet, strLocation, strErrorWsNme)

            ' Excel is ended and its reference cleared before any sheet is read. Clearing it keeps
            ' the Catch from ending the same instance a second time.
            Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
            lclsApplication = Nothing

            ' Each sheet is read into its own DataSet with its last row and a one-letter argument
            ' that differs per sheet. Unlike the five reads after it, a False result here has no
            ' Else and the method carries on. If the DataSet is left with no table, intCFLastRow
            ' stays 0 and the "NoData" check below stops the import.
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strIntercoWsName & "$", dsIntercoElimination, intStartCFLastRow, "P") = True Then
                ' A failed header check rejects the whole file with the generic message. None of
                ' the header checks write to dtblErr, so no error sheet is produced for them.
                Dim blnValidate As Boolean = gf_ValidateExcelIntercoEliminationColumnName(dsIntercoElimination)
                If blnValidate = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                    Return False
                End If
            End If

            ' For this sheet and the four after it, a False read result returns False without
            ' showing any message here.
            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strEntitySelectionWsName & "$", dsEntitySelection, intEntitySelectionLastRow, "A") = True Then
                Dim blnValidate As Boolean = gf_ValidateExcelEntitySelectionColumnName(dsEntitySelection)
                If blnValidate = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                    Return False
                End If
            Else
                Return False
            End If

            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strEntityAccWsName & "$", dsEntityAcc, intEntityAccLastRow, "C") = True Then
                Dim blnValidate As Boolean = gf_ValidateExcelEntityAccColumnName(dsEntityAcc)
                If blnValidate = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                    Return False
                End If
            Else
                Return False
            End If

            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strControlLedgerAccWsName & "$", dsControlLedgerAcc, intControlLedgerAccLastRow, "B") = True Then
                Dim blnValidate As Boolean = gf_ValidateExcelControlLedgerAccColumnName(dsControlLedgerAcc)
                If blnValidate = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                    Return False
                End If
            Else
                Return False
            End If

            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strEntityAccExclusionWsName & "$", dsEntityAccExclusion, intEntityAccExclusionLastRow, "E") = True Then
                Dim blnValidate As Boolean = gf_ValidateExcelEntityAccExclusionColumnName(dsEntityAccExclusion)
                If blnValidate = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                    Return False
                End If
            Else
                Return False
            End If

            If pclsAutomationCOA.gf_ExcelConnection(strLocation, strAdjVarAccWsName & "$", dsAdjVarAcc, intAdjVarAccLastRow, "D") = True Then
                Dim blnValidate As Boolean = gf_ValidateExcelAdjVarAccColumnName(dsAdjVarAcc)
                If blnValidate = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                    Return False
                End If
            Else
                Return False
            End If

            Dim intCFLastRow, intEntitySelection, _
            intEntityAcc, intControlLedgerAcc, intEntityAccExclusion, intAdjVarAcc As Integer
            intCFLastRow = 0
            intEntitySelection = 0
            intEntityAcc = 0
            intControlLedgerAcc = 0
            intEntityAccExclusion = 0
            intAdjVarAcc = 0

            ' Each row count comes from the first table in its DataSet. A DataSet with no tables
            ' counts as 0 rows.
            With dsIntercoElimination
                If .Tables.Count > 0 Then
                    Dim dtblTemp As DataTable = .Tables(0)
                    intCFLastRow = dtblTemp.Rows.Count
                    dtblTemp = Nothing
                End If
            End With

            With dsEntitySelection
                If .Tables.Count > 0 Then
                    Dim dtblTemp As DataTable = .Tables(0)
                    intEntitySelection = dtblTemp.Rows.Count
                    dtblTemp = Nothing
                End If
            End With

            With dsEntityAcc
                If .Tables.Count > 0 Then
                    Dim dtblTemp As DataTable = .Tables(0)
                    intEntityAcc = dtblTemp.Rows.Count
                    dtblTemp = Nothing
                End If
            End With

            With dsControlLedgerAcc
                If .Tables.Count > 0 Then
                    Dim dtblTemp As DataTable = .Tables(0)
                    intControlLedgerAcc = dtblTemp.Rows.Count
                    dtblTemp = Nothing
                End If
            End With

            With dsEntityAccExclusion
                If .Tables.Count > 0 Then
                    Dim dtblTemp As DataTable = .Tables(0)
                    intEntityAccExclusion = dtblTemp.Rows.Count
                    dtblTemp = Nothing
                End If
            End With

            With dsAdjVarAcc
                If .Tables.Count > 0 Then
                    Dim dtblTemp As DataTable = .Tables(0)
                    intAdjVarAcc = dtblTemp.Rows.Count
                    dtblTemp = Nothing
                End If
            End With

            ' The interco sheet must hold exactly one data row. Zero rows gives "NoData", and two
            ' or more rows give the one-row message.
            If intCFLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

                Return False
            ElseIf intCFLastRow <> 1 Then
                Dim strErr As String = "You are just allowed to define one row of record on """ & _
                strIntercoWsName & """ worksheet"
                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)

                Return False
            End If

            ' At least two entity rows are required. A sheet with a single entity fails here
            ' before any cell is validated.
            If intEntitySelection < 2 Then
                Dim strErr As String = "Please define at least two entity on """ & _
                strEntitySelectionWsName & """ worksheet"
                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)

                Return False
            End If

            ' The account rules work like this. EntityAcc 0 with ControlLedgerAcc 0 fails.
            ' EntityAcc 1 with ControlLedgerAcc 0 fails the two-account rule. EntityAcc 1 with
            ' ControlLedgerAcc 3 passes, and so does EntityAcc 0 with ControlLedgerAcc 3.
            If intEntityAcc = 0 And intControlLedgerAcc = 0 Then
                Dim strErr As String = "No default Chart of Account is defined at """ & _
                strEntityAccWsName & """ or """ & strControlLedgerAccWsName & """ worksheet"
                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)

                Return False
            ElseIf intEntityAcc <> 0 Then
                If intControlLedgerAcc = 0 Then
                    If intEntityAcc < 2 Then
                        Dim strErr As String = "You must at least define 2 Chart of Account in """ & _
                        strEntityAccWsName & """ Worksheet"
                        gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)

                        Return False
                    End If
                End If
            End If

            blnIntercoEliminationOK = True
            blnEntitySelectionOK = True
            blnEntityAccOK = True
            blnControlLedgerAccOK = True
            blnEntityAccExclusionOK = True
            blnAdjVarAccOK = True

            ' In the first pass all six validations run whatever the earlier results, so dtblErr
            ' gathers every sheet's errors in one go. Only the interco validation is given a row
            ' count.
            blnIntercoEliminationOK = pf_ImportIntercoEliminationExcelValidation(dsIntercoElimination, dtblErr, strIntercoWsName, intCFLastRow)
            blnEntitySelectionOK = pf_ImportEntitySelectionExcelValidation(dsEntitySelection, dtblErr, strEntitySelectionWsName)
            blnEntityAccOK = pf_ImportEntityAccExcelValidation(dsEntityAcc, dtblErr, strEntityAccWsName)
            blnControlLedgerAccOK = pf_ImportControlLedgerAccExcelValidation(dsControlLedgerAcc, dtblErr, strControlLedgerAccWsName)
            blnEntityAccExclusionOK = pf_ImportEntityAccExclusionExcelValidation(dsEntityAccExclusion, dtblErr, strEntityAccExclusionWsName)
            blnAdjVarAccOK = pf_ImportAdjVarAccExcelValidation(dsAdjVarAcc, dtblErr, strAdjVarAccWsName)

            ' If any sheet failed, dtblErr is exported into the workbook at strLocation and the
            ' method stops before the second pass, which is the pass given the output tables.
            If blnIntercoEliminationOK = False Or blnEntitySelectionOK = False Or blnEntityAccOK = False Or _
            blnControlLedgerAccOK = False Or blnEntityAccExclusionOK = False Or blnAdjVarAccOK = False Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strLocation, dtblErr, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", _
                MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)

                Return False
            End If

            ' This starts the second pass with an empty error table, so the error sheet written
            ' below lists only errors from this pass.
            dtblErr.Rows.Clear()

            ' The flags are reset because later stages may be skipped. A skipped stage keeps True,
            ' so the combined test below turns on the stage that actually failed.
            blnIntercoEliminationOK = True
            blnEntitySelectionOK = True
            blnEntityAccOK = True
            blnControlLedgerAccOK = True
            blnEntityAccExclusionOK = True
            blnAdjVarAccOK = True

            ' The second pass is a fixed chain in which each stage runs only if every earlier
            ' stage succeeded. Later stages read tables filled by earlier ones: EntityAcc gets
            ' dtblEntitySelection, ControlLedgerAcc gets dtblEntityAcc, and EntityAccExclusion
            ' gets all three. Reordering the stages would hand one of them an unfilled table.
            blnIntercoEliminationOK = gf_ValidatedImportIntercoEliminationExcel(dsIntercoElimination, dtblErr, strIntercoWsName, dtblIntercoElimination)
            If blnIntercoEliminationOK = True Then
                blnEntitySelectionOK = gf_ValidatedImportEntitySelectionExcel(dsEntitySelection, dtblErr, strEntitySelectionWsName, dtblEntitySelection)
            End If

            If blnIntercoEliminationOK = True And blnEntitySelectionOK = True Then
                blnEntityAccOK = gf_ValidatedImportEntityAccExcel(dsEntityAcc, dtblErr, strEntityAccWsName, dtblEntityAcc, dtblEntitySelection)
            End If

            If blnIntercoEliminationOK = True And blnEntitySelectionOK = True And blnEntityAccOK = True Then
                blnControlLedgerAccOK = gf_ValidatedImportControlLedgerAccExcel(dsControlLedgerAcc, dtblErr, strControlLedgerAccWsName, dtblControlLedgerAcc, dtblEntityAcc)
            End If

            If blnIntercoEliminationOK = True And blnEntitySelectionOK = True And blnEntityAccOK = True And _
            blnControlLedgerAccOK = True Then
                blnEntityAccExclusionOK = gf_ValidatedImportEntityAccExclusionExcel(dsEntityAccExclusion, dtblErr, strEntityAccExclusionWsName, dtblEntityAccExclusion, dtblEntitySelection, dtblEntityAcc, dtblControlLedgerAcc)
            End If

            If blnIntercoEliminationOK = True And blnEntitySelectionOK = True And blnEntityAccOK = True And _
            blnControlLedgerAccOK = True And blnEntityAccExclusionOK = True Then
                ' The last stage receives only its own output table and no earlier ones.
                blnAdjVarAccOK = gf_ValidatedImportAdjVarAccExcel(dsAdjVarAcc, dtblErr, strAdjVarAccWsName, dtblAdjVarAcc)
            End If

            ' A failure is reported the same way as in the first pass: the error sheet is written
            ' into the file and the method returns False.
            If blnIntercoEliminationOK = False Or blnEntitySelectionOK = False Or blnEntityAccOK = False Or _
            blnControlLedgerAccOK = False Or blnEntityAccExclusionOK = False Or blnAdjVarAccOK = False Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strLocation, dtblErr, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", _
                MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)

                Return False
            End If

        Catch ex As Exception
            ' Excel is ended here only if the exception came before the reference was cleared.
            ' After that point lclsApplication is Nothing and nothing is left to end.
            If lclsApplication IsNot Nothing Then Call gf_KillExcelProcess(lclsApplication, lclsBookWorkBook)
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Adds the expected columns, all typed String, to the six tables the caller passes. The tables
    ''' are changed in place and never reassigned. Calling this twice on the same tables throws,
    ''' because column names within a table must be unique.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblIntercoElimination As DataTable, ByRef dtblEntitySelection As DataTable, _
                                             ByRef dtblEntityAcc As DataTable, ByRef dtblControlLedgerAcc As DataTable, _
                                             ByRef dtblEntityAccExclusion As DataTable, ByRef dtblAdjVarAcc As DataTable)

        With dtblIntercoElimination
            .Columns.Add("Description", Type.GetType("System.String"))
            .Columns.Add("SubGroupCode", Type.GetType("System.String"))
            .Columns.Add("EntityCode", Type.GetType("System.String"))
            .Columns.Add("AggregateSubGroupCode", Type.GetType("System.String"))
            .Columns.Add("AggregateEntityCode", Type.GetType("System.String"))
            .Columns.Add("PercentageofElimination", Type.GetType("System.String"))
            .Columns.Add("SegmentAllocation", Type.GetType("System.String"))
            .Columns.Add("RevenueEntitySegment", Type.GetType("System.String"))
            .Columns.Add("AggregateCode2", Type.GetType("System.String"))
            .Columns.Add("Threshold", Type.GetType("System.String"))
            .Columns.Add("InterIntraSegment", Type.GetType("System.String"))
            .Columns.Add("ReversalReminder", Type.GetType("System.String"))
            .Columns.Add("AutoReversal1", Type.GetType("System.String"))
            .Columns.Add("AutoReversal2", Type.GetType("System.String"))
            .Columns.Add("SegmentAllocationAdjVarCode", Type.GetType("System.String"))
            .Columns.Add("Remarks", Type.GetType("System.String"))
        End With

        With dtblEntitySelection
            .Columns.Add("EntityCode", Type.GetType("System.String"))
            .Columns.Add("Entity", Type.GetType("System.String"))
            .Columns.Add("ReferenceEntity", Type.GetType("System.String"))
        End With

        With dtblEntityAcc
            .Columns.Add("EntityCode", Type.GetType("System.String"))
            .Columns.Add("Entity", Type.GetType("System.String"))
            .Columns.Add("ReferenceEntity", Type.GetType("System.String"))
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COA_Code", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
        End With

        With dtblControlLedgerAcc
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COA_Code", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
        End With

        With dtblEntityAccExclusion
            .Columns.Add("EntityICode", Type.GetType("System.String"))
            .Columns.Add("EntityI", Type.GetType("System.String"))
            .Columns.Add("EntityIReference", Type.GetType("System.String"))
            .Columns.Add("EntityIICode", Type.GetType("System.String"))
            .Columns.Add("EntityII", Type.GetType("System.String"))
            .Columns.Add("EntityIIReference", Type.GetType("System.String"))
            .Columns.Add("ExcludeAll", Type.GetType("System.String"))
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COA_Code", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
        End With

        With dtblAdjVarAcc
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COA_Code", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
            .Columns.Add("Debit", Type.GetType("System.String"))
            .Columns.Add("Credit", Type.GetType("System.String"))
        End With

    End Sub

#End Region

End Class
