' Imports DCF categories from a three-sheet Excel workbook into the database, and exports a
' prefilled template of the same shape. gf_ImportDCFCat reads each sheet into a DataSet, checks
' headers and cell formats, and resolves codes against the database. If any error is logged, it
' writes an ErrorList sheet back into the workbook and stops. Accepted rows gather in five holding
' DataTables. Transactions are saved first so their new keys reach category and group/entity rows,
' then gf_SaveDCFCatMain saves categories and their links between gf_BeginTrans and
' gf_CommitTrans. gf_ExportTemplate fills lDSExport from the database, renders it to .xls and
' renames the sheets to the names the import expects.
#Region "Import namespace"

Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports System.Resources

#End Region

#Region "Class - clsAutomationDCFCat"

''' <summary>
''' Class accountability for all function related to automation DCF Category
''' </summary>
Public Class clsAutomationDCFCat
    Inherits clsData

#Region "Private Objects/ Variables definition"

    ''' <summary>
    ''' Used only to read back the stored code of an existing DCF transaction in
    ''' gf_SaveDCFTranxDescRecord. A changed code can then be noted in the audit trail message.
    ''' </summary>
    Private pclsMDCFTranxDesc As New clsMDCFTranxDesc
    ''' <summary>
    ''' Supplies gf_ExecuteExcel. The export hands it lDSExport, the report names and the target
    ''' file name.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Provides the Excel helpers the import relies on. gf_FindLastRow's per-sheet results are
    ''' later passed to gf_ExcelConnection, which reads each sheet into a DataSet. gf_DeleteErrorWs
    ''' is given the error sheet name before any data is read.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Owns the error-log helpers. ps_ImportRefEntityExcelValidation receives the error table,
    ''' column letter, 1-based row number, sheet name, a number and a message for each problem.
    ''' gf_ExportErrorWorkSheet receives the whole table when the import stops on errors.
    ''' </summary>
    Private pclsAutomationEntReference As New clsAutomationEntReference

    'Constants
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the error sheet. It is passed to gf_DeleteErrorWs before data is read and to
    ''' gf_ExportErrorWorkSheet whenever the error table has rows.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The next three names are required on import, and a workbook missing any of them is rejected.
    ''' gf_ChangeWorksheetName gives the first three sheets of an exported template exactly these
    ''' names, so an exported file can be edited and imported back.
    ''' </summary>
    Private strDCFCatWSName As String = "DCFCat_Main"
    Private strDCFCFSubCatWSName As String = "DCFCat_CFSubCat"
    Private strDCFCatEntityWSName As String = "DCFCat_GrpEntity"
    ''' <summary>
    ''' The last three names label reference listings added to exported templates. The import never
    ''' looks for sheets by these names.
    ''' </summary>
    Private strDCFTranxDescWSName As String = "DCF_TranxDesc_List"
    Private strCFSubCatWSName As String = "CF_SubCat_List"
    Private strGrpEntityWSName As String = "GrpEntity_List"

    'Export dataset
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Each export fills these six tables of one dataset, in this order, and hands the whole
    ''' dataset to the report. Because the dataset is a field, its rows and columns persist between
    ''' exports on the same instance. gf_ClearDatatable resets them at the start of every export.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportDCFSubCat As DataTable = lDSExport.Tables.Add("dtExportDCFSubCat")
    Private dtExportDCFEntity As DataTable = lDSExport.Tables.Add("dtExportDCFEntity")
    Private dtExportDCFTranxDesc As DataTable = lDSExport.Tables.Add("dtExportDCFTranxDesc")
    Private dtExportCFSubCat As DataTable = lDSExport.Tables.Add("dtExportCFSubCat")
    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")
#End Region

#Region "Override functions"

    ''' <summary>
    '''   Delete data from all table used by this class
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    '''   Show data from this tables
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    '''   Retrieve data based on criteria
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        ' Neither import nor export calls this override. The private overload that takes a key,
        ' further down, is the one gf_SaveDCFCatMain uses to read a stored category code.
        Return Nothing
    End Function

    ''' <summary>
    '''   Save records
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    '''   Validate data before update or insert command. Return true if data is good to execute
    '''   otherwise return false 
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Form function"

    ''' <summary>
    ''' Validate form
    ''' </summary>
    ''' <param name="ErrorProvider">Error provider of the form</param>
    ''' <param name="txtDefaultLoc">Location of the files</param>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        ' Checks the form fields in order and stops at the first failure, marking the offending
        ' control through ErrorProvider. The location is required in every case. The file name is
        ' required only on export, and only when the default-name box is unticked.
        Try
            gf_Validate = True
            ' Clears marks from a previous validation so only the current problem is shown.
            ErrorProvider.Clear()
            If (txtDefaultLoc.Text.Trim() = "") Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If
            ' On export, a blank name is rejected when the default-name box is unticked. With the
            ' box ticked, gf_ExportTemplate ignores the typed name, so the field need not be
            ' filled.
            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim() = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Any exception fails validation after being reported, so the caller does not proceed
            ' with half-checked input.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#End Region

#Region "Public Function"

    ''' <summary>
    '''   The subroutine used to import DCF Category file
    ''' </summary>
    ''' <param name="txtDefaultLoc">Location of the files</param>
    Public Function gf_ImportDCFCat(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                        ByRef ErrorProvider As ErrorProvider, _
                                        ByRef ProgressBar As ProgressBar, _
                                        ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        ' The Excel application is created outside the Try so the Catch can still hand it to
        ' gf_KillExcelProcess. The workbook variable stays Nothing until the file is opened.
        Dim xlsApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlsWB As Microsoft.Office.Interop.Excel.Workbook
        Dim xlsWS As Microsoft.Office.Interop.Excel.Worksheet
        Try

            ' Starts as success. Every failing step below shows or logs its problem, resets the
            ' progress bar to 0, sets the result to False and exits at once.
            gf_ImportDCFCat = True

            'initiate used variable
            Dim sDataPath As String
            Dim dsDCFCat As New DataSet
            Dim dsDCFCatCFSubCat As New DataSet
            Dim dsEntity As New DataSet

            'Declare DataTable
            Dim dtblValDataError As DataTable
            Dim dtblDCFCategory As DataTable
            Dim dtblDCFCFSubCategory As DataTable
            Dim dtblGrpEntity As DataTable
            Dim dtblDCFGrpEntity As DataTable
            Dim dtblDCFTranxDesc As DataTable

            'Worksheet flags and row counters
            Dim bln_HasSheet As Boolean
            Dim bln_HasSheetSubCat As Boolean
            Dim bln_HasSheetEntity As Boolean
            Dim iRowCtr As Integer
            Dim iRowCtrSubCat As Integer
            Dim iRowCtrEntity As Integer

            Dim sMessage As String

            ' Along the successful path the increments add up to 94
            ' (7+5+3+3+2+1+10+5+5+5+20+10+10+3+3+2). The bar is set to 100 explicitly only after
            ' the commit.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            'Retrieve all properties from windows form 
            sDataPath = txtDefaultLoc.Text.Trim()

            'Get File path and file name in order to do validation to see if file exists and open
            dtblValDataError = New DataTable
            dtblDCFCategory = New DataTable
            dtblDCFCFSubCategory = New DataTable
            dtblGrpEntity = New DataTable
            dtblDCFGrpEntity = New DataTable
            dtblDCFTranxDesc = New DataTable

            ' Shared error log for every validation pass below. Its row count, not the passes'
            ' return values, decides whether the import stops. The same table is what gets
            ' exported as the error sheet.
            With dtblValDataError
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            'Build DataTable 
            gf_BuildImportDataTable(dtblDCFCategory, dtblDCFCFSubCategory, dtblGrpEntity, dtblDCFGrpEntity, dtblDCFTranxDesc)

            'Validation to check if the data file exist
            bln_HasSheet = False
            ' All three sheet flags start False and are set only by an exact, case-insensitive
            ' name match in the loop below.
            bln_HasSheetSubCat = False
            bln_HasSheetEntity = False
            sMessage = ""

            ' IndexOf returns -1 only when ".xls" occurs nowhere in the path, ignoring case. So
            ' "DCFCat" becomes "DCFCat.xls", while "DCFCat.XLS" and "DCFCat.xlsx" are left as
            ' typed because both already contain that text.
            Dim FileType As Integer = 0
            'Get the excel file type
            FileType = sDataPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            'If the path does not contains .xls then add it to the end of path
            If FileType <> -1 Then
            Else
                sDataPath = sDataPath & ".xls"
            End If

            ' This check runs before Excel opens the file. On failure the message is shown
            ' and the Excel instance is released; the workbook has not been opened yet.
            If gf_ValidateExcelFileIsOpen(sDataPath, sMessage) = False Then
                gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(xlsApp, xlsWB)
                gf_ImportDCFCat = False
                Exit Function
            End If

            ' IgnoreRemoteRequests makes this Excel instance ignore DDE requests from other
            ' programs while it holds the workbook. The instance stays dedicated to the automation
            ' until it is released.
            xlsApp.IgnoreRemoteRequests = True
            xlsWB = xlsApp.Workbooks.Open(sDataPath)

            'Validate to check if the file exists the correct worksheet name

            For Each xlsWS In xlsWB.Worksheets
                If xlsWS.Name.ToLower = strDCFCatWSName.ToLower Then
                    bln_HasSheet = True
                End If
                If xlsWS.Name.ToLower = strDCFCFSubCatWSName.ToLower Then
                    bln_HasSheetSubCat = True
                End If
                If xlsWS.Name.ToLower = strDCFCatEntityWSName.ToLower Then
                    bln_HasSheetEntity = True
                End If
            Next

            ' Each of the three required sheets is checked separately. Every one of these failures
            ' shows the same message and releases Excel before returning False.
            If bln_HasSheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(xlsApp, xlsWB)
                gf_ImportDCFCat = False
                Exit Function
            End If

            If bln_HasSheetSubCat = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(xlsApp, xlsWB)
                gf_ImportDCFCat = False
                Exit Function
            End If

            If bln_HasSheetEntity = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(xlsApp, xlsWB)
                gf_ImportDCFCat = False
                Exit Function
            End If

            ProgressBar.Increment(7)
            ' DoEvents lets the form repaint the progress bar between long steps. The same pattern
            ' follows every increment below.
            System.Windows.Forms.Application.DoEvents()

            'Read the Excel data and save into smaller dataset is dtblDCFCategory

            iRowCtr = pclsAutomationCOA.gf_FindLastRow(xlsApp, xlsWB, xlsWS, strDCFCatWSName)
            iRowCtrSubCat = pclsAutomationCOA.gf_FindLastRow(xlsApp, xlsWB, xlsWS, strDCFCFSubCatWSName)
            iRowCtrEntity = pclsAutomationCOA.gf_FindLastRow(xlsApp, xlsWB, xlsWS, strDCFCatEntityWSName)

            ' The error sheet name goes to gf_DeleteErrorWs before Excel is released. From here
            ' on, the sheets are read through gf_ExcelConnection rather than through this interop
            ' instance.
            pclsAutomationCOA.gf_DeleteErrorWs(xlsApp, xlsWB, xlsWS, sDataPath, strErrorWsNme)
            gf_KillExcelProcess(xlsApp, xlsWB)

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' A worksheet is addressed as a table by its name plus "$". The letter argument
            ' matches the last column each sheet's header check requires: D for the four-column
            ' main and sub-category sheets, E for the five-column group/entity sheet.
            If pclsAutomationCOA.gf_ExcelConnection(sDataPath, strDCFCatWSName & "$", dsDCFCat, iRowCtr, "D") = True Then
                'Validate the excel headers. If it is changed then exit function
                If gf_ValidateExcelDCFCatColumnName(dsDCFCat) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportDCFCat = False
                    Exit Function
                End If
            Else
                ' A read failure ends the import here without a message from this method.
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            ProgressBar.Increment(3)
            System.Windows.Forms.Application.DoEvents()

            ' Same read and header check for the sub-category sheet, whose last two columns become
            ' SubCategoryCode and SubCategory.
            If pclsAutomationCOA.gf_ExcelConnection(sDataPath, strDCFCFSubCatWSName & "$", dsDCFCatCFSubCat, iRowCtrSubCat, "D") = True Then
                'Validate the excel headers. If it is changed then exit function
                If gf_ValidateExcelDCFCatCFSubCatColumnName(dsDCFCatCFSubCat) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportDCFCat = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            ProgressBar.Increment(3)
            System.Windows.Forms.Application.DoEvents()

            ' The group/entity sheet is read up to column E. Its header check names the third
            ' column GroupEntity, which moves the transaction columns to D and E.
            If pclsAutomationCOA.gf_ExcelConnection(sDataPath, strDCFCatEntityWSName & "$", dsEntity, iRowCtrEntity, "E") = True Then
                'Validate the excel headers. If it is changed then exit function
                If gf_ValidateExcelDCFCatGrpEntityColumnName(dsEntity) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportDCFCat = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            'check to see if there's any record. If yes, then begin import. If no, then exit function

            Dim iRowCtrDCFCat As Integer
            Dim iRowCtrCFSubCat As Integer
            Dim iRowCtrGrpEntity As Integer
            iRowCtrDCFCat = 0
            iRowCtrCFSubCat = 0
            iRowCtrGrpEntity = 0
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRowCtrDCFCat = .Rows.Count
                    End With
                End If
            End With

            With dsDCFCatCFSubCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRowCtrCFSubCat = .Rows.Count
                    End With
                End If
            End With

            With dsEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRowCtrGrpEntity = .Rows.Count
                    End With
                End If
            End With

            ' The main and sub-category sheets must contain data. An empty group/entity sheet is
            ' accepted and simply adds nothing to dtblDCFGrpEntity.
            If iRowCtrDCFCat = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strDCFCatWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            If iRowCtrCFSubCat = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strDCFCFSubCatWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            'Begin validation the excel file
            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'Validate DCF Category data

            pf_ImportDCFCatExcelValidation(dsDCFCat, dtblValDataError, strDCFCatWSName)
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            'Validate DCF Category -- Cash Flow Sub Category data

            pf_ImportDCFCatCFSubCatExcelValidation(dsDCFCatCFSubCat, dtblValDataError, strDCFCFSubCatWSName)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Validate DCF Category - Grp Entity data

            pf_ImportDCFCatGrpEntityExcelValidation(dsEntity, dtblValDataError, strDCFCatEntityWSName)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' Format errors stop the import before any database lookup. The error table is written
            ' into the source workbook and the user is pointed to the error sheet by name.
            If dtblValDataError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(sDataPath, dtblValDataError, strErrorWsNme, strDCFCatWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Clear error dataset
            dtblValDataError.Rows.Clear()

            'Map the valid data into the holding datatables
            gf_ValidatedImportDCFCatExcel(dsDCFCat, dtblValDataError, strDCFCatWSName, dtblDCFCategory, dtblDCFTranxDesc)
            ProgressBar.Increment(20)
            System.Windows.Forms.Application.DoEvents()
            gf_ValidatedImportDCFCatCFSubCatExcel(dsDCFCatCFSubCat, dtblValDataError, strDCFCFSubCatWSName, strDCFCatWSName, dtblDCFCategory, dtblDCFCFSubCategory)
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()
            gf_ValidatedImportDCFCatGrpEntityExcel(dsEntity, dtblValDataError, strDCFCatEntityWSName, strDCFCatWSName, dtblDCFCategory, dtblGrpEntity, dtblDCFGrpEntity, dtblDCFTranxDesc)
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            ' A second error check covers conflicts found against the database and across sheets
            ' during mapping. It writes the error sheet the same way as the format check.
            If dtblValDataError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(sDataPath, dtblValDataError, strErrorWsNme, strDCFCatWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportDCFCat = False
                Exit Function
            End If

            ProgressBar.Increment(3)
            System.Windows.Forms.Application.DoEvents()

            'validate if the record is already existing then exit function. Unless, the user ticks the 
            'Allow Replacement checkbox then update the existing records

            If chkAllowReimport.Checked = False Then
                Dim iTotalCount As Integer
                Dim aryDCFCat() As DataRow
                Dim aryTranxDesc() As DataRow
                iTotalCount = 0
                aryDCFCat = dtblDCFCategory.Select("Fin_DCF_Category_Code <> ''")
                iTotalCount = iTotalCount + (aryDCFCat.Length)

                aryTranxDesc = dtblDCFTranxDesc.Select("Fin_DCF_TranxDesc_Code <> ''")
                iTotalCount = iTotalCount + (aryTranxDesc.Length)

                If iTotalCount > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf _
                    & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportDCFCat = False
                    Exit Function
                End If
            End If

            'Begin import process

            'Start Transaction
            gf_BeginTrans()

            'Record audit trial 
            If gf_AuditTrialInsert(sFormName, sDataPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                ' The audit entry for the import itself is the first write inside the transaction,
                ' so a failure here rolls back before any data is saved.
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_RollbackTrans()
                gf_ImportDCFCat = False
                Exit Function
            End If

            ' Transactions are saved before categories because each insert returns a new key.
            ' gf_SaveDCFTranxDescRecord writes that key into matching dtblDCFCategory and
            ' dtblDCFGrpEntity rows, and gf_SaveDCFCatMain and pf_SaveEntityDetail then send those
            ' keys. Reversing the order would send empty transaction keys for new transactions.
            ProgressBar.Increment(3)
            System.Windows.Forms.Application.DoEvents()

            'Save DCF Tranx Desc record            
            If gf_SaveDCFTranxDescRecord(dtblDCFTranxDesc, dtblDCFCategory, dtblDCFGrpEntity) = False Then
                ProgressBar.Value = 0
                gf_RollbackTrans()
                gf_ImportDCFCat = False
                Exit Function
            End If

            ' gf_SaveDCFCatMain saves each category together with its sub-category links and
            ' entity links. A False from it rolls back everything, including the transactions
            ' saved just before.
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            'Save DCF Category record
            If gf_SaveDCFCatMain(dtblDCFCategory, dtblDCFCFSubCategory, dtblGrpEntity, dtblDCFGrpEntity) = False Then
                ProgressBar.Value = 0
                gf_RollbackTrans()
                gf_ImportDCFCat = False
                Exit Function
            End If

            'Commit transaction

            gf_CommitTrans()

            ' Reached only after the commit. Every early exit above leaves the bar at 0 instead.
            ProgressBar.Value = 100
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' Unexpected errors are shown by their message text, Excel is released, and the import
            ' reports failure.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(xlsApp, xlsWB)
            gf_ImportDCFCat = False
        End Try
    End Function

    ''' <summary>
    '''    Build the hardcoded datatable to be used to filter out unwanted/ wrong data from being processed
    '''    for the datatype information as default underlying datatype returned from the data utility
    ''' </summary>
    ''' <param name="dtblDCFCategory">Holding dataset to determine if existing data needs to be update for DCF Category Main</param>
    ''' <param name="dtblDCFCFSubCategory">Holding dataset to determine if existing data needs to be update for DCF Category CF SubCategory</param>
    ''' <param name="dtblGrpEntity">Holding dataset to determine if existing data needs to be update for Group/Entity</param>
    ''' <param name="dtblDCFGrpEntity">Holding dataset to determine if existing data needs to be update for DCF Category Grp/Entity</param>
    ''' <param name="dtblDCFTranxDesc">Holding dataset to determine if existing data needs to be update for DCF Tranx Desc</param>
    Private Sub gf_BuildImportDataTable(ByRef dtblDCFCategory As DataTable, ByRef dtblDCFCFSubCategory As DataTable, ByRef dtblGrpEntity As DataTable, _
                                        ByRef dtblDCFGrpEntity As DataTable, ByRef dtblDCFTranxDesc As DataTable)
        'Build the DCF Category  datatable to be used to filter out unwanted/ wrong data from being processed
        'for the datatype information as default underlying datatype returned from the data utility
        'initiate used variable
        Dim dsDCFGrpEntity As New DataSet
        ' Adds columns to the caller's five new tables by reference. Calling it twice on the same
        ' tables would raise a duplicate column name error, so gf_ImportDCFCat creates fresh
        ' tables before each call.
        Dim sSql As String
        Dim iCtr As Integer
        Dim drRowIns As DataRow

        'DCF Category Main
        With dtblDCFCategory
            ' Every holding column is a string. Fin_ columns carry database keys and stay empty
            ' for records not yet stored; the save routines fill them with keys returned by insert
            ' procedures.
            .Columns.Add("Fin_DCF_Category_Code", GetType(System.String))
            .Columns.Add("CategoryCode", GetType(System.String))
            .Columns.Add("CategoryDesc", GetType(System.String))
            .Columns.Add("Fin_DCF_TranxDesc_Code", GetType(System.String))
            .Columns.Add("TranxDescCode", GetType(System.String))
            .Columns.Add("TranxDesc", GetType(System.String))
        End With

        'DCF Category CFSubCategory
        With dtblDCFCFSubCategory
            ' One row per accepted sub-category link. Fin_SubCategoryCode is always resolved
            ' during mapping. Fin_DCF_Category_Code may still be empty for a new category until
            ' gf_SaveDCFCatMain fills it.
            .Columns.Add("Fin_DCF_Category_Code", GetType(System.String))
            .Columns.Add("CategoryCode", GetType(System.String))
            .Columns.Add("CategoryDesc", GetType(System.String))
            .Columns.Add("Fin_SubCategoryCode", GetType(System.String))
        End With

        'Group/Entity
        With dtblGrpEntity
            ' Filled from the database below, not from the workbook. IsGroup holds the text "Yes"
            ' or "No", and Etype holds 1 or 2, exactly as the query produces them.
            .Columns.Add("Fin_Entity_Main_Code", GetType(System.String))
            .Columns.Add("IsGroup", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Etype", GetType(System.String))
        End With

        'DCF Category GrpEntity
        'build empty datatable
        With dtblDCFGrpEntity
            ' One row per accepted group/entity sheet row, carrying both category and transaction
            ' keys. EntityCode and IsGroup come from the matched dtblGrpEntity row, and
            ' pf_SaveEntity and pf_SaveEntityDetail filter on both together.
            .Columns.Add("Fin_DCF_Category_Code", GetType(System.String))
            .Columns.Add("CategoryCode", GetType(System.String))
            .Columns.Add("CategoryDesc", GetType(System.String))
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("GroupEntity", GetType(System.String))
            .Columns.Add("IsGroup", GetType(System.String))
            .Columns.Add("Fin_DCF_TranxDesc_Code", GetType(System.String))
            .Columns.Add("TranxDescCode", GetType(System.String))
            .Columns.Add("TranxDesc", GetType(System.String))
        End With

        'DCF Tranx Desc
        'build empty datatable
        With dtblDCFTranxDesc
            ' One row per distinct transaction code and description pair across the main and
            ' group/entity sheets.
            .Columns.Add("Fin_DCF_TranxDesc_Code", GetType(System.String))
            .Columns.Add("TranxDescCode", GetType(System.String))
            .Columns.Add("TranxDesc", GetType(System.String))
        End With

        'Get GrpEntity data 
        sSql = ";WITH tblTemp(Fin_Entity_Main_Code, IsGroup, Description, Etype) AS " _
                & "    ( " _
                & "        SELECT A.Fin_Entity_Main_Code, 'Yes', B.Description, 1 " _
                & "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON  " _
                & "            A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " _
                & "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " _
                & "        UNION ALL " _
                & "        SELECT Fin_Entity_Main_Code, 'No', Description, 2 FROM M_Entity_Main WITH (NOLOCK) " _
                & "        WHERE Group_Code = '" & GroupId & "' " _
                & "    ) SELECT * FROM tblTemp ORDER BY Etype, Description"

        'This section was used to get Group/Entity
        dsDCFGrpEntity = gf_NewExecuteDataset(sSql)

        ' The query first lists groups: M_Entity_Main rows with IsGroup = 1, described from
        ' M_Entity_Details, tagged "Yes" with Etype 1. It then lists every entity of the group
        ' from M_Entity_Main, tagged "No" with Etype 2. A record flagged as a group therefore
        ' appears twice, once per tag. With no rows the table stays empty, and every group/entity
        ' sheet row fails its lookup.
        With dsDCFGrpEntity
            If .Tables.Count > 0 Then
                With .Tables(0)
                    'If there's any existing group/entity then fill it to the Group Entity table in order to validate it against excel file
                    If .Rows.Count > 0 Then
                        ' Rows are copied one by one, in the query's Etype then description order,
                        ' into the string columns defined above.
                        For iCtr = 0 To .Rows.Count - 1
                            drRowIns = dtblGrpEntity.NewRow
                            drRowIns.Item("Fin_Entity_Main_Code") = .Rows(iCtr).Item("Fin_Entity_Main_Code")
                            drRowIns.Item("IsGroup") = .Rows(iCtr).Item("IsGroup")
                            drRowIns.Item("Description") = .Rows(iCtr).Item("Description")
                            drRowIns.Item("Etype") = .Rows(iCtr).Item("Etype")
                            dtblGrpEntity.Rows.Add(drRowIns)
                        Next
                    End If
                End With
            End If
        End With
    End Sub

#End Region

#Region "Automation Import DCF Category Validation function"

    ''' <summary>
    '''   Validate if the column name of the template being returned is valid
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category data returned from excel file</param>
    Private Function gf_ValidateExcelDCFCatColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' Each of the four captions is compared in lower case against the template text, and every
        ' match is renamed to its internal name. A mismatch sets False, but the remaining columns
        ' are still checked. A sheet with fewer than four columns throws on a missing column and
        ' returns False through the Catch. With no table the result stays True, and the empty-data
        ' check in gf_ImportDCFCat rejects the sheet instead.
        Try

            'Check column header for worksheet DCF Category Main

            gf_ValidateExcelDCFCatColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "dcf category code" Then
                            gf_ValidateExcelDCFCatColumnName = False
                        Else
                            ' Example: the header "DCF Category Code" lowers to "dcf category
                            ' code", matches, and the column becomes CategoryCode.
                            .Columns(0).ColumnName = "CategoryCode"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "dcf category description" Then
                            gf_ValidateExcelDCFCatColumnName = False
                        Else
                            .Columns(1).ColumnName = "CategoryDesc"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "dcf transaction code" Then
                            gf_ValidateExcelDCFCatColumnName = False
                        Else
                            .Columns(2).ColumnName = "TranxDescCode"
                        End If
                        If .Columns(3).Caption.ToString.ToLower <> "dcf transaction description" Then
                            gf_ValidateExcelDCFCatColumnName = False
                        Else
                            .Columns(3).ColumnName = "TranxDesc"
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelDCFCatColumnName = False
        End Try
    End Function

    ''' <summary>
    '''   Validate if the column name of the template being returned is valid
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Cash Flow Sub Category data returned from excel file</param>
    Private Function gf_ValidateExcelDCFCatCFSubCatColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' Same pattern as the main-sheet check, with the sub-category captions in the third and
        ' fourth columns renamed SubCategoryCode and SubCategory. With no table the result is
        ' True, and gf_ImportDCFCat's empty-data check rejects the sheet.
        Try

            'Check column header for worksheet DCF Category Cash Flow Subcategory

            gf_ValidateExcelDCFCatCFSubCatColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "dcf category code" Then
                            gf_ValidateExcelDCFCatCFSubCatColumnName = False
                        Else
                            .Columns(0).ColumnName = "CategoryCode"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "dcf category description" Then
                            gf_ValidateExcelDCFCatCFSubCatColumnName = False
                        Else
                            .Columns(1).ColumnName = "CategoryDesc"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "cash flow sub category code" Then
                            gf_ValidateExcelDCFCatCFSubCatColumnName = False
                        Else
                            .Columns(2).ColumnName = "SubCategoryCode"
                        End If
                        If .Columns(3).Caption.ToString.ToLower <> "cash flow sub category description" Then
                            gf_ValidateExcelDCFCatCFSubCatColumnName = False
                        Else
                            .Columns(3).ColumnName = "SubCategory"
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelDCFCatCFSubCatColumnName = False
        End Try
    End Function

    ''' <summary>
    '''   Validate if the column name of the template being returned is valid
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Group/Entity data returned from excel file</param>
    Private Function gf_ValidateExcelDCFCatGrpEntityColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' Five captions are required here. The group/entity description sits in the third column,
        ' so the transaction columns are the fourth and fifth. A sheet with only four columns
        ' throws on the fifth and returns False. With no table the result stays True, and the
        ' import continues because an empty group/entity sheet is allowed.
        Try

            'Check column header for worksheet DCF Category Entity

            gf_ValidateExcelDCFCatGrpEntityColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "dcf category code" Then
                            gf_ValidateExcelDCFCatGrpEntityColumnName = False
                        Else
                            .Columns(0).ColumnName = "CategoryCode"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "dcf category description" Then
                            gf_ValidateExcelDCFCatGrpEntityColumnName = False
                        Else
                            .Columns(1).ColumnName = "CategoryDesc"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "group/entity description" Then
                            gf_ValidateExcelDCFCatGrpEntityColumnName = False
                        Else
                            .Columns(2).ColumnName = "GroupEntity"
                        End If
                        If .Columns(3).Caption.ToString.ToLower <> "dcf transaction code" Then
                            gf_ValidateExcelDCFCatGrpEntityColumnName = False
                        Else
                            .Columns(3).ColumnName = "TranxDescCode"
                        End If
                        If .Columns(4).Caption.ToString.ToLower <> "dcf transaction description" Then
                            gf_ValidateExcelDCFCatGrpEntityColumnName = False
                        Else
                            .Columns(4).ColumnName = "TranxDesc"
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelDCFCatGrpEntityColumnName = False
        End Try
    End Function

    ''' <summary>
    '''   Validate the data before processing import
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Main data returned from excel file</param>
    ''' <param name="tblErrorLog">Holding error message when validating the data</param>
    ''' <param name="sOriWsName">Holding the name of worksheet that contain original data</param>
    Private Function pf_ImportDCFCatExcelValidation(ByRef lExcelDataset As DataSet, _
                                                    ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        ' Checks each row's text shape and logs every problem with its column letter and a 1-based
        ' row number, so row index 0 is logged as 1. Codes must be non-blank, at most 8 characters
        ' after trimming and free of any space. Descriptions must be non-blank, at most 100
        ' characters after trimming, and must not start or end with a space.
        Try
            pf_ImportDCFCatExcelValidation = True
            Dim iRowIndex As Integer
            Dim sCheckInvalidCode As String
            Dim sCheckInvalidDesc As String
            Dim sCheckInvalidTranxDescCode As String
            Dim sCheckInvalidTranxDesc As String
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                ' Reset for every row. Any problem in the category columns clears
                                ' it, so the transaction columns of the same row are not checked
                                ' or reported as well.
                                Dim CFSubCatCont As Boolean = True
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))).Length = 0 Then
                                    'add error log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 0, "DCF Category Code")
                                    pf_ImportDCFCatExcelValidation = False
                                    CFSubCatCont = False
                                End If
                                ' The length test uses the trimmed value but the space test uses
                                ' the raw text. So " AB1" passes the length check and still fails
                                ' the space check.
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))) <> "" Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))).Length > 8 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 1, "8")
                                        pf_ImportDCFCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    'CODE must not contain blank spaces
                                    sCheckInvalidCode = .Rows(iRowIndex).Item("CategoryCode").ToString
                                    If sCheckInvalidCode.Contains(" ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                        pf_ImportDCFCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                End If

                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))).Length = 0 Then
                                    'add error log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 0, "DCF Category Description")
                                    pf_ImportDCFCatExcelValidation = False
                                    CFSubCatCont = False
                                End If
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))) <> "" Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))).Length > 100 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 1, "100")
                                        pf_ImportDCFCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    'DESCRIPTION must not contain a space at the beginning and at the end
                                    sCheckInvalidDesc = .Rows(iRowIndex).Item("CategoryDesc").ToString.Substring(0, 1)
                                    If sCheckInvalidDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 2, "DCF Category Description")
                                        pf_ImportDCFCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    sCheckInvalidDesc = .Rows(iRowIndex).Item("CategoryDesc").ToString.Substring(.Rows(iRowIndex).Item("CategoryDesc").ToString.Length - 1, 1)
                                    If sCheckInvalidDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 43, "DCF Category Description")
                                        pf_ImportDCFCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                End If

                                ' Example: a row whose category code is "AB CD" logs column A and
                                ' skips columns C and D entirely, even if they are blank.
                                If CFSubCatCont = True Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDescCode"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 0, "DCF Transaction Code")
                                        pf_ImportDCFCatExcelValidation = False
                                    End If
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDescCode"))) <> "" Then
                                        If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDescCode"))).Length > 8 Then
                                            'add error log
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 1, "8")
                                            pf_ImportDCFCatExcelValidation = False
                                        End If
                                        'CODE must not contain blank spaces
                                        sCheckInvalidTranxDescCode = .Rows(iRowIndex).Item("TranxDescCode").ToString
                                        If sCheckInvalidTranxDescCode.Contains(" ") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                            pf_ImportDCFCatExcelValidation = False
                                        End If
                                    End If

                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDesc"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 0, "DCF Transaction Description")
                                        pf_ImportDCFCatExcelValidation = False
                                    End If
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDesc"))) <> "" Then
                                        If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDesc"))).Length > 100 Then
                                            'add error log
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 1, "100")
                                            pf_ImportDCFCatExcelValidation = False
                                        End If
                                        'DESCRIPTION must not contain a space at the beginning and at the end
                                        sCheckInvalidTranxDesc = .Rows(iRowIndex).Item("TranxDesc").ToString.Substring(0, 1)
                                        If sCheckInvalidTranxDesc = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 2, "DCF Transaction Description")
                                            pf_ImportDCFCatExcelValidation = False
                                        End If
                                        sCheckInvalidTranxDesc = .Rows(iRowIndex).Item("TranxDesc").ToString.Substring(.Rows(iRowIndex).Item("TranxDesc").ToString.Length - 1, 1)
                                        If sCheckInvalidTranxDesc = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 43, "DCF Transaction Description")
                                            pf_ImportDCFCatExcelValidation = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportDCFCatExcelValidation = False
        End Try
    End Function

    ''' <summary>
    '''   Validate the data before processing import
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Cash Flow Sub Category data returned from excel file</param>
    ''' <param name="tblErrorLog">Holding error message when validating the data</param>
    ''' <param name="sOriWsName">Holding the name of worksheet that contain original data</param>
    Private Function pf_ImportDCFCatCFSubCatExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        ' Applies the main sheet's category rules to columns A and B. The sub-category code and
        ' description in C and D only need to be non-blank here. They must later match an allowed
        ' sub-category exactly in gf_ValidatedCFSubCat, which is where wrong values are caught.
        Try
            pf_ImportDCFCatCFSubCatExcelValidation = True

            'initiate used variable
            Dim sCheckInvalidCode As String
            Dim sCheckInvalidDesc As String
            Dim iRowIndex As Integer

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Data validation  for each record in excel file
                            For iRowIndex = 0 To .Rows.Count - 1
                                Dim CFSubCatCont As Boolean = True
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))).Length = 0 Then
                                    'add error log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 0, "DCF Category Code")
                                    pf_ImportDCFCatCFSubCatExcelValidation = False
                                    CFSubCatCont = False
                                End If
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))) <> "" Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))).Length > 8 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 1, "8")
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    'CODE must not contain blank spaces
                                    sCheckInvalidCode = .Rows(iRowIndex).Item("CategoryCode").ToString
                                    If sCheckInvalidCode.Contains(" ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                End If

                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))).Length = 0 Then
                                    'add error log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 0, "DCF Category Description")
                                    pf_ImportDCFCatCFSubCatExcelValidation = False
                                    CFSubCatCont = False
                                End If
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))) <> "" Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))).Length > 100 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 1, "100")
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    'DESCRIPTION must not contain a space at the beginning and at the end
                                    sCheckInvalidDesc = .Rows(iRowIndex).Item("CategoryDesc").ToString.Substring(0, 1)
                                    If sCheckInvalidDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 2, "DCF Category Description")
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    sCheckInvalidDesc = .Rows(iRowIndex).Item("CategoryDesc").ToString.Substring(.Rows(iRowIndex).Item("CategoryDesc").ToString.Length - 1, 1)
                                    If sCheckInvalidDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 43, "DCF Category Description")
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                End If

                                ' Sub-category columns are checked only when both category columns
                                ' passed.
                                If CFSubCatCont = True Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("SubCategoryCode"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 0, "Cash Flow Sub Category Code")
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                    End If
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("SubCategory"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 0, "Cash Flow Sub Category Description")
                                        pf_ImportDCFCatCFSubCatExcelValidation = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportDCFCatCFSubCatExcelValidation = False
        End Try
    End Function

    ''' <summary>
    '''   Validate the data before processing import
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Grp Entity data returned from excel file</param>
    ''' <param name="tblErrorLog">Holding error message when validating the data</param>
    ''' <param name="sOriWsName">Holding the name of worksheet that contain original data</param>
    Private Function pf_ImportDCFCatGrpEntityExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        ' Columns A and B follow the category rules, and C, the group/entity description, must be
        ' non-blank. D and E follow the same transaction code and description rules that apply to
        ' C and D on the main sheet. Later columns of a row are skipped when a category column
        ' fails.
        Try

            pf_ImportDCFCatGrpEntityExcelValidation = True

            'initiate used variable
            Dim sCheckInvalidCode As String
            Dim sCheckInvalidDesc As String
            Dim sCheckInvalidTranxDescCode As String
            Dim sCheckInvalidTranxDesc As String
            Dim iRowIndex As Integer

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Data validation  for each record in excel file
                            For iRowIndex = 0 To .Rows.Count - 1
                                Dim CFSubCatCont As Boolean = True
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))).Length = 0 Then
                                    'add error log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 0, "DCF Category Code")
                                    pf_ImportDCFCatGrpEntityExcelValidation = False
                                    CFSubCatCont = False
                                End If
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))) <> "" Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryCode"))).Length > 8 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 1, "8")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    'CODE must not contain blank spaces
                                    sCheckInvalidCode = .Rows(iRowIndex).Item("CategoryCode").ToString
                                    If sCheckInvalidCode.Contains(" ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                End If

                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))).Length = 0 Then
                                    'add error log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 0, "DCF Category Description")
                                    pf_ImportDCFCatGrpEntityExcelValidation = False
                                    CFSubCatCont = False
                                End If
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))) <> "" Then
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("CategoryDesc"))).Length > 100 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 1, "100")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    'DESCRIPTION must not contain a space at the beginning and at the end
                                    sCheckInvalidDesc = .Rows(iRowIndex).Item("CategoryDesc").ToString.Substring(0, 1)
                                    If sCheckInvalidDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 2, "DCF Category Description")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                    sCheckInvalidDesc = .Rows(iRowIndex).Item("CategoryDesc").ToString.Substring(.Rows(iRowIndex).Item("CategoryDesc").ToString.Length - 1, 1)
                                    If sCheckInvalidDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 43, "DCF Category Description")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                        CFSubCatCont = False
                                    End If
                                End If

                                If CFSubCatCont = True Then
                                    ' The description must later match a loaded group or entity
                                    ' exactly after trimming, so only its presence is checked
                                    ' here.
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("GroupEntity"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 0, "Group/Entity Description")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDescCode"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 0, "DCF Transaction Code")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                    End If
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDescCode"))) <> "" Then
                                        If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDescCode"))).Length > 8 Then
                                            'add error log
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 1, "8")
                                            pf_ImportDCFCatGrpEntityExcelValidation = False
                                        End If
                                        'CODE must not contain blank spaces
                                        sCheckInvalidTranxDescCode = .Rows(iRowIndex).Item("TranxDescCode").ToString
                                        If sCheckInvalidTranxDescCode.Contains(" ") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                            pf_ImportDCFCatGrpEntityExcelValidation = False
                                        End If
                                    End If

                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDesc"))).Length = 0 Then
                                        'add error log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowIndex + 1, sOriWsName, 0, "DCF Transaction Description")
                                        pf_ImportDCFCatGrpEntityExcelValidation = False
                                    End If
                                    If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDesc"))) <> "" Then
                                        If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TranxDesc"))).Length > 100 Then
                                            'add error log
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowIndex + 1, sOriWsName, 1, "100")
                                            pf_ImportDCFCatGrpEntityExcelValidation = False
                                        End If
                                        'DESCRIPTION must not contain a space at the beginning and at the end
                                        sCheckInvalidTranxDesc = .Rows(iRowIndex).Item("TranxDesc").ToString.Substring(0, 1)
                                        If sCheckInvalidTranxDesc = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowIndex + 1, sOriWsName, 2, "DCF Transaction Description")
                                            pf_ImportDCFCatGrpEntityExcelValidation = False
                                        End If
                                        sCheckInvalidTranxDesc = .Rows(iRowIndex).Item("TranxDesc").ToString.Substring(.Rows(iRowIndex).Item("TranxDesc").ToString.Length - 1, 1)
                                        If sCheckInvalidTranxDesc = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowIndex + 1, sOriWsName, 43, "DCF Transaction Description")
                                            pf_ImportDCFCatGrpEntityExcelValidation = False
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportDCFCatGrpEntityExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Do the data transformation into dataset for import DCF Category
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category data returned from excel file</param>
    ''' <param name="tblErrorLog">dataset with error message after checking for missing primary keys</param>
    ''' <param name="sOriWsName">Holding the original worksheet name of upload file</param>
    ''' <param name="dtblDCFCategory">Holding dataset to determine if existing data needs to be update for DCF Category Main</param>
    Private Function gf_ValidatedImportDCFCatExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, _
                                                    ByRef dtblDCFCategory As DataTable, ByRef dtblDCFTranxDesc As DataTable) As Boolean
        ' For each main-sheet row, resolves the category and then its transaction against the
        ' database and the rows accepted so far. A passing row adds one category row, plus one
        ' transaction row when that pair is new to the shared table. Example: rows (C1, Cash, T1,
        ' Pay) and (C2, Bank, T1, Pay) give two category rows and one T1 row. Both category rows
        ' carry the same transaction key, which stays empty for a new T1 until the save fills it.
        Try

            Dim iRowIndex As Integer
            gf_ValidatedImportDCFCatExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Dim blnContinue As Boolean
                            Dim sFin_DCF_Category_Code As String
                            Dim sFin_DCF_TranxDesc_Code As String

                            For iRowIndex = 0 To .Rows.Count - 1

                                ' The keys are ByRef outputs of the helpers, so they are reset for
                                ' each row. Otherwise a key found for one row would carry into the
                                ' next row that has no database match.
                                blnContinue = True
                                sFin_DCF_Category_Code = ""
                                sFin_DCF_TranxDesc_Code = ""

                                'Check if DCF Category is existed in DB
                                If gf_ValidatedImportDCFCatExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_DCF_Category_Code, _
                                        tblErrorLog, sOriWsName, dtblDCFCategory) = False Then
                                    gf_ValidatedImportDCFCatExcel = False
                                End If


                                'Validate DCF Tranx Desc
                                If blnContinue = True Then
                                    ' Transaction columns are C and D on this sheet, so errors are
                                    ' logged there. The group/entity pass passes D and E instead.
                                    If gf_ValidatedImportDCFTranxExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_DCF_TranxDesc_Code, _
                                            tblErrorLog, "C", "D", sOriWsName, dtblDCFTranxDesc) = False Then
                                        gf_ValidatedImportDCFCatExcel = False
                                    End If
                                End If

                                If blnContinue = True Then
                                    'Add to DCFTransDesc dataset
                                    Dim sNewTranxDescCode As String
                                    ' Quotes are doubled because the DataTable.Select filter wraps
                                    ' values in single quotes, so "O'Neil" becomes "O''Neil". The
                                    ' doubled text is used only in the filter, while the stored
                                    ' values are the trimmed originals.
                                    sNewTranxDescCode = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                    sNewTranxDescCode = sNewTranxDescCode.Replace("'", "''")
                                    Dim sNewTranxDesc As String
                                    sNewTranxDesc = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                    sNewTranxDesc = sNewTranxDesc.Replace("'", "''")
                                    Dim aryDataRows() As DataRow
                                    aryDataRows = dtblDCFTranxDesc.Select("TranxDescCode = '" & sNewTranxDescCode & "' AND TranxDesc = '" & sNewTranxDesc & "'")
                                    If aryDataRows.Length = 0 Then
                                        Dim drRowIns As DataRow
                                        drRowIns = dtblDCFTranxDesc.NewRow
                                        drRowIns.Item("Fin_DCF_TranxDesc_Code") = sFin_DCF_TranxDesc_Code
                                        drRowIns.Item("TranxDescCode") = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                        drRowIns.Item("TranxDesc") = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                        dtblDCFTranxDesc.Rows.Add(drRowIns)
                                    End If

                                    'Add to DCFCategory dataset
                                    Dim drNewDCFCategory As DataRow
                                    drNewDCFCategory = dtblDCFCategory.NewRow
                                    drNewDCFCategory.Item("Fin_DCF_Category_Code") = sFin_DCF_Category_Code
                                    drNewDCFCategory.Item("CategoryCode") = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                    drNewDCFCategory.Item("CategoryDesc") = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                    drNewDCFCategory.Item("Fin_DCF_TranxDesc_Code") = sFin_DCF_TranxDesc_Code
                                    drNewDCFCategory.Item("TranxDescCode") = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                    drNewDCFCategory.Item("TranxDesc") = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                    dtblDCFCategory.Rows.Add(drNewDCFCategory)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportDCFCatExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Validated DCF Category Description and map it's code to table "DCF Category"
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of data returned from excel file</param>
    ''' <param name="iRowIndex">The current row ct of the the excel file being cheked</param>
    ''' <param name="tblErrorLog">table with error message after checking for missing primary keys</param>
    ''' <param name="sOriWsName">Holding the original worksheet name that contain original data</param>
    ''' <param name="dtblDCFCategory">Holding dataset to determine if existing data needs to be update for DCF Category Main</param>
    Private Function gf_ValidatedImportDCFCatExcelCommon(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef blnContinue As Boolean, ByRef sFin_DCF_Category_Code As String, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, _
                                                 ByRef dtblDCFCategory As DataTable) As Boolean
        ' Resolves one row's category code and description. An exact database match fills
        ' sFin_DCF_Category_Code and skips the other checks. Otherwise four checks run in order,
        ' each only if the previous passed: stored code with another description (A), stored
        ' description with another code (B), then the same two conflicts against rows in
        ' dtblDCFCategory. Example: with C1/Cash stored, a row C1/Cash in misses the exact lookup
        ' and fails the first check on column A.
        Try
            gf_ValidatedImportDCFCatExcelCommon = True

            Dim drDCFCat() As DataRow
            Dim sFiltercat As String
            Dim sFilterDesc As String
            Dim sNewCode As String
            Dim sNewDesc As String
            Dim drDCFCode() As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'This validation is to check if the record being imported is already existed in DB or not
                            gf_ValidatedDCFCatCode(Trim(.Rows(iRowIndex).Item("CategoryCode")), Trim(.Rows(iRowIndex).Item("CategoryDesc")), sFin_DCF_Category_Code)

                            'If the record is already in DB, then no need to validate the primary key existence
                            If sFin_DCF_Category_Code = "" Then
                                If gf_ValidatedDCFCatCodeDuplicated(Trim(.Rows(iRowIndex).Item("CategoryCode")), Trim(.Rows(iRowIndex).Item("CategoryDesc"))) = True Then
                                    'Log error if existing data in excel file and it is gotted duplicated with record in DB
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 12, "DCF Category")
                                    gf_ValidatedImportDCFCatExcelCommon = False
                                    blnContinue = False
                                End If
                            End If

                            'This validation is to check if the entire record's data is already existed in DB or not
                            If blnContinue = True Then
                                If sFin_DCF_Category_Code = "" Then
                                    If gf_ValidatedDCFCatCodeDescDuplicated(Trim(.Rows(iRowIndex).Item("CategoryCode")), Trim(.Rows(iRowIndex).Item("CategoryDesc"))) = True Then
                                        'Log error if existing data in excel file and it is gotted duplicated with record in DB
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 13, "DCF Category")
                                        gf_ValidatedImportDCFCatExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If

                            'This validation is to check if the DCF Category has duplicated record in excel file
                            If blnContinue = True Then
                                ' During the main pass, dtblDCFCategory holds the main sheet's
                                ' earlier accepted rows. During the sub-category and group/entity
                                ' passes, it holds every accepted main-sheet row, so the in-file
                                ' checks compare against the main sheet.
                                If sFin_DCF_Category_Code = "" Then
                                    If dtblDCFCategory.Rows.Count > 0 Then
                                        sFiltercat = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                        sFiltercat = sFiltercat.Replace("'", "''")
                                        'Description of existing data is not same
                                        sFilterDesc = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                        sFilterDesc = sFilterDesc.Replace("'", "''")
                                        ' Example: an accepted row C1/Cash and this row C1/Bank
                                        ' give one match, so column A is logged.
                                        drDCFCat = dtblDCFCategory.Select("CategoryCode = '" & sFiltercat & "' AND CategoryDesc <> '" & sFilterDesc & "'")
                                        If drDCFCat.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 14, "DCF Category")
                                            gf_ValidatedImportDCFCatExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            'This validation is to check if the DCF Category has duplicated record in excel file
                            If blnContinue = True Then
                                If sFin_DCF_Category_Code = "" Then
                                    If dtblDCFCategory.Rows.Count > 0 Then
                                        sNewCode = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                        sNewCode = sNewCode.Replace("'", "''")
                                        'Code of existing data is not same
                                        sNewDesc = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                        sNewDesc = sNewDesc.Replace("'", "''")
                                        ' Mirror check: an accepted row X9/Cash and this row
                                        ' C1/Cash conflict on the description, logged on column B.
                                        drDCFCode = dtblDCFCategory.Select("CategoryCode <> '" & sNewCode & "' AND CategoryDesc = '" & sNewDesc & "'")
                                        If drDCFCode.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 15, "DCF Category")
                                            gf_ValidatedImportDCFCatExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportDCFCatExcelCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Validated DCF Transaction Description and map it's code to table "DCF Category"
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of data returned from excel file</param>
    ''' <param name="iRowIndex">The current row ct of the the excel file being cheked</param>
    ''' <param name="sFin_DCF_TranxDesc_Code">Holding the Fin_DCF_TranxDesc_Code</param>
    ''' <param name="tblErrorLog">table with error message after checking for missing primary keys</param>
    ''' <param name="sOriWsName">Holding the original worksheet name that contain original data</param>
    ''' <param name="dtblDCFTranxDesc">Holding dataset to determine if existing data needs to be update for DCF Tranx Desc</param>
    Private Function gf_ValidatedImportDCFTranxExcelCommon(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef blnContinue As Boolean, ByRef sFin_DCF_TranxDesc_Code As String, ByRef tblErrorLog As DataTable, ByRef sCodeColumn As String, ByRef sDescColumnn As String, ByRef sOriWsName As String, _
                                                 ByRef dtblDCFTranxDesc As DataTable) As Boolean
        ' Same resolution as the category helper, but against M_DCF_TranxDesc and
        ' dtblDCFTranxDesc. The error column letters are parameters because the transaction
        ' columns sit at C/D on the main sheet and D/E on the group/entity sheet. dtblDCFTranxDesc
        ' is shared by both passes, so a code used with different descriptions on the two sheets
        ' is caught by the in-file checks.
        Try
            gf_ValidatedImportDCFTranxExcelCommon = True
            Dim drDCFCat() As DataRow
            Dim sFiltercat As String
            Dim sFilterDesc As String
            Dim sNewCode As String
            Dim sNewDesc As String
            Dim drDCFCode() As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If blnContinue = True Then
                                'Check if DCF Tranx Desc is existed or not
                                gf_ValidatedDCFTranx(Trim(.Rows(iRowIndex).Item("TranxDescCode")), Trim(.Rows(iRowIndex).Item("TranxDesc")), sFin_DCF_TranxDesc_Code)
                            End If

                            'This validation is to check if the record being imported is already existed in DB or not
                            If blnContinue = True Then
                                If sFin_DCF_TranxDesc_Code = "" Then
                                    If gf_ValidatedDCFTranxDuplicated(Trim(.Rows(iRowIndex).Item("TranxDescCode")), Trim(.Rows(iRowIndex).Item("TranxDesc"))) = True Then
                                        'Log error if existing data in excel file and it is gotted duplicated with record in DB
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, sCodeColumn, iRowIndex + 1, sOriWsName, 12, "DCF Transaction")
                                        gf_ValidatedImportDCFTranxExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If

                            'This validation is to check if the entire record's data is already existed in DB or not
                            If blnContinue = True Then
                                If sFin_DCF_TranxDesc_Code = "" Then
                                    If gf_ValidatedDCFTranxDescDuplicated(Trim(.Rows(iRowIndex).Item("TranxDescCode")), Trim(.Rows(iRowIndex).Item("TranxDesc"))) = True Then
                                        'Log error if existing data in excel file and it is gotted duplicated with record in DB
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, sDescColumnn, iRowIndex + 1, sOriWsName, 13, "DCF Transaction")
                                        gf_ValidatedImportDCFTranxExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If

                            'This validation is to check if the DCF Tranx Desc has duplicated record in excel file
                            If blnContinue = True Then
                                If sFin_DCF_TranxDesc_Code = "" Then
                                    If dtblDCFTranxDesc.Rows.Count > 0 Then
                                        sFiltercat = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                        sFiltercat = sFiltercat.Replace("'", "''")
                                        'Description of existing data is not same
                                        sFilterDesc = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                        sFilterDesc = sFilterDesc.Replace("'", "''")
                                        ' Example: T1/Pay accepted earlier and T1/Paid here give
                                        ' one match, logged in the column named by sCodeColumn.
                                        drDCFCat = dtblDCFTranxDesc.Select("TranxDescCode = '" & sFiltercat & "' AND TranxDesc <> '" & sFilterDesc & "'")
                                        If drDCFCat.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, sCodeColumn, iRowIndex + 1, sOriWsName, 14, "DCF Transaction")
                                            gf_ValidatedImportDCFTranxExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            'This validation is to check if the DCF Tranx Desc has duplicated record in excel file
                            If blnContinue = True Then
                                If sFin_DCF_TranxDesc_Code = "" Then
                                    If dtblDCFTranxDesc.Rows.Count > 0 Then
                                        sNewCode = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                        sNewCode = sNewCode.Replace("'", "''")
                                        'Code of existing data is not same
                                        sNewDesc = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                        sNewDesc = sNewDesc.Replace("'", "''")
                                        drDCFCode = dtblDCFTranxDesc.Select("TranxDescCode <> '" & sNewCode & "' AND TranxDesc = '" & sNewDesc & "'")
                                        If drDCFCode.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, sDescColumnn, iRowIndex + 1, sOriWsName, 15, "DCF Transaction")
                                            gf_ValidatedImportDCFTranxExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportDCFTranxExcelCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Do the data transformation into dataset for import DCF Category Cash Flow Sub Category
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Cash Flow Sub Category data returned from excel file</param>
    ''' <param name="tblErrorLog">dataset with error message after checking for missing primary keys</param>
    ''' <param name="sOriWsName">Holding the original worksheet name of upload file</param>
    ''' <param name="sDCFCatWsName">Holding the DCF Category worksheet name of upload file</param>
    ''' <param name="dtblDCFCategory">Holding dataset to determine if existing data needs to be update for DCF Category Main</param>
    ''' <param name="dtblDCFCFSubCategory">Holding dataset to determine if existing data needs to be update for DCF Category CF SubCategory</param>
    Private Function gf_ValidatedImportDCFCatCFSubCatExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef sDCFCatWsName As String, _
                                                    ByRef dtblDCFCategory As DataTable, ByRef dtblDCFCFSubCategory As DataTable) As Boolean
        ' For each sub-category sheet row, the category pair must appear among accepted main-sheet
        ' rows and pass the shared category checks. It must also name an allowed sub-category that
        ' is not linked in the database to a different category or by an earlier row of this
        ' sheet. Each row stops at its first failing step, and problems are logged on both
        ' affected columns. Accepted rows record the category key, empty for new categories, and
        ' the resolved sub-category key.
        Try

            Dim iRowIndex As Integer
            gf_ValidatedImportDCFCatCFSubCatExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim blnContinue As Boolean
                            Dim sFin_DCF_Category_Code As String
                            Dim sFin_SubCategoryCode As String
                            For iRowIndex = 0 To .Rows.Count - 1
                                blnContinue = True
                                sFin_DCF_Category_Code = ""
                                sFin_SubCategoryCode = ""

                                'Make sure that Category Code and Desc is same with worksheet DCF CAt
                                If dtblDCFCategory.Rows.Count > 0 Then
                                    Dim drDCFCat() As DataRow
                                    Dim sFiltercat As String
                                    sFiltercat = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                    sFiltercat = sFiltercat.Replace("'", "''")
                                    Dim sFilterDesc As String
                                    sFilterDesc = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                    sFilterDesc = sFilterDesc.Replace("'", "''")
                                    drDCFCat = dtblDCFCategory.Select("CategoryCode = '" & sFiltercat & "' AND CategoryDesc = '" & sFilterDesc & "'")
                                    If drDCFCat.Length = 0 Then
                                        gf_ValidatedImportDCFCatCFSubCatExcel = False
                                        blnContinue = False
                                        'Log a record if this primari key is not exist
                                        Dim strMessage As String = "Please select DCF Category code and description within """ & sDCFCatWsName & """ worksheet"
                                        ' The same message is logged on columns A and B so both
                                        ' cells are flagged.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, strMessage)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 16, strMessage)
                                    End If
                                End If

                                'Validate Category Code and Desc
                                If blnContinue = True Then
                                    If gf_ValidatedImportDCFCatExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_DCF_Category_Code, tblErrorLog, sOriWsName, _
                                                    dtblDCFCategory) = False Then
                                        gf_ValidatedImportDCFCatCFSubCatExcel = False
                                    End If
                                End If

                                If blnContinue = True Then
                                    ' Code and description must both match one entry of the
                                    ' allowed list; a mismatch flags columns C and D.
                                    If gf_ValidatedCFSubCat(Trim(.Rows(iRowIndex).Item("SubCategoryCode")), Trim(.Rows(iRowIndex).Item("SubCategory")), sFin_SubCategoryCode) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 44, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 44, "")
                                        gf_ValidatedImportDCFCatCFSubCatExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                If blnContinue = True Then
                                    'Check for duplicated record in DB
                                    If gf_ValidatedCFSubCatGotDuplicated(sFin_SubCategoryCode, sFin_DCF_Category_Code) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 17, "Cash Flow Sub Category")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 17, "Cash Flow Sub Category")
                                        gf_ValidatedImportDCFCatCFSubCatExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                If blnContinue = True Then
                                    'Check for duplicated record in Excel file
                                    If dtblDCFCFSubCategory.Rows.Count > 0 Then
                                        Dim aryDataRow() As DataRow
                                        'A sub category may be mapped to one category only
                                        aryDataRow = dtblDCFCFSubCategory.Select("Fin_SubCategoryCode = '" & sFin_SubCategoryCode & "'")

                                        If aryDataRow.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 45, "Cash Flow Sub Category")
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowIndex + 1, sOriWsName, 45, "Cash Flow Sub Category")
                                            gf_ValidatedImportDCFCatCFSubCatExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                If blnContinue = True Then
                                    'Add to DCF Category Sub Category dataset
                                    Dim drNewCFSubCat As DataRow
                                    ' The sub-category key comes from the database lookup. A new
                                    ' category's key is filled later by gf_SaveDCFCatMain through
                                    ' the CategoryCode match.
                                    drNewCFSubCat = dtblDCFCFSubCategory.NewRow
                                    drNewCFSubCat.Item("Fin_DCF_Category_Code") = sFin_DCF_Category_Code
                                    drNewCFSubCat.Item("CategoryCode") = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                    drNewCFSubCat.Item("CategoryDesc") = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                    drNewCFSubCat.Item("Fin_SubCategoryCode") = sFin_SubCategoryCode
                                    dtblDCFCFSubCategory.Rows.Add(drNewCFSubCat)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportDCFCatCFSubCatExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Do the data transformation into dataset for import DCF Category Group/Entity
    ''' </summary>
    ''' <param name="lExcelDataset">Holding dataset of DCF Category Group/Entity data returned from excel file</param>
    ''' <param name="tblErrorLog">dataset with error message after checking for missing primary keys</param>
    ''' <param name="sOriWsName">Holding the original worksheet name of upload file</param>
    ''' <param name="sDCFCatWsName">Holding the DCF CATEGORY worksheet name of upload file</param>
    ''' <param name="dtblDCFCategory">Holding dataset to determine if existing data needs to be update for DCF Category Main</param>
    ''' <param name="dtblGrpEntity">Holding dataset to determine if existing data needs to be update for Group/Entity</param>
    ''' <param name="dtblDCFGrpEntity">Holding dataset to determine if existing data needs to be update for DCF Category Grp/Entity</param>
    ''' <param name="dtblDCFTranxDesc">Holding dataset to determine if existing data needs to be update for DCF Tranx Desc</param>
    Private Function gf_ValidatedImportDCFCatGrpEntityExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef sDCFCatWsName As String, _
                                                    ByRef dtblDCFCategory As DataTable, ByRef dtblGrpEntity As DataTable, ByRef dtblDCFGrpEntity As DataTable, ByRef dtblDCFTranxDesc As DataTable) As Boolean
        ' For each group/entity sheet row, the category pair must appear among accepted main-sheet
        ' rows and pass the shared category checks. The description must match a loaded group or
        ' entity, and the transaction in D and E must pass the shared transaction checks. Accepted
        ' rows add a transaction row when that pair is new. They also add one group/entity row
        ' holding the entity key, its Yes/No flag, and both category and transaction keys.
        Try

            Dim iRowIndex As Integer
            gf_ValidatedImportDCFCatGrpEntityExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim blnContinue As Boolean
                            Dim sFin_DCF_Category_Code As String
                            Dim sFin_Entity_Main_Code As String
                            Dim sIsGroup As String
                            Dim sFin_DCF_TranxDesc_Code As String

                            For iRowIndex = 0 To .Rows.Count - 1
                                blnContinue = True
                                sFin_DCF_Category_Code = ""
                                sFin_Entity_Main_Code = ""
                                sIsGroup = ""
                                sFin_DCF_TranxDesc_Code = ""

                                'Make sure that Category Code and Desc is same with worksheet DCF CAt
                                If dtblDCFCategory.Rows.Count > 0 Then
                                    Dim drDCFCat() As DataRow
                                    Dim sFiltercat As String
                                    sFiltercat = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                    sFiltercat = sFiltercat.Replace("'", "''")
                                    Dim sFilterDesc As String
                                    sFilterDesc = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                    sFilterDesc = sFilterDesc.Replace("'", "''")
                                    drDCFCat = dtblDCFCategory.Select("CategoryCode = '" & sFiltercat & "' AND CategoryDesc = '" & sFilterDesc & "'")
                                    If drDCFCat.Length = 0 Then
                                        gf_ValidatedImportDCFCatGrpEntityExcel = False
                                        blnContinue = False
                                        'Log a record if this primari key is not exist
                                        Dim strMessage As String = "Please select DCF Category code and description within """ & sDCFCatWsName & """ worksheet"
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, strMessage)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 16, strMessage)
                                    End If
                                End If

                                'Validate Category Code and Desc
                                If blnContinue = True Then
                                    If gf_ValidatedImportDCFCatExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_DCF_Category_Code, tblErrorLog, sOriWsName, _
                                                    dtblDCFCategory) = False Then
                                        gf_ValidatedImportDCFCatGrpEntityExcel = False
                                    End If
                                End If

                                'Validate Group/Entity
                                If blnContinue = True Then
                                    ' Matches on description only and returns the matched row's
                                    ' key and Yes/No flag. No match logs column C.
                                    If gf_ValidatedGroupEntity(Trim(.Rows(iRowIndex).Item("GroupEntity")), dtblGrpEntity, sFin_Entity_Main_Code, sIsGroup) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 23, "")
                                        gf_ValidatedImportDCFCatGrpEntityExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                'Validate DCF Tranx Desc
                                If blnContinue = True Then
                                    ' Transaction columns sit at D and E on this sheet, so
                                    ' conflicts are logged there.
                                    If gf_ValidatedImportDCFTranxExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_DCF_TranxDesc_Code, _
                                            tblErrorLog, "D", "E", sOriWsName, dtblDCFTranxDesc) = False Then
                                        gf_ValidatedImportDCFCatGrpEntityExcel = False
                                    End If
                                End If

                                ' The transaction row is added only when this code and description
                                ' are not yet in the shared table, which may already hold the pair
                                ' from the main sheet.
                                If blnContinue = True Then
                                    'Add to DCFTransDesc dataset
                                    Dim sNewTranxDescCode As String
                                    sNewTranxDescCode = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                    sNewTranxDescCode = sNewTranxDescCode.Replace("'", "''")
                                    Dim sNewTranxDesc As String
                                    sNewTranxDesc = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                    sNewTranxDesc = sNewTranxDesc.Replace("'", "''")
                                    Dim drRows() As DataRow
                                    drRows = dtblDCFTranxDesc.Select("TranxDescCode = '" & sNewTranxDescCode & "' AND TranxDesc = '" & sNewTranxDesc & "'")
                                    If drRows.Length = 0 Then
                                        Dim drRowIns As DataRow
                                        drRowIns = dtblDCFTranxDesc.NewRow
                                        drRowIns.Item("Fin_DCF_TranxDesc_Code") = sFin_DCF_TranxDesc_Code
                                        drRowIns.Item("TranxDescCode") = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                        drRowIns.Item("TranxDesc") = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                        dtblDCFTranxDesc.Rows.Add(drRowIns)
                                    End If

                                    'Add to DCF Category Group/Entity dataset
                                    Dim drNewDCFCategory As DataRow
                                    ' EntityCode and IsGroup together identify the entity for
                                    ' pf_SaveEntity and pf_SaveEntityDetail, which filter on both
                                    ' with the category key.
                                    drNewDCFCategory = dtblDCFGrpEntity.NewRow
                                    drNewDCFCategory.Item("Fin_DCF_Category_Code") = sFin_DCF_Category_Code
                                    drNewDCFCategory.Item("CategoryCode") = Trim(.Rows(iRowIndex).Item("CategoryCode"))
                                    drNewDCFCategory.Item("CategoryDesc") = Trim(.Rows(iRowIndex).Item("CategoryDesc"))
                                    drNewDCFCategory.Item("EntityCode") = sFin_Entity_Main_Code
                                    drNewDCFCategory.Item("GroupEntity") = Trim(.Rows(iRowIndex).Item("GroupEntity"))
                                    drNewDCFCategory.Item("IsGroup") = sIsGroup
                                    drNewDCFCategory.Item("Fin_DCF_TranxDesc_Code") = sFin_DCF_TranxDesc_Code
                                    drNewDCFCategory.Item("TranxDescCode") = Trim(.Rows(iRowIndex).Item("TranxDescCode"))
                                    drNewDCFCategory.Item("TranxDesc") = Trim(.Rows(iRowIndex).Item("TranxDesc"))
                                    dtblDCFGrpEntity.Rows.Add(drNewDCFCategory)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportDCFCatGrpEntityExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Check if DCF Category already exists in DB and return the Primary key (Fin_DCF_Category_Code)
    ''' </summary>
    ''' <param name="sCode">Code of DCF Category</param>
    ''' <param name="sDesc">Description of DCF Category</param>
    ''' <param name="sFin_DCF_Category_Code">Holding the Fin_DCF_Category_Code</param>
    Private Function gf_ValidatedDCFCatCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_DCF_Category_Code As String) As Boolean
        ' Looks up the stored category with exactly this code and description within the current
        ' group. On a match it returns True and takes the key from the first row. With no match or
        ' on an exception, the key is left as passed and the result is False.
        Try
            'initiate used variable
            gf_ValidatedDCFCatCode = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            ' Single quotes are doubled so the values can sit inside the quoted SQL literals.
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            'Retrieve the list of DCF Category
            sSql = "SELECT Fin_DCF_Category_Code FROM M_DCF_Category_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Code = '" & sCodeWithoutQuote & "' AND Description = '" & sDescWithoutQuote & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_DCF_Category_Code = .Rows(0).Item("Fin_DCF_Category_Code")
                            gf_ValidatedDCFCatCode = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDCFCatCode = False
        End Try
    End Function

    ''' <summary>
    ''' Check if DCF Category already exists(code duplicated) in DB
    ''' </summary>
    ''' <param name="sCode">Code of DCF Category</param>
    ''' <param name="sDesc">Description of DCF Category</param>
    Private Function gf_ValidatedDCFCatCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' True when the group already has a category with this code but a different description.
        ' An exception gives False, so the row continues to the next check.
        Try
            'initiate used variable
            gf_ValidatedDCFCatCodeDuplicated = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            'Check if DCF Category Code is duplicated
            sSql = "SELECT * FROM M_DCF_Category_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Code = '" & sCodeWithoutQuote & "' AND       Description <> '" & sDescWithoutQuote & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDCFCatCodeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDCFCatCodeDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Check if DCF Category Code and Description already exists(code and description duplicated) in DB
    ''' </summary>
    ''' <param name="sCode">Code of DCF Category</param>
    ''' <param name="sDesc">Description of DCF Category</param>
    Private Function gf_ValidatedDCFCatCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' True when the group already has a category with this description under a different code.
        ' Example: stored X9/Cash and a row C1/Cash give True.
        Try
            'initiate used variable
            gf_ValidatedDCFCatCodeDescDuplicated = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            'Check if the description has been duplicated
            sSql = "SELECT * FROM M_DCF_Category_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Code <> '" & sCodeWithoutQuote & "' AND       Description = '" & sDescWithoutQuote & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDCFCatCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDCFCatCodeDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Check if DCF Transaction Desc already exists in DB and return the Primary key (Fin_DCF_TranxDesc_Code)
    ''' </summary>
    ''' <param name="sCode">Code of DCF Transaction</param>
    ''' <param name="sDesc">Description of DCF Transaction</param>
    ''' <param name="sFin_DCF_TranxDesc_Code">Holding the Fin_DCF_TranxDesc_Code</param>
    Private Function gf_ValidatedDCFTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_DCF_TranxDesc_Code As String) As Boolean
        ' Transaction counterpart of gf_ValidatedDCFCatCode. It runs an exact code and description
        ' lookup in M_DCF_TranxDesc for the group and writes the key only on a match.
        Try
            'initiate used variable
            gf_ValidatedDCFTranx = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            'Retrieve the DCF Transaction
            sSql = "SELECT Fin_DCF_TranxDesc_Code FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Code = '" & sCodeWithoutQuote & "' AND Description = '" & sDescWithoutQuote & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_DCF_TranxDesc_Code = .Rows(0).Item("Fin_DCF_TranxDesc_Code")
                            gf_ValidatedDCFTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDCFTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Check if DCF Tranx Desc already exists(code duplicated) in DB
    ''' </summary>
    ''' <param name="sCode">Code of DCF Tranx Desc</param>
    ''' <param name="sDesc">Description of DCF Tranx Desc</param>
    Private Function gf_ValidatedDCFTranxDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' True when a stored transaction has this code with a different description. Exceptions
        ' give False.
        Try
            'initiate used variable
            gf_ValidatedDCFTranxDuplicated = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            'Check if DCF Transaction Code is duplicated
            sSql = "SELECT * FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Code = '" & sCodeWithoutQuote & "' AND Description <> '" & sDescWithoutQuote & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDCFTranxDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDCFTranxDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Check if DCF Tranx Desc Code and Description already exists(code and description duplicated) in DB
    ''' </summary>
    ''' <param name="sCode">Code of DCF Tranx Desc</param>
    ''' <param name="sDesc">Description of DCF Tranx Desc</param>
    Private Function gf_ValidatedDCFTranxDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' True when a stored transaction has this description under a different code. Exceptions
        ' give False.
        Try
            'initiate used variable
            gf_ValidatedDCFTranxDescDuplicated = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            'Check if the description has been duplicated
            sSql = "SELECT * FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Code <> '" & sCodeWithoutQuote & "' AND Description = '" & sDescWithoutQuote & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDCFTranxDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedDCFTranxDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Check if Cash Flow Sub Category already exists in DB and return the Primary key (Fin_SubCategoryCode)
    ''' </summary>
    ''' <param name="sCode">Code of Cash Flow Sub Category</param>
    ''' <param name="sDesc">Description of Cash Flow Sub Category</param>
    ''' <param name="sFin_SubCategoryCode">Holding the Fin_SubCategoryCode</param>
    Private Function gf_ValidatedCFSubCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_SubCategoryCode As String) As Boolean
        ' Builds the list of sub-categories a DCF category may use, then searches it in memory for
        ' an exact code and description match. The query joins each sub-category through the
        ' chart-of-accounts levels four to one. It keeps only the listed main-category and
        ' level-one codes and drops accounts listed in M_GroupProfile_CFProfDiscOps for the group.
        ' The export's sub-category reference sheet uses the same joins and filters, so a pair
        ' copied from it passes here.
        Try
            'initiate used variable
            gf_ValidatedCFSubCat = False
            Dim sSql As String = ""
            Dim dsCFSubCat As New DataSet
            Dim sCodeWithoutQuote As String
            Dim sDescWithoutQuote As String

            sCodeWithoutQuote = sCode
            sCodeWithoutQuote = sCodeWithoutQuote.Replace("'", "''")
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")

            'retrieve Cashflow sub Category List
            sSql = "SELECT DISTINCT A.Fin_MainCategoryCode, MainCategoryCode, A.Description AS MainCategory, C.Fin_SubCategoryCode, " _
                    & "                SubCategoryCode, B.Description AS SubCategory " _
                    & "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " _
                    & "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " _
                    & "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " _
                    & "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON C.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " _
                    & "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " _
                    & "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " _
                    & "WHERE A.GroupCode = '" & GroupId & "' AND MainCategoryCode IN (2,3,8) AND " _
                    & "      COA_LevelOne_Code IN (10, 20, 25, 30, 36, 40, 60, 70, 80, 90, 91, 96) AND " _
                    & "      Fin_COA_Code NOT IN (SELECT Fin_COA_Code FROM M_GroupProfile_CFProfDiscOps WITH (NOLOCK) " _
                    & "                           WHERE GroupCode = '" & GroupId & "') ORDER BY MainCategoryCode, SubCategoryCode"
            dsCFSubCat = gf_NewExecuteDataset(sSql)
            With dsCFSubCat
                If .Tables.Count > 0 Then
                    Dim aryDataRow() As DataRow
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first matching row supplies Fin_SubCategoryCode.
                            aryDataRow = .Select("SubCategoryCode = '" & sCodeWithoutQuote & "' AND SubCategory = '" & sDescWithoutQuote & "'")
                            If aryDataRow.Length > 0 Then
                                sFin_SubCategoryCode = aryDataRow(0).Item("Fin_SubCategoryCode")
                                gf_ValidatedCFSubCat = True
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCFSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Check if Cash Flow Sub Category is already mapped to another DCF Category in DB
    ''' </summary>
    ''' <param name="sFin_SubCategoryCode">Fin_SubCategoryCode of Cash Flow Sub Category</param>
    ''' <param name="sFin_DCF_Category_Code">Fin_DCF_Category_Code</param>
    Private Function gf_ValidatedCFSubCatGotDuplicated(ByRef sFin_SubCategoryCode As String, ByRef sFin_DCF_Category_Code As String) As Boolean
        ' True when the sub-category is already linked to a category of this group through
        ' M_DCF_Category_Detail. Given a category key, links to that same category are excluded.
        ' Unlike its sibling checks, an exception returns True, so a failed query rejects the row
        ' instead of accepting it.
        Try
            'initiate used variable
            gf_ValidatedCFSubCatGotDuplicated = False
            Dim sSql As String = ""
            Dim dsDCFCat As New DataSet

            'Check if this subcat is already mapped to another category
            sSql = "SELECT * FROM M_DCF_Category_Main A WITH (NOLOCK) INNER JOIN M_DCF_Category_Detail B WITH (NOLOCK) ON " _
                    & "     A.Fin_DCF_Category_Code = B.Fin_DCF_Category_Code WHERE A.GroupCode = '" & GroupId & "'" _
                    & " AND Fin_SubCategoryCode = '" & sFin_SubCategoryCode & "' "
            ' Example: sub-category key 15 is linked to category 7. Checking with category 7
            ' passes, while checking with category 9 or with an empty key fails.
            If sFin_DCF_Category_Code <> "" Then sSql = sSql & "AND A.Fin_DCF_Category_Code <> '" & sFin_DCF_Category_Code & "'"
            dsDCFCat = gf_ExecuteDataset(sSql)
            With dsDCFCat
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFSubCatGotDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCFSubCatGotDuplicated = True
        End Try
    End Function

    ''' <summary>
    ''' Check if Entity already exists in DB
    ''' </summary>
    ''' <param name="sDesc">Entity Description</param>
    ''' <param name="dtblGrpEntity">Holding the list of Groups/Entities</param>
    ''' <param name="sFin_Entity_Main_Code">Holding the Group/Entity Main Code</param>
    ''' <param name="sIsGroup">Holding the Group/Entity IsGroup</param>
    Private Function gf_ValidatedGroupEntity(ByRef sDesc As String, ByRef dtblGrpEntity As DataTable, ByRef sFin_Entity_Main_Code As String, ByRef sIsGroup As String) As Boolean
        ' Searches the preloaded dtblGrpEntity by exact description and returns the first match's
        ' entity key and Yes/No flag. No database query runs here, because the list was loaded
        ' once by gf_BuildImportDataTable.
        Try
            'initiate used variable
            gf_ValidatedGroupEntity = False
            Dim sDescWithoutQuote As String
            Dim aryGrpEntity() As DataRow

            'Check the primary key if there's any record in DB
            sDescWithoutQuote = sDesc
            sDescWithoutQuote = sDescWithoutQuote.Replace("'", "''")
            ' Example: a trimmed sheet value "North Ltd" matches a loaded row with that
            ' description. Case handling follows the DataTable's CaseSensitive setting.
            aryGrpEntity = dtblGrpEntity.Select("Description = '" & sDescWithoutQuote & "'")
            If aryGrpEntity.Length > 0 Then
                sFin_Entity_Main_Code = aryGrpEntity(0).Item("Fin_Entity_Main_Code")
                sIsGroup = aryGrpEntity(0).Item("IsGroup")
                gf_ValidatedGroupEntity = True
            End If
        Catch ex As Exception
            gf_ValidatedGroupEntity = False
        End Try
    End Function

    ''' <summary>
    ''' Save the DCF Tranx Desc record
    ''' </summary>
    ''' <param name="dtblDCFTranxDesc">Holding list of DCF Tranx Desc</param>
    ''' <param name="dtblDCFCategory">Holding list of DCF Category</param>
    ''' <param name="dtblDCFGrpEntity">Holding list of DCF Category Group/Entity</param>
    Private Function gf_SaveDCFTranxDescRecord(ByRef dtblDCFTranxDesc As DataTable, ByRef dtblDCFCategory As DataTable, ByRef dtblDCFGrpEntity As DataTable) As Boolean
        ' Saves each holding transaction row. An empty key means an insert through
        ' Finproc_M_DCF_TranxDesc_Insert with an output key parameter; otherwise the row is
        ' updated by key through Finproc_M_DCF_TranxDesc_Update. An audit entry is written before
        ' each call, and a failed audit stops the save. After an insert, the new key goes into
        ' category and group/entity rows with an empty key and the same transaction code.
        Try
            'Initiate Used Variable
            Dim sCommand As String
            Dim strMsg As String
            Dim sAction As String
            Dim sOldCode As String
            Dim sFinCode As String
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim prmCode As SqlClient.SqlParameter
            Dim prmDesc As SqlClient.SqlParameter
            Dim prmFinCode As SqlClient.SqlParameter
            sAction = ""
            strMsg = ""
            sOldCode = ""
            gf_SaveDCFTranxDescRecord = True
            ' @Code holds up to 20 characters and @Description up to 100. Codes longer than 8
            ' never reach this point because the format pass stops the import.
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_ReturnCode", SqlDbType.Int)

            With dtblDCFTranxDesc
                If .Rows.Count > 0 Then
                    For iRowCount As Integer = 0 To .Rows.Count - 1
                        sFinCode = IsDBStrNull(.Rows(iRowCount).Item("Fin_DCF_TranxDesc_Code"))
                        strMsg = ""
                        If sFinCode = "" Then
                            'If this is a new record then insert new item
                            sCommand = "Finproc_M_DCF_TranxDesc_Insert"
                            ' A fresh key parameter is built for each row because insert and
                            ' update use different parameter names and directions. The other three
                            ' parameters are reused with new values.
                            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_ReturnCode", SqlDbType.Int)
                            prmFinCode.Value = 0
                            prmFinCode.Direction = ParameterDirection.Output
                            sAction = "Insert"
                        Else
                            'Reassign data packet
                            sOldCode = pclsMDCFTranxDesc.gf_RetrieveCode(sFinCode)
                            If sOldCode <> IsDBStrNull(.Rows(iRowCount).Item("TranxDescCode")) Then
                                strMsg = "Code has been change from """ & sOldCode & """ to """ & IsDBStrNull(.Rows(iRowCount).Item("TranxDescCode")) & """"
                            End If
                            sCommand = "Finproc_M_DCF_TranxDesc_Update"
                            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)
                            prmFinCode.Value = sFinCode
                            sAction = "Update"
                        End If
                        prmGroupCode.Value = GroupId
                        prmCode.Value = Trim(IsDBStrNull(.Rows(iRowCount).Item("TranxDescCode")))
                        prmDesc.Value = Trim(IsDBStrNull(.Rows(iRowCount).Item("TranxDesc")))

                        'record activities into audit trail
                        If gf_AuditTrialInsert("M_DCF_TranxDesc", "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", strMsg, sAction, True, "") = False Then
                            gf_SaveDCFTranxDescRecord = False
                            Exit Function
                        End If

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand, prmGroupCode, prmCode, prmDesc, prmFinCode)

                        If sFinCode = "" Then
                            'Retrieve the new Fin_DCF_TranxDesc_Code then reassign this to linked table
                            If IsDBStrNull(prmFinCode.Value) <> "" Then
                                Dim sCode As String
                                Dim iCt As Integer

                                sCode = prmCode.Value
                                sCode = sCode.Replace("'", "''")

                                'dtblDCFCategory
                                If dtblDCFCategory IsNot Nothing Then
                                    If dtblDCFCategory.Rows.Count > 0 Then
                                        Dim drSubCat() As DataRow
                                        ' Only rows whose key is still empty are matched, so rows
                                        ' already bound to an existing transaction stay untouched.
                                        ' Example: the insert of T1 returns 57, so every category
                                        ' row with TranxDescCode T1 and an empty key gets 57.
                                        drSubCat = dtblDCFCategory.Select("Fin_DCF_TranxDesc_Code = '' AND TranxDescCode = '" & sCode & "'")
                                        If drSubCat.Length > 0 Then
                                            For iCt = 0 To drSubCat.Length - 1
                                                drSubCat(iCt).Item("Fin_DCF_TranxDesc_Code") = prmFinCode.Value
                                            Next
                                        End If
                                    End If
                                End If

                                'dtblDCFGrpEntity
                                If dtblDCFGrpEntity IsNot Nothing Then
                                    If dtblDCFGrpEntity.Rows.Count > 0 Then
                                        Dim drSubCat() As DataRow
                                        drSubCat = dtblDCFGrpEntity.Select("Fin_DCF_TranxDesc_Code = '' AND TranxDescCode = '" & sCode & "'")
                                        If drSubCat.Length > 0 Then
                                            For iCt = 0 To drSubCat.Length - 1
                                                drSubCat(iCt).Item("Fin_DCF_TranxDesc_Code") = prmFinCode.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveDCFTranxDescRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Save the DCF Category Main record
    ''' </summary>
    ''' <param name="dtblDCFCategory">Holding Main data</param>
    ''' <param name="dtblDCFCFSubCategory">Holding CF Sub Category data</param>
    ''' <param name="dtblGrpEntity">Holding Grp Entity data</param>
    ''' <param name="dtblDCFGrpEntity">Holding DCF Category and GrpEntity data</param>
    Private Function gf_SaveDCFCatMain(ByRef dtblDCFCategory As DataTable, ByRef dtblDCFCFSubCategory As DataTable, ByRef dtblGrpEntity As DataTable, ByRef dtblDCFGrpEntity As DataTable) As Boolean
        ' For each holding category row, inserts or updates the category, writes an audit entry
        ' and runs the procedure. It then saves that category's sub-category links and entity
        ' links. A failed audit, a zero return from gf_ExecuteStoredProcedure, or a failed link
        ' save stops the loop with False, and gf_ImportDCFCat then rolls back.
        Try
            'Initiate Used Variable
            Dim sCommand As String
            Dim strMsg As String
            Dim sAction As String
            Dim sOldCode As String
            Dim sFinCode As String
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim prmCode As SqlClient.SqlParameter
            Dim prmDesc As SqlClient.SqlParameter
            Dim prmFinTranxDescCode As SqlClient.SqlParameter
            Dim prmFinCode As SqlClient.SqlParameter
            gf_SaveDCFCatMain = True
            sAction = ""
            strMsg = ""
            sOldCode = ""
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmFinTranxDescCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)
            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_Category_ReturnCode", SqlDbType.Int)

            With dtblDCFCategory
                If .Rows.Count > 0 Then
                    For iRowCount As Integer = 0 To .Rows.Count - 1
                        sFinCode = IsDBStrNull(.Rows(iRowCount).Item("Fin_DCF_Category_Code"))
                        strMsg = ""
                        If sFinCode = "" Then
                            'If this is a new record then insert new item
                            sCommand = "Finproc_M_DCF_Category_MainInsert"
                            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_Category_ReturnCode", SqlDbType.Int)
                            prmFinCode.Direction = ParameterDirection.Output
                            prmFinCode.Value = ""
                            prmFinCode.Value = 0
                            sAction = "Insert"
                        Else
                            'Reassign data packet
                            sOldCode = gf_RetrieveRecord(sFinCode)
                            If sOldCode <> Trim(IsDBStrNull(.Rows(iRowCount).Item("CategoryCode"))) Then
                                strMsg = "Code has been change from """ & sOldCode & """ to """ & Trim(IsDBStrNull(.Rows(iRowCount).Item("CategoryCode"))) & """"
                            End If
                            sCommand = "Finproc_M_DCF_Category_MainUpdate"
                            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
                            prmFinCode.Value = sFinCode
                            'First delete all existing sub-category
                            'Delete all record from M_DCF_Category_Detail related to this DCF Category
                            If gf_DeleteRecord(sFinCode) = False Then
                                gf_SaveDCFCatMain = False
                                Exit Function
                            End If
                            sAction = "Update"
                        End If

                        prmGroupCode.Value = GroupId
                        prmCode.Value = Trim(IsDBStrNull(.Rows(iRowCount).Item("CategoryCode")))
                        prmDesc.Value = Trim(IsDBStrNull(.Rows(iRowCount).Item("CategoryDesc")))
                        ' For new transactions, this key was filled by gf_SaveDCFTranxDescRecord,
                        ' which is why that save must run first.
                        prmFinTranxDescCode.Value = Trim(IsDBStrNull(.Rows(iRowCount).Item("Fin_DCF_TranxDesc_Code")))

                        'record activities into audit trail
                        If gf_AuditTrialInsert("M_DCF_Category", "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", "", sAction, True, "") = False Then
                            gf_SaveDCFCatMain = False
                            Exit Function
                        End If

                        ' A zero return from the procedure call is treated as failure for category
                        ' saves.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand, prmGroupCode, prmCode, prmDesc, prmFinTranxDescCode, prmFinCode) = 0 Then
                            gf_SaveDCFCatMain = False
                            Exit Function
                        End If

                        If sFinCode = "" Then
                            'Retrieve the new Fin_DCF_Category_Code then reassign this to linked table
                            If IsDBStrNull(prmFinCode.Value) <> "" Then
                                Dim sCode As String
                                Dim iCt As Integer
                                sCode = prmCode.Value
                                sCode = sCode.Replace("'", "''")

                                'dtblDCFCFSubCategory
                                If dtblDCFCFSubCategory IsNot Nothing Then
                                    If dtblDCFCFSubCategory.Rows.Count > 0 Then
                                        Dim drSubCat() As DataRow
                                        ' The new category key goes into sub-category and
                                        ' group/entity rows that still have an empty key and the
                                        ' same CategoryCode. pf_SaveSubCategory and pf_SaveEntity
                                        ' select rows by that key. Without this step, a new
                                        ' category would get no sub-category links and every
                                        ' entity would be saved as default.
                                        drSubCat = dtblDCFCFSubCategory.Select("Fin_DCF_Category_Code = '' AND CategoryCode = '" & sCode & "'")
                                        If drSubCat.Length > 0 Then
                                            For iCt = 0 To drSubCat.Length - 1
                                                drSubCat(iCt).Item("Fin_DCF_Category_Code") = prmFinCode.Value
                                            Next
                                        End If
                                    End If
                                End If

                                'dtblDCFGrpEntity
                                If dtblDCFGrpEntity IsNot Nothing Then
                                    If dtblDCFGrpEntity.Rows.Count > 0 Then
                                        Dim drGrpEntity() As DataRow
                                        drGrpEntity = dtblDCFGrpEntity.Select("Fin_DCF_Category_Code = '' AND CategoryCode = '" & sCode & "'")
                                        If drGrpEntity.Length > 0 Then
                                            For iCt = 0 To drGrpEntity.Length - 1
                                                drGrpEntity(iCt).Item("Fin_DCF_Category_Code") = prmFinCode.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        'save the Cash Flow Sub Category data
                        Dim sFin_DCF_Category_Code_Temp As String
                        ' IIf picks the returned key for an inserted category and the existing key
                        ' for an updated one. Both arguments are evaluated, which is harmless here
                        ' because both are plain values.
                        sFin_DCF_Category_Code_Temp = IIf(sFinCode = "", prmFinCode.Value, sFinCode)
                        If pf_SaveSubCategory(sFin_DCF_Category_Code_Temp, dtblDCFCFSubCategory) = False Then
                            gf_SaveDCFCatMain = False
                            Exit Function
                        End If

                        'save the Group/Entity data
                        sFin_DCF_Category_Code_Temp = IIf(sFinCode = "", prmFinCode.Value, sFinCode)
                        If pf_SaveEntity(sFin_DCF_Category_Code_Temp, dtblGrpEntity, dtblDCFGrpEntity) = False Then
                            gf_SaveDCFCatMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_SaveDCFCatMain = False
        End Try
    End Function

    ''' <summary>
    ''' Retrieve the code of the DCF Category
    ''' </summary>
    ''' <param name="sFinCode">Finance Code from M_DCF_Category_Main table</param>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        ' Returns the stored, trimmed code for a category key within the group. It returns an
        ' empty string when no row matches or the query throws.
        Try
            gf_RetrieveRecord = ""
            Dim sSql As String = ""
            Dim ds As New DataSet
            'Retrieve the DCF Category code
            sSql = "SELECT Code FROM M_DCF_Category_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Fin_DCF_Category_Code = '" & sFinCode & "'"
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0).Item("Code"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Delete the sub category records of the DCF Category
    ''' </summary>
    ''' <param name="sFinCode">Finance Code from M_DCF_Category_Main table</param>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        ' Removes the category's detail rows through Finproc_M_DCF_Category_Detail_Delete. With an
        ' empty key it exits before setting a result, so it returns False. gf_SaveDCFCatMain calls
        ' it only for existing keys.
        Try
            'Define sql string and set adN command
            Dim sSqlCmd As String
            Dim prmParamField1 As SqlClient.SqlParameter
            If sFinCode = "" Then Exit Function

            prmParamField1 = New SqlClient.SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
            prmParamField1.Value = sFinCode
            sSqlCmd = "Finproc_M_DCF_Category_Detail_Delete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlCmd, prmParamField1)
            gf_DeleteRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Save the records of DCF Category Sub Category
    ''' </summary>
    ''' <param name="sFinCode">Finance Code from M_DCF_Category_Main table</param>
    ''' <param name="dtblDCFCFSubCategory">Datatable CFSubCategory</param>
    Private Function pf_SaveSubCategory(ByRef sFinCode As String, ByRef dtblDCFCFSubCategory As DataTable) As Boolean
        ' Inserts one detail link for each holding sub-category row whose category key equals
        ' sFinCode. With no matching rows it inserts nothing and returns True.
        Try
            'Declare and define used variable
            Dim aryDataRow() As DataRow
            Dim prmDCFCode As SqlClient.SqlParameter
            Dim prmCFSubCodeCode As SqlClient.SqlParameter
            Dim sSql As String
            pf_SaveSubCategory = True
            sSql = "Finproc_M_DCF_Category_DetailInsert"
            prmDCFCode = New SqlClient.SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
            prmCFSubCodeCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            aryDataRow = dtblDCFCFSubCategory.Select("Fin_DCF_Category_Code = '" & sFinCode & "'")
            If aryDataRow.Length > 0 Then
                For index As Integer = 0 To aryDataRow.Length - 1
                    prmDCFCode.Value = sFinCode
                    prmCFSubCodeCode.Value = Trim(IsDBStrNull(aryDataRow(index).Item("Fin_SubCategoryCode")))
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, prmDCFCode, prmCFSubCodeCode)
                Next
            End If
        Catch ex As Exception
            pf_SaveSubCategory = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Save the records of Group/Entity
    ''' </summary>
    ''' <param name="sFinCode">Finance Code from M_DCF_Category_Main table</param>
    ''' <param name="dtblGrpEntity">Datatable GrpEntity</param>
    ''' <param name="dtblDCFGrpEntity">Datatable DCF Category GrpEntity</param>
    Private Function pf_SaveEntity(ByRef sFinCode As String, ByRef dtblGrpEntity As DataTable, ByRef dtblDCFGrpEntity As DataTable) As Boolean
        ' Inserts a category-entity row for every group and entity loaded for the group, not only
        ' those on the sheet. IsDefault is True when the sheet has no row for this category,
        ' entity key and Yes/No flag. Otherwise it is False, and pf_SaveEntityDetail stores the
        ' sheet's transaction. Example: entities E1, E2 and E3 with only E2 listed for C1 give
        ' three rows; E1 and E3 are default, and E2 gets one detail row.
        Try
            'Declare and define used variable

            pf_SaveEntity = True
            Dim iReturnCode As Integer = 0
            Dim sSql As String
            Dim aryDataRow() As DataRow
            Dim prmDCFCode As SqlClient.SqlParameter
            Dim prmEntCode As SqlClient.SqlParameter
            Dim prmIsGroup As SqlClient.SqlParameter
            Dim prmIsDefault As SqlClient.SqlParameter
            Dim prmReturnCode As SqlClient.SqlParameter
            sSql = "Finproc_M_DCF_Category_EntityInsert"
            prmDCFCode = New SqlClient.SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
            prmEntCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            prmIsDefault = New SqlClient.SqlParameter("@IsDefault", SqlDbType.Bit)
            prmReturnCode = New SqlClient.SqlParameter("Fin_DCF_Entity_ReturnCode", SqlDbType.Int)

            'Insert a record for each group/entity
            With dtblGrpEntity

                For index As Integer = 0 To .Rows.Count - 1
                    Dim drAccountInfo As DataRow
                    drAccountInfo = .Rows(index)
                    iReturnCode = 0

                    prmDCFCode.Value = sFinCode
                    prmEntCode.Value = Trim(IsDBStrNull(drAccountInfo.Item("Fin_Entity_Main_Code")))
                    ' The Yes/No text from the entity list becomes the bit parameter. The filter
                    ' below compares the same text, which is what the group/entity pass copied
                    ' into IsGroup.
                    If (Trim(IsDBStrNull(drAccountInfo.Item("IsGroup"))) = "Yes") Then
                        prmIsGroup.Value = True
                    Else
                        prmIsGroup.Value = False
                    End If

                    ' Example: for category 7, entity 12 and flag Yes, the filter finds a sheet
                    ' row only if that row was mapped to the group entry. A row mapped to the
                    ' entity entry with the same key does not match.
                    aryDataRow = dtblDCFGrpEntity.Select("Fin_DCF_Category_Code = '" & sFinCode & "' AND " _
                                & "EntityCode = '" & prmEntCode.Value & "' AND " _
                                & "IsGroup = '" & Trim(IsDBStrNull(drAccountInfo.Item("IsGroup"))) & "'")
                    iReturnCode = aryDataRow.Length
                    If iReturnCode = 0 Then
                        prmIsDefault.Value = True
                    Else
                        prmIsDefault.Value = False
                    End If
                    ' After the call, this parameter's value is passed to pf_SaveEntityDetail as
                    ' the @Fin_DCF_Entity_Code of the detail row.
                    prmReturnCode.Direction = ParameterDirection.Output
                    prmReturnCode.Value = 0

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, prmDCFCode, prmEntCode, prmIsGroup, prmIsDefault, prmReturnCode)

                    If prmIsDefault.Value = False Then
                        If pf_SaveEntityDetail(sFinCode, prmEntCode.Value, Trim(IsDBStrNull(drAccountInfo.Item("IsGroup"))), prmReturnCode.Value, dtblDCFGrpEntity) = False Then
                            pf_SaveEntity = False
                            Exit Function
                        End If
                    End If

                Next

            End With
        Catch ex As Exception
            pf_SaveEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Save DCF Category Entity Detail Records(Insert/Update)
    ''' </summary>
    ''' <param name="sFin_DCF_Category_Code">Holding the Category Code</param>
    ''' <param name="sEntityCode">Holding the Entity Code</param>
    ''' <param name="sIsGroup">Holding the IsGroup value</param>
    ''' <param name="sFinCode">Finance Code of the DCF Category Entity record</param>
    ''' <param name="dtblDCFGrpEntity">Datatable DCF Category GrpEntity</param>
    ''' <remarks>
    ''' This function will be called from the routine " pf_SaveEntity"
    ''' </remarks>
    Private Function pf_SaveEntityDetail(ByRef sFin_DCF_Category_Code As String, ByRef sEntityCode As String, ByRef sIsGroup As String, _
                                        ByRef sFinCode As String, ByRef dtblDCFGrpEntity As DataTable) As Boolean
        ' Stores one transaction detail against an inserted category-entity row. When several
        ' sheet rows name the same category, entity and flag, only the first row's transaction key
        ' is used.
        Try
            'Declare and define used variable
            Dim aryDataRow() As DataRow
            Dim prmDCFEntCode As SqlClient.SqlParameter
            Dim prmTranxDescCode As SqlClient.SqlParameter
            Dim sSql As String
            pf_SaveEntityDetail = True
            'Category detail information
            sSql = "Finproc_M_DCF_Category_Entity_DetailInsert"
            prmDCFEntCode = New SqlClient.SqlParameter("@Fin_DCF_Entity_Code", SqlDbType.Int)
            prmTranxDescCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)

            'save detail record
            aryDataRow = dtblDCFGrpEntity.Select("Fin_DCF_Category_Code = '" & sFin_DCF_Category_Code & "' AND " _
                                                    & "EntityCode = '" & sEntityCode & "' AND " _
                                                    & "IsGroup = '" & sIsGroup & "'")
            If aryDataRow.Length > 0 Then
                prmDCFEntCode.Value = sFinCode
                prmTranxDescCode.Value = Trim(IsDBStrNull(aryDataRow(0).Item("Fin_DCF_TranxDesc_Code")))
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, prmDCFEntCode, prmTranxDescCode)
            End If
        Catch ex As Exception
            pf_SaveEntityDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Automation Export DCF Category Template"

    ''' <summary>
    '''   Generate excel template for DCF Category
    ''' </summary>
    ''' <param name="txtDefaultLoc">Location of the export file</param>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        ' Builds the template in these steps: resolve the file name, ask before overwriting, fill
        ' lDSExport from the database, render it to .xls, rename the sheets and write an audit
        ' entry. Any failure, including a file still open in Excel, is shown as a message and
        ' returns False.
        Try

            gf_ExportTemplate = True

            'Initiate Used variable
            Dim sExportLocation As String
            Dim sFileName As String

            'retrieve parameter values

            sExportLocation = txtDefaultLoc.Text.Trim()
            ' The default name is used when the box is ticked or the typed name is blank. Example:
            ' box unticked and name "catlist" gives "catlist". Box unticked and name blank gives
            ' "DCFCategory_Automation_ " followed by the group name.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim() = "" Then sFileName = "DCFCategory_Automation_ " & GroupName Else sFileName = txtFileName.Text.Trim()

            'Replace the special character in reference group name
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            'check to see if the filename entered by user is already exists. If yes, then ask user if 
            'they want to replace the existing file. If user choose cancel, then exit function
            If System.IO.File.Exists(sExportLocation & "\" & sFileName & ".xls") = True Then
                If gclsError.gf_DialogResult("OverWriteExcel") <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            'Call function to delete the data form dataset
            gf_ClearDatatable()

            'Initailze the data table
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            'Begin export process

            'add the filter information condition into the spreadsheet
            Dim sFilter As String = ""

            ' The viewer, dataset and report names go to gf_ExecuteExcel. It produces the .xls
            ' file that gf_ChangeWorksheetName then opens at the same location and name.
            Dim rvDCFCategory As New Microsoft.Reporting.WinForms.ReportViewer

            Dim sReportName As String = "DCFCategoryAutomation.rdlc"
            Dim sDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sFunctionName As String = "DCF_Catagory_Automation"
            Dim sCompanyName As String = "ABC"
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rvDCFCategory, lDSExport, sFunctionName, sDataSource, _
                                                             sReportName, sFileName, sCompanyName, sFilter, sExportLocation, "")

            'Change the worksheet names so that 
            'user will know what each sheet is used for
            gf_ChangeWorksheetName(sExportLocation, sFileName)
            'record activities into audit trail
            If gf_AuditTrialInsert(sFormName, sExportLocation, sFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' A file-in-use error is recognised by its message text and replaced with a shorter
            ' message. Other errors are shown as raised.
            Dim strError As String = ex.Message
            'Retrieve the right error message in case user open the excel template 
            'at the same time of export process
            If strError.Contains("The process cannot access the file") And strError.Contains("because it is being used by another process") Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Clear and define new column name for each datatable
    ''' </summary>
    Private Sub gf_ClearDatatable()
        ' Empties and redefines the six export tables. Columns are cleared too, so repeated calls
        ' do not hit duplicate column names. Exceptions are swallowed without a message.
        Try

            'Clear existing data
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportDCFSubCat.Rows.Clear()
            dtExportDCFSubCat.Columns.Clear()
            dtExportDCFEntity.Rows.Clear()
            dtExportDCFEntity.Columns.Clear()
            dtExportDCFTranxDesc.Rows.Clear()
            dtExportDCFTranxDesc.Columns.Clear()
            dtExportCFSubCat.Rows.Clear()
            dtExportCFSubCat.Columns.Clear()
            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()

            'Add column name for table dtExportMain
            With dtExportMain
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("CategoryDesc", Type.GetType("System.String"))
                .Columns.Add("TranxDescCode", Type.GetType("System.String"))
                .Columns.Add("TranxDesc", Type.GetType("System.String"))
            End With

            'Add column name for table dtExportDCFSubCat
            With dtExportDCFSubCat
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("CategoryDesc", Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", Type.GetType("System.String"))
                .Columns.Add("SubCategory", Type.GetType("System.String"))
            End With

            'Add column name for table dtExportDCFEntity
            With dtExportDCFEntity
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("CategoryDesc", Type.GetType("System.String"))
                .Columns.Add("Entity", Type.GetType("System.String"))
                .Columns.Add("TranxDescCode", Type.GetType("System.String"))
                .Columns.Add("TranxDesc", Type.GetType("System.String"))
                ' Etype carries 1 for group rows and 2 for entity rows from the export query,
                ' which also orders by it.
                .Columns.Add("Etype", Type.GetType("System.String"))
            End With

            'Add column name for table dtExportDCFTranxDesc
            With dtExportDCFTranxDesc
                .Columns.Add("TranxDescCode", Type.GetType("System.String"))
                .Columns.Add("TranxDesc", Type.GetType("System.String"))
            End With

            'Add column name for table dtExportCFSubCat
            With dtExportCFSubCat
                .Columns.Add("MainCategoryCode", Type.GetType("System.String"))
                .Columns.Add("MainCategory", Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", Type.GetType("System.String"))
                .Columns.Add("SubCategory", Type.GetType("System.String"))
            End With

            'Add column name for table dtExportEntity
            With dtExportEntity
                .Columns.Add("Fin_Entity_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("Etype", Type.GetType("System.String"))
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    '''    Initialize the data table to be used for export template; the real data got get from DB
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        ' Runs six group-scoped queries and copies each result row by row into its export table.
        ' An exception in any query reports the error and returns False, and gf_ExportTemplate
        ' then stops before rendering.
        Try

            gf_InitializeExportDataTable = True

            'initiate data dataset
            Dim sSql As String = ""
            Dim ds As New DataSet

            'Variable Definition

            Dim iCtr As Integer
            Dim drRowsIns As DataRow

            'dtExportMain
            sSql = "SELECT A.Code AS CategoryCode, A.Description AS CategoryDesc, B.Code AS TranxDescCode, " _
                    & "       B.Description AS TranxDesc FROM M_DCF_Category_Main A WITH (NOLOCK) INNER JOIN M_DCF_TranxDesc B WITH (NOLOCK) ON " _
                    & "     A.Fin_DCF_TranxDesc_Code = B.Fin_DCF_TranxDesc_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code"
            ' The inner join to M_DCF_TranxDesc means only categories with a matching transaction
            ' are listed, ordered by category code.
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCtr = 0 To .Rows.Count - 1
                                drRowsIns = dtExportMain.NewRow
                                drRowsIns.Item("CategoryCode") = .Rows(iCtr).Item("CategoryCode")
                                drRowsIns.Item("CategoryDesc") = .Rows(iCtr).Item("CategoryDesc")
                                drRowsIns.Item("TranxDescCode") = .Rows(iCtr).Item("TranxDescCode")
                                drRowsIns.Item("TranxDesc") = .Rows(iCtr).Item("TranxDesc")
                                dtExportMain.Rows.Add(drRowsIns)
                            Next
                        End If
                    End With
                End If
            End With

            'dtExportDCFSubCat
            sSql = "SELECT A.Code AS CategoryCode, A.Description AS CategoryDesc, SubCategoryCode, C.Description AS SubCategory " _
                    & "FROM M_DCF_Category_Main A WITH (NOLOCK) INNER JOIN M_DCF_Category_Detail B WITH (NOLOCK) ON " _
                    & "     A.Fin_DCF_Category_Code = B.Fin_DCF_Category_Code " _
                    & "     INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " _
                    & "WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code"
            ' Lists each category once per linked sub-category, so a category with no links does
            ' not appear in this table.
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCtr = 0 To .Rows.Count - 1
                                drRowsIns = dtExportDCFSubCat.NewRow
                                drRowsIns.Item("CategoryCode") = .Rows(iCtr).Item("CategoryCode")
                                drRowsIns.Item("CategoryDesc") = .Rows(iCtr).Item("CategoryDesc")
                                drRowsIns.Item("SubCategoryCode") = .Rows(iCtr).Item("SubCategoryCode")
                                drRowsIns.Item("SubCategory") = .Rows(iCtr).Item("SubCategory")
                                dtExportDCFSubCat.Rows.Add(drRowsIns)
                            Next
                        End If
                    End With
                End If
            End With

            'dtExportDCFEntity
            sSql = "SELECT A.Code AS CategoryCode, A.Description AS CategoryDesc, B.Description AS Entity, " _
                & "       C.Code AS TranxDescCode, C.Description AS TranxDesc, Etype " _
                & "FROM     ( " _
                & "        SELECT A.Fin_DCF_Category_Code, Code, Description, EntityCode, " _
                & "               CASE WHEN ISNULL(IsGroup,0) = 0 THEN 'No' ELSE 'Yes' END AS YN, " _
                & "               C.Fin_DCF_TranxDesc_Code " _
                & "        FROM M_DCF_Category_Main A WITH (NOLOCK) INNER JOIN M_DCF_Category_Entity B WITH (NOLOCK) ON " _
                & "             A.Fin_DCF_Category_Code = B.Fin_DCF_Category_Code " _
                & "             INNER JOIN M_DCF_Category_Entity_Detail C WITH (NOLOCK) ON " _
                & "             B.Fin_DCF_Entity_Code = C.Fin_DCF_Entity_Code " _
                & "        WHERE A.GroupCode = '" & GroupId & "' " _
                & "    ) A " _
                & "    INNER JOIN " _
                & "    ( " _
                & "        SELECT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'Yes' AS Fin_Entity_Main_Code, " _
                & "               B.Description, 1 AS Etype " _
                & "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " _
                & "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " _
                & "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " _
                & "        UNION ALL " _
                & "        SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No' AS Fin_Entity_Main_Code, " _
                & "               Description, 2 AS Etype " _
                & "        FROM M_Entity_Main WITH (NOLOCK) " _
                & "        WHERE Group_Code = '" & GroupId & "' " _
                & "    ) B ON " _
                & "    CAST(A.EntityCode AS NVARCHAR) + '|' + YN = B.Fin_Entity_Main_Code " _
                & "    INNER JOIN M_DCF_TranxDesc C WITH (NOLOCK) ON A.Fin_DCF_TranxDesc_Code = C.Fin_DCF_TranxDesc_Code " _
                & "WHERE GroupCode = '" & GroupId & "' ORDER BY A.Code, Etype, B.Description"
            ' Subquery A pairs each category-entity detail with its entity key and a Yes/No flag,
            ' where a null IsGroup counts as No. Subquery B lists groups and entities keyed as
            ' "id|Yes" and "id|No". Joining on the built key gives group rows the group
            ' description and entity rows the entity description; EntityCode 12 with IsGroup 1
            ' joins "12|Yes". An entity appears only when a detail row exists, which the import
            ' writes only for entities named on the sheet.
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCtr = 0 To .Rows.Count - 1
                                drRowsIns = dtExportDCFEntity.NewRow
                                drRowsIns.Item("CategoryCode") = .Rows(iCtr).Item("CategoryCode")
                                drRowsIns.Item("CategoryDesc") = .Rows(iCtr).Item("CategoryDesc")
                                drRowsIns.Item("Entity") = .Rows(iCtr).Item("Entity")
                                drRowsIns.Item("TranxDescCode") = .Rows(iCtr).Item("TranxDescCode")
                                drRowsIns.Item("TranxDesc") = .Rows(iCtr).Item("TranxDesc")
                                drRowsIns.Item("Etype") = .Rows(iCtr).Item("Etype")
                                dtExportDCFEntity.Rows.Add(drRowsIns)
                            Next
                        End If
                    End With
                End If
            End With

            'dtExportDCFTranxDesc
            sSql = "SELECT Code AS TranxDescCode, Description AS TranxDesc " _
                    & "FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
            ' Lists every transaction of the group, ordered by code, for the reference sheet.
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCtr = 0 To .Rows.Count - 1
                                drRowsIns = dtExportDCFTranxDesc.NewRow
                                drRowsIns.Item("TranxDescCode") = .Rows(iCtr).Item("TranxDescCode")
                                drRowsIns.Item("TranxDesc") = .Rows(iCtr).Item("TranxDesc")
                                dtExportDCFTranxDesc.Rows.Add(drRowsIns)
                            Next
                        End If
                    End With
                End If
            End With

            'dtExportCFSubCat
            sSql = "SELECT DISTINCT MainCategoryCode, A.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory " _
                    & "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " _
                    & "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " _
                    & "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " _
                    & "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON C.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " _
                    & "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " _
                    & "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " _
                    & "WHERE A.GroupCode = '" & GroupId & "' AND MainCategoryCode IN (2,3,8) AND " _
                    & "      COA_LevelOne_Code IN (10, 20, 25, 30, 36, 40, 60, 70, 80, 90, 91, 96) AND " _
                    & "      Fin_COA_Code NOT IN (SELECT Fin_COA_Code FROM M_GroupProfile_CFProfDiscOps WITH (NOLOCK) " _
                    & "                           WHERE GroupCode = '" & GroupId & "') ORDER BY MainCategoryCode, SubCategoryCode"
            ' Uses the same joins and filters as gf_ValidatedCFSubCat, so this reference list
            ' matches what the import accepts.
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCtr = 0 To .Rows.Count - 1
                                drRowsIns = dtExportCFSubCat.NewRow
                                drRowsIns.Item("MainCategoryCode") = .Rows(iCtr).Item("MainCategoryCode")
                                drRowsIns.Item("MainCategory") = .Rows(iCtr).Item("MainCategory")
                                drRowsIns.Item("SubCategoryCode") = .Rows(iCtr).Item("SubCategoryCode")
                                drRowsIns.Item("SubCategory") = .Rows(iCtr).Item("SubCategory")
                                dtExportCFSubCat.Rows.Add(drRowsIns)
                            Next
                        End If
                    End With
                End If
            End With

            'dtExportEntity
            sSql = ";WITH tblTemp(Fin_Entity_Main_Code, Description, Etype) AS " _
                    & "    ( " _
                    & "        SELECT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'Yes', B.Description, 1 " _
                    & "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " _
                    & "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " _
                    & "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " _
                    & "        UNION ALL " _
                    & "        SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, 2 " _
                    & "        FROM M_Entity_Main WITH (NOLOCK) " _
                    & "        WHERE Group_Code = '" & GroupId & "' " _
                    & "    ) SELECT * FROM tblTemp ORDER BY Etype, Description"
            ' The key column here carries "id|Yes" or "id|No" text, unlike the plain keys in
            ' dtblGrpEntity on import. The import matches groups and entities by description, so
            ' this column is not read back.
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCtr = 0 To .Rows.Count - 1
                                drRowsIns = dtExportEntity.NewRow
                                drRowsIns.Item("Fin_Entity_Main_Code") = .Rows(iCtr).Item("Fin_Entity_Main_Code")
                                drRowsIns.Item("Description") = .Rows(iCtr).Item("Description")
                                drRowsIns.Item("Etype") = .Rows(iCtr).Item("Etype")
                                dtExportEntity.Rows.Add(drRowsIns)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Change the spreadsheet sheet names to the DCF Category worksheet names so that 
    ''' user will know what each sheet is used for.
    ''' </summary>
    ''' <param name="strExportPath">Holding file export path</param>
    ''' <param name="strFileName">Holding export file name</param>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        'initiate Excel processing variable
        Dim xlsApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        ' Opens the rendered workbook through Excel interop and renames the six sheets. It also
        ' adds titles to the three reference sheets, turns gridlines on, selects the first sheet
        ' and saves. It expects sheets named Sheet1 to Sheet6; a missing one throws, and the Catch
        ' releases Excel and rethrows to gf_ExportTemplate.
        Dim xlsWB As Microsoft.Office.Interop.Excel.Workbook
        Dim xlsWS1, xlsWS2, xlsWS3, xlsWS4, xlsWS5, xlsWS6, xlsWS7 As Microsoft.Office.Interop.Excel.Worksheet
        Try
            'Open existing Excel workbook file

            xlsWB = xlsApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            'Change sheet name to display DCF Category in sheet1
            xlsWS1 = xlsWB.Sheets.Item("Sheet1")
            ' Sheet1 keeps its first row, while sheets 2 to 6 lose theirs below.
            xlsWS1.Name = strDCFCatWSName
            xlsWS1.Tab.ColorIndex = 6 '6 is yellow color
            'Change sheet name to display DCF Category Sub Category in sheet2
            xlsWS2 = xlsWB.Sheets.Item("Sheet2")
            With xlsWS2
                ' The range from A1 to A1 with EntireRow deletes the whole first row before the
                ' sheet is renamed.
                .Range("A" & 1, "A" & 1).EntireRow.Delete()
                .Name = strDCFCFSubCatWSName
                .Tab.ColorIndex = 6 '6 is yellow color
            End With
            xlsWS3 = xlsWB.Sheets.Item("Sheet3")
            With xlsWS3
                .Range("A" & 1, "A" & 1).EntireRow.Delete()
                .Name = strDCFCatEntityWSName
                .Tab.ColorIndex = 6 '6 is yellow color
            End With
            xlsWS4 = xlsWB.Sheets.Item("Sheet4")
            With xlsWS4
                .Range("A" & 1, "A" & 1).EntireRow.Delete()
                ' After the first row is deleted, rows are inserted at A1 for the bold title and
                ' at A2 for a blank line. The listing then starts on the third row.
                .Name = strDCFTranxDescWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "DCF Transaction Setup Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            xlsWS5 = xlsWB.Sheets.Item("Sheet5")
            With xlsWS5
                .Range("A" & 1, "A" & 1).EntireRow.Delete()
                .Name = strCFSubCatWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Sub Category Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With
            xlsWS6 = xlsWB.Sheets.Item("Sheet6")
            With xlsWS6
                .Range("A" & 1, "A" & 1).EntireRow.Delete()
                .Name = strGrpEntityWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Group/Entity Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines belongs to the window, not the sheet, so each sheet is activated in
            ' turn before the setting is applied.
            For Each xlsWS7 In xlsWB.Worksheets
                xlsWS7.Activate()
                xlsApp.ActiveWindow.DisplayGridlines = True
            Next
            'set first sheet focused when open excel
            xlsWS1.Select()

            'Force resave of workbook to save without confirmation
            xlsApp.DisplayAlerts = False
            'Save the workbook to excel file
            xlsWB.Save()

            ' Excel is released after the save so the file is not left held by the interop
            ' instance.
            gf_KillExcelProcess(xlsApp, xlsWB)
        Catch Exp As Exception
            'Change alert setting, close and release Excel objects in memory
            xlsApp.DisplayAlerts = False
            ' Alerts are turned off so closing does not prompt. Throw then passes the original
            ' error on to gf_ExportTemplate for display.
            gf_KillExcelProcess(xlsApp, xlsWB)
            Throw
        End Try

    End Function

#End Region

#Region "Check User's Securities"

    ''' <summary>
    ''' This function is used to check Process user's security
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        ' Checks whether the current user group may run the "ImportCFTransDesc" process form and
        ' returns that answer. Exceptions are reported and return False.
        Try
            gf_ValidateBatchProcessUserSecurities = True
            'Initiate variable
            Dim sForm As String
            Dim sGrpCode As String
            'Initiate form
            sForm = "ImportCFTransDesc"
            Dim blnImportCFTrans As Boolean

            ' UserGroupId is copied into a local, passed by reference and copied back, so any
            ' change the check makes to the group code is kept.
            sGrpCode = UserGroupId
            blnImportCFTrans = gf_ValidateAllowProcessForm(sForm, sGrpCode)
            UserGroupId = sGrpCode

            gf_ValidateBatchProcessUserSecurities = blnImportCFTrans

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

End Class

#End Region
