' Imports and exports a workbook that maps OCI main transactions, their sub transactions and
' optional Chart of Accounts level four links. On import, Excel interop is used only to find the
' Add_OCITranx sheet and its last row. The sheet is then read into a DataSet and checked twice:
' once for cell format and once against the database. Both passes write into one error table, and
' rows that pass are staged in three DataTables. The staged tables are saved in one transaction:
' main rows first, since their new keys are copied into sub rows, then sub rows and COA details.
' Export fills lDSExport, renders it to a workbook and renames its sheets to the names import
' expects.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Builds on clsData, but the overridable members below are empty. All the real work goes through
''' gf_ImportOCITranx, gf_ExportTemplate and their private helpers, which share the fields declared
''' here.
''' </summary>
Public Class clsAutomationOCITranx
    Inherits FMergeBusiness.clsData
    Private pclsOtherCategory As New FMergeBusiness.clsOtherCategory
    Private pclsOtherSubCategory As New FMergeBusiness.clsOtherSubCategory
    ''' <summary>
    ''' Used only by the export path, which passes lDSExport to its gf_ExecuteExcel to render the
    ''' report into a workbook.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the Excel helpers the import relies on: finding the last used row, deleting the
    ''' error sheet, and opening the sheet as a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Records each validation error as a row in the error table and later writes that table into
    ''' the workbook as a worksheet.
    ''' </summary>
    Private pclsAutomationEntReference As New clsAutomationEntReference
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' The same name is passed both when the error sheet is deleted before validation and when
    ''' errors are exported, so each import run handles the sheet the previous run wrote.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"      'hardcoded error worksheet name
    ''' <summary>
    ''' Import accepts a workbook only if it has a sheet with this name, compared
    ''' case-insensitively. Export renames the report's first sheet to this name, so an exported
    ''' template can be imported back unchanged.
    ''' </summary>
    Private strAddOCITranxWSName As String = "Add_OCITranx"

    '===========Export Dataset''Start
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The three export tables are created once, together with the dataset, and live as long as the
    ''' object. gf_ClearDatatable empties them and rebuilds their columns before every export, so a
    ''' second export on the same instance does not append to the first.
    ''' </summary>
    Private dtExportMain As System.Data.DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportTranxType As System.Data.DataTable = lDSExport.Tables.Add("dtExportTranxType")
    Private dtExportCOA As System.Data.DataTable = lDSExport.Tables.Add("dtExportCOA")

#Region "Main Function"
    ''' <summary>
    ''' These overrides have no body. The Boolean ones return False, the default value of an
    ''' unassigned function result, and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "Validation and Processing Procedure"
    'This should be part of Button Validation @ mdiform
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        ' Form-level check done before any file work. It clears old markers, then stops at the
        ' first failing control and marks it through the ErrorProvider, returning False. Any
        ' exception is also reported as False.
        Try
            gf_Validate = True

            'Clear error message
            ErrorProvider.Clear()

            ' A target folder or file path is needed for both import and export.
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' A file name is needed only when exporting (blnImport False) with the default-name
            ' box unticked. Import takes its path from txtDefaultLoc alone.
            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        Finally

        End Try
    End Function

    'This function should be part of the mainform
    Public Function gf_ImportOCITranx(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        ' Runs the whole import. The steps are: locate the sheet through interop, load it with
        ' gf_ExcelConnection, check headers, run the format pass, run the database pass, check for
        ' re-import, then save inside a transaction. Every failure sets the result to False,
        ' resets the progress bar and exits, so later steps can assume all earlier ones succeeded.
        Dim bln_IsOCITranxsheet As Boolean 'use for checking whether incorrect excel is selected or not

        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlWb As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWs As Microsoft.Office.Interop.Excel.Worksheet

        'Default file path  
        Dim strFilePath As String
        'File Name
        Dim strDefaultFileName As String

        Dim lCounter As Integer
        Dim iTotalRows As Integer
        Dim dsOri As DataSet
        Dim dtOri As DataTable
        Dim lErrMsg As String
        'Progress Bar
        Dim bln_FileCorrect As Boolean
        Dim bln_Yes As Boolean

        ' Collects errors from both validation passes. If it is non-empty after a pass, its rows
        ' are exported to the ErrorList sheet instead of saving anything.
        Dim ldtError As New DataTable

        ' These three staging tables are filled by gf_ValidatedImportOCITranxExcel and then read
        ' and updated in place by the two save functions. The updates copy newly created database
        ' keys from parent rows into child rows.
        Dim dtblOtherCategory As New DataTable 'tbl_OtherCategory table
        Dim dtblOtherSubCategory As New DataTable 'tbl_OtherSubCategory Table
        Dim dtblOtherSubCategoryDetail As New DataTable 'tbl_COA mapping with sub code 

        Dim lindex As Integer

        Dim sReturCode As String 'Return value from validation process

        Dim aryTranxType As String()
        Dim iArrayTranxypeIndex As Integer
        Dim strTranxTypeY As String
        Dim strTranxTypeC As String
        Dim strTranxTypeD As String

        Try
            ' The result starts True, and every failure branch below overwrites it with False
            ' before leaving.
            gf_ImportOCITranx = True
            bln_Yes = True
            dsOri = New DataSet
            bln_IsOCITranxsheet = False 'set default value for existing of tblAccount worksheet = false
            ldtError = New DataTable
            dtOri = New DataTable
            dtblOtherCategory = New DataTable
            dtblOtherSubCategory = New DataTable
            dtblOtherSubCategoryDetail = New DataTable

            'Pass in the excel file path entered by user into local variable 
            strFilePath = txtDefaultLoc.Text.Trim
            strDefaultFileName = "" 'Needed to store return error value from function
            ' The increments along a successful path are 10+5+28+2+28+2+5+5, which makes 85. The
            ' bar is then set straight to 100 after commit.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            ldtError.Rows.Clear()
            ldtError.Columns.Clear()
            'Add column 
            With ldtError
                ' The column layout is what gf_ExportErrorWorkSheet receives.
                ' ps_ImportRefEntityExcelValidation fills one row per failing cell.
                .Columns.Add("ColumnIndex", System.Type.GetType("System.String"))
                .Columns.Add("RowCode", System.Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", System.Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", System.Type.GetType("System.String"))
            End With

            ' The staging tables need their columns before the database pass adds rows to them.
            gf_BuildImportDataTable(dtblOtherCategory, dtblOtherSubCategory, dtblOtherSubCategoryDetail)

            lindex = 0
            'Check for .xls electronic file
            lindex = strFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If (lindex = -1) Then
                strFilePath = strFilePath & ".xls"
            End If

            ' When the check fails, strDefaultFileName carries back the message that is shown to
            ' the user.
            If clsExtended.gf_ValidateExcelFileIsOpen(strFilePath, strDefaultFileName) = False Then
                gclsError.gf_ErrorHandler(strDefaultFileName, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                gf_ImportOCITranx = False
                Exit Function
            End If

            ' The workbook is opened only to confirm the sheet name and count rows. The data
            ' itself is read later through gf_ExcelConnection.
            xlApp.IgnoreRemoteRequests = True
            xlWb = xlApp.Workbooks.Open(strFilePath)

            'Check if tblAccount worksheet exists or not
            For Each xlWs In xlWb.Worksheets
                ' Matches the sheet name case-insensitively. The loop keeps running after a match,
                ' so the flag only records whether some sheet matched.
                If xlWs.Name.ToLower = strAddOCITranxWSName.ToLower Then
                    bln_IsOCITranxsheet = True
                End If
            Next
            If bln_IsOCITranxsheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                gf_ImportOCITranx = False
                Exit Function
            End If
            ' A last row of 1 means nothing lies below the first row, which the code treats as an
            ' empty sheet.
            iTotalRows = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlWs, strAddOCITranxWSName)
            If iTotalRows = 1 Then
                gclsError.gf_ErrorHandler("NoData", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                gf_ImportOCITranx = False
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                Exit Function
            End If

            ' The error sheet from an earlier run is removed, and the interop objects are handed
            ' to gf_KillExcelProcess before the sheet is opened again through the DataSet path.
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWb, xlWs, strFilePath, strErrorWsNme)
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            ' OLE DB addresses a worksheet as its name followed by "$". The last row found above
            ' is passed along with the range argument "H".
            If pclsAutomationCOA.gf_ExcelConnection(strFilePath, strAddOCITranxWSName & "$", dsOri, iTotalRows, "H") Then
                'Check whether For Each imported Column in the excel match with the captioned sort by the column number
                bln_FileCorrect = gf_ValidateOCITranxExcelColumnName(dsOri)
                ' A header mismatch stops the import before any row checks. The later passes read
                ' columns by the names the header check assigns, so they cannot run on a sheet
                ' that failed it.
                If bln_FileCorrect = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportOCITranx = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportOCITranx = False
                Exit Function
            End If
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            
            'Retrieve the total number of records in database which will compared. If null,0 will be entered as length
            iTotalRows = 0
            ' iTotalRows is reused here for the number of data rows actually loaded, which can
            ' differ from the last-row figure found through interop.
            With dsOri
                If .Tables.Count > 0 Then
                    'DataTable = click on Workbooks Sheet and go to the data
                    With .Tables(0)
                        iTotalRows = .Rows.Count
                    End With
                End If
            End With

            If iTotalRows = 0 Then
                gclsError.gf_ErrorHandler("NoData", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                gf_ImportOCITranx = False
                Exit Function
            End If
            ' This is the format pass. Whether to continue is decided by the error table's row
            ' count, not by this call's return value.
            pf_ImportOCITranxExcelValidation(dsOri, ldtError, strAddOCITranxWSName)

            ProgressBar.Increment(28)
            System.Windows.Forms.Application.DoEvents()
            'If error exists, display error message
            If ldtError.Rows.Count > 0 Then
                ' The errors are written into the workbook itself, so the user can open the same
                ' file to see which cells failed.
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFilePath, ldtError, strErrorWsNme, strAddOCITranxWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportOCITranx = False
                Exit Function
            End If
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            ldtError.Rows.Clear()
            ' A False result with no logged rows comes from the exception branch of the database
            ' pass, which has already shown its error, so the import stops quietly. A False result
            ' with logged rows falls through to the error-sheet export below.
            If gf_ValidatedImportOCITranxExcel(dsOri, ldtError, dtblOtherCategory, dtblOtherSubCategory, dtblOtherSubCategoryDetail, strAddOCITranxWSName) = False AndAlso ldtError.Rows.Count = 0 Then
                ProgressBar.Value = 0
                gf_ImportOCITranx = False
                Exit Function
            End If
            ProgressBar.Increment(28)
            System.Windows.Forms.Application.DoEvents()
            ' These are errors from the database pass: duplicate codes or descriptions, unknown
            ' transaction types, or COA pairs that do not exist.
            If ldtError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFilePath, ldtError, strErrorWsNme, strAddOCITranxWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportOCITranx = False
                Exit Function
            End If
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            ldtError.Rows.Clear()
            
            ' Without "allow reimport", the import is refused if any staged main or sub row
            ' already matched an existing record by code and description. For example, one matched
            ' main row and zero matched sub rows give iCount 1, and the import aborts.
            If chkAllowReimport.Checked = False Then
                Dim iCount As Integer = 0
                Dim ldrCheckList1 As DataRow()
                Dim ldrCheckList2 As DataRow()

                ' A non-empty Fin_ key in the staging tables means the database lookup found the
                ' record, so saving would update it rather than insert it.
                ldrCheckList1 = dtblOtherCategory.Select("Fin_OtherCategoryCode <> ''")
                iCount = iCount + ldrCheckList1.Length
                ldrCheckList2 = dtblOtherSubCategory.Select("Fin_OtherSubCategoryCode <> ''")
                iCount += ldrCheckList2.Length

                If iCount > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportOCITranx = False
                    Exit Function
                End If
            End If
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Begin Trans------------------------------------------------------------------------------------
            clsConnection.gf_BeginTrans()

            'Add Audit Trail when user begin import data
            'NOTE: For other import processing, this block should be only execute once if the action is not importing line by line StrExcelFileName
            If clsExtended.gf_AuditTrialInsert(sFormName, strFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True) = False Then
                ' The audit insert runs inside the transaction, so a failure here rolls back with
                ' nothing else written yet.
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsConnection.gf_RollbackTrans()
                ProgressBar.Value = 0
                gf_ImportOCITranx = False
                Exit Function
            End If

            ' Main rows must be saved first. Inserting them returns new Fin_OtherCategoryCode
            ' values, which gf_SaveOCIMainTranx writes into the staged sub rows that the next call
            ' sends as their parent key.
            If gf_SaveOCIMainTranx(dtblOtherCategory, dtblOtherSubCategory) = False Then
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportOCITranx = False
                Exit Function
            End If
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            ' Sub rows and their COA detail rows are saved together. A failure rolls back the main
            ' rows saved just above as well.
            If gf_SaveOCISubTranx(dtblOtherSubCategory, dtblOtherSubCategoryDetail) = False Then
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportOCITranx = False
                Exit Function
            End If
            ' The commit is reached only when the audit entry, all main rows and all sub rows
            ' succeeded.
            clsConnection.gf_CommitTrans()
            ProgressBar.Value = 100
            'Commit---------------------------------------------------------------------------------

            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' The interop objects are handed to gf_KillExcelProcess again here, because an
            ' exception may occur while the workbook is still open through interop.
            gclsError.gf_ErrorHandler(ex.Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
            gf_ImportOCITranx = False
        End Try
    End Function

    ''' <summary>
    ''' Defines the staging schema. Each Fin_ column holds a database key, or an empty string for a
    ''' record that does not exist yet. The sub table also carries its parent's Fin_ key and code so
    ''' the main save can fill the key in later.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblOtherCategory As DataTable, ByRef dtblOtherSubCategory As DataTable, ByRef dtblOtherSubCategoryDetail As DataTable)
        With dtblOtherCategory
            .Columns.Add("Fin_OtherCategoryCode", GetType(String))
            .Columns.Add("OtherCategoryCode", GetType(String))
            .Columns.Add("OtherCategory", GetType(String))
            .Columns.Add("TransType", GetType(String))
        End With
        With dtblOtherSubCategory
            .Columns.Add("Fin_OtherSubCategoryCode", GetType(String))
            .Columns.Add("OtherSubCategoryCode", GetType(String))
            .Columns.Add("OtherSubCategory", GetType(String))
            .Columns.Add("Fin_OtherCategoryCode", GetType(String))
            .Columns.Add("OtherCategoryCode", GetType(String))
            .Columns.Add("OtherCategory", GetType(String))
        End With

        With dtblOtherSubCategoryDetail
            ' Detail rows are keyed by sub code plus a COA key. One sub code can have several
            ' detail rows, one for each sheet row that names a COA pair.
            .Columns.Add("Fin_OtherSubCategoryCode", GetType(String))
            .Columns.Add("OtherSubCategoryCode", GetType(String))
            .Columns.Add("OtherSubCategory", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the first seven header captions, compared in lower case, against fixed texts. Each
    ''' matching column is renamed to the internal name that both validation passes use. All seven
    ''' are checked even after one mismatch, and any mismatch gives False.
    ''' </summary>
    Private Function gf_ValidateOCITranxExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateOCITranxExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    'DataTable = click on Workbooks Sheet and go to the data
                    With .Tables(0)
                        ' With no data rows, nothing is checked or renamed and the result stays
                        ' True. The caller's own row count then stops the import as "NoData".
                        If .Rows.Count > 0 Then
                            'Record of Excel
                            If .Columns(0).Caption.ToString.ToLower <> "oci main transaction code" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                ' The renamed column names are what the later passes index by. A
                                ' header that fails here leaves its column under its original
                                ' caption.
                                .Columns(0).ColumnName = "OtherCategoryCode"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "oci main transaction description" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "OtherCategory"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "oci main transaction type" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "TransType"
                            End If
                            If .Columns(3).Caption.ToString.ToLower <> "oci sub transaction code" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "OtherSubCategoryCode"
                            End If
                            If .Columns(4).Caption.ToString.ToLower <> "oci sub transaction description" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "OtherSubCategory"
                            End If
                            ' The caption must include the "(optional)" suffix exactly. Only the
                            ' cell values in the two COA columns may be left blank.
                            If .Columns(5).Caption.ToString.ToLower <> "chart of accounts level four code (optional)" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "COA_Code"
                            End If
                            If .Columns(6).Caption.ToString.ToLower <> "chart of accounts level four description (optional)" Then
                                gf_ValidateOCITranxExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "Level4"
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A sheet with fewer than seven columns throws on the index lookups above and ends up
            ' here as False.
            gf_ValidateOCITranxExcelColumnName = False
        End Try
    End Function

#Region "Functions related to Excel File Import Validation - For Each Row"
    'Incorporating below data validation
    Private Function pf_ImportOCITranxExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        ' This is the format pass. For each data row it checks blanks, lengths and spaces column
        ' by column and logs every failure as a separate error row. The bln_validateOk flag makes
        ' later column groups run only when the earlier groups passed, so one row can log several
        ' errors in columns A and B but never reach later columns after a failure.
        Dim i As Integer 'row count of dataset
        Dim strParamString As String
        Dim bln_validateOk As Boolean
        Dim i_TransItem As Integer
        Try
            pf_ImportOCITranxExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    'DataTable = click on Workbooks Sheet and go to the data
                    With .Tables(0)
                        'Check if no records are found   
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                            pf_ImportOCITranxExcelValidation = False
                            Exit Function
                        End If
                        'Validation of Excel Record
                        For i = 0 To .Rows.Count - 1
                            ' The flag is reset for each row, so a failure in one row does not
                            ' hide the checks of the next row.
                            bln_validateOk = True
                            'Column "OtherCategoryCode (#Oci Main Tranx. Code)" validation-------------------------------------------------------------------------------------
                            'Value cannot be blank   
                            If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategoryCode")).Length = 0 Then
                                ' The arguments passed are the sheet column letter, the row number
                                ' (i + 1), the sheet name, a code string and a detail text. Row 0
                                ' of the DataTable is therefore reported as 1.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (i + 1), sOriWorksheetName, "0", "OCI Main Transaction Code")
                                pf_ImportOCITranxExcelValidation = False
                                bln_validateOk = False
                            End If
                            ' Skipping blank values here keeps the length and space checks from
                            ' calling Substring on an empty string.
                            If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategoryCode")) <> "" Then
                                'Value cannot be longer than six (6)
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategoryCode")).Length > 6 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (i + 1), sOriWorksheetName, "1", "six (6)")
                                    pf_ImportOCITranxExcelValidation = False
                                    bln_validateOk = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategoryCode")).Length > 0 Then
                                    'Value contains leading and ending spacing
                                    strParamString = .Rows(i).Item("OtherCategoryCode").ToString.Substring(0, 1)
                                    If strParamString = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (i + 1), sOriWorksheetName, "2", "OCI Main Transaction Code")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    Else
                                        'Vlue must not contains space
                                        strParamString = .Rows(i).Item("OtherCategoryCode").ToString
                                        If strParamString.Contains(" ") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (i + 1), sOriWorksheetName, "16", clsError.resourcesError.GetString("CodeWithSpace"))
                                            pf_ImportOCITranxExcelValidation = False
                                            bln_validateOk = False
                                        End If
                                    End If

                                End If
                            End If
                            'Column "OtherCategory (OCI Main Tranx. Description)" validation------------------------------------------------------------------------------------------
                            'Value cannot be blank
                            If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategory")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (i + 1), sOriWorksheetName, "0", "OCI Main Transaction Description")
                                pf_ImportOCITranxExcelValidation = False
                                bln_validateOk = False
                            End If
                            ' Descriptions may contain inner spaces, but leading and trailing
                            ' spaces are checked separately, so " Cash " logs two errors.
                            If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategory")) <> "" Then
                                'Value cannot be longer than one handred characters
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategory")).Length > 100 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (i + 1), sOriWorksheetName, "1", "100")
                                    pf_ImportOCITranxExcelValidation = False
                                    bln_validateOk = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategory")).Length > 0 Then
                                    'Value must not contains leading and ending space
                                    strParamString = .Rows(i).Item("OtherCategory").ToString.Substring(0, 1)
                                    If strParamString = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (i + 1), sOriWorksheetName, "2", "OCI Main Transaction Description")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    End If

                                    ' Takes the last character: for "Cash " with length 5,
                                    ' Substring(4, 1) is the trailing space.
                                    strParamString = .Rows(i).Item("OtherCategory").ToString.Substring(.Rows(i).Item("OtherCategory").ToString.Length - 1, 1)
                                    If strParamString = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (i + 1), sOriWorksheetName, "43", "OCI Main Transaction Description")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    End If
                                End If
                            End If
                            ' The transaction type is only checked for being present here. Whether
                            ' the type is one of the allowed values is checked later against the
                            ' database.
                            If bln_validateOk = True Then
                                'Column "Transaction Type" validation---------------------------------------------------------------------------------------------------------------
                                If clsExtended.IsDBStrNull(.Rows(i).Item("TransType")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (i + 1), sOriWorksheetName, "0", "OCI Main Transaction Type")
                                    pf_ImportOCITranxExcelValidation = False
                                    bln_validateOk = False
                                End If
                            End If
                            'Column "OtherSubCategoryCode (#Oci Sub Tranx. Code)" validation---------------------------------------------------------------------------------------------------------
                            If bln_validateOk = True Then
                                'Value cannot be blank
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategoryCode")).Length = 0 Then
                                    ' Sub code checks mirror the main code checks, except that the
                                    ' length limit is eight characters instead of six.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWorksheetName, "0", "OCI Sub Transaction Code")
                                    pf_ImportOCITranxExcelValidation = False
                                    bln_validateOk = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategoryCode")) <> "" Then
                                    'Value cannot be longer than eight (8)
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategoryCode")).Length > 8 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWorksheetName, "1", "eight (8)")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategoryCode")).Length > 0 Then
                                        'Value contains leading and ending spacing
                                        strParamString = .Rows(i).Item("OtherSubCategoryCode").ToString.Substring(0, 1)
                                        If strParamString = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWorksheetName, "2", "OCI Sub Transaction Code")
                                            pf_ImportOCITranxExcelValidation = False
                                            bln_validateOk = False
                                        Else
                                            strParamString = .Rows(i).Item("OtherSubCategoryCode").ToString
                                            If strParamString.Contains(" ") Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWorksheetName, "16", clsError.resourcesError.GetString("CodeWithSpace"))
                                                pf_ImportOCITranxExcelValidation = False
                                                bln_validateOk = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Column "OtherSubCategory (OCI Sub Tranx. Description)" validation--------------------------------------------------------------------------------------------------------------
                                'Value cannot be blank
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategory")).Length = 0 Then
                                    ' Sub description rules match the main description rules: not
                                    ' blank, at most 100 characters, no leading or trailing space.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWorksheetName, "0", "OCI Sub Transaction Description")
                                    pf_ImportOCITranxExcelValidation = False
                                    bln_validateOk = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategory")) <> "" Then
                                    'Value cannot be longer than one handred characters
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategory")).Length > 100 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWorksheetName, "1", "100")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategory")).Length > 0 Then
                                        'Value must not contains leading and ending space
                                        strParamString = .Rows(i).Item("OtherSubCategory").ToString.Substring(0, 1)
                                        If strParamString = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWorksheetName, "2", "OCI Sub Transaction Description")
                                            pf_ImportOCITranxExcelValidation = False
                                            bln_validateOk = False
                                        End If

                                        strParamString = .Rows(i).Item("OtherSubCategory").ToString.Substring(.Rows(i).Item("OtherSubCategory").ToString.Length - 1, 1)
                                        If strParamString = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWorksheetName, "43", "OCI Sub Transaction Description")
                                            pf_ImportOCITranxExcelValidation = False
                                            bln_validateOk = False
                                        End If
                                    End If
                                End If
                            End If
                            If bln_validateOk = True Then
                                'Column "RptItem (COA 4 format)" validation---------------------------------------------------------------------------------------------------------------
                                'Code and description must be given together
                                If (clsExtended.IsDBStrNull(.Rows(i).Item("COA_Code")).Length <> 0) Or (clsExtended.IsDBStrNull(.Rows(i).Item("Level4")).Length <> 0) Then
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("COA_Code")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", (i + 1), sOriWorksheetName, "0", "Chart of Accounts Level Four Code")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("Level4")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", (i + 1), sOriWorksheetName, "0", "Chart of Accounts Level Four Description")
                                        pf_ImportOCITranxExcelValidation = False
                                        bln_validateOk = False
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception ends the pass with False. Error rows logged before it stay in the
            ' table, so the caller still exports them.
            pf_ImportOCITranxExcelValidation = False
        End Try
    End Function
    'This is the import excel validation where duplicate, non-exists, unmatched validation
    Private Function gf_ValidatedImportOCITranxExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblOtherCategory As DataTable, ByRef dtblOtherSubCategory As DataTable, ByRef dtblOtherSubCategoryDetail As DataTable, ByRef sOriWorksheetName As String) As Boolean
        ' This is the database pass. For each row it resolves existing keys, rejects conflicts
        ' with stored records and with rows staged earlier from the same file, maps the type
        ' description to its ID and checks the COA pair. Rows that pass are added to the staging
        ' tables, which later rows then check against. Rows that fail are not staged.
        Dim i As Integer
        Dim bln_validateOk As Boolean
        Dim sTransTypeCode As String = ""
        Dim sFin_OtherCategoryCode As String = ""
        Dim sFin_OtherSubCategoryCode As String = ""
        Dim sFin_COA_Code As String = ""
        Dim sTranxTypeMsg As String = ""

        Dim ldrCheckList As DataRow()        'Data Duplicate Checking
        Dim ldrCheckListEx As DataRow()      'Data Existing Checking

        Dim sOTherCategoryCode As String = ""
        Dim sOtherCategoryDescription As String = ""
        Dim sOTherSubCategoryCode As String = ""
        Dim sOtherSubCategoryDescription As String = ""

        Dim drInsert As DataRow
        Dim drInsertSubTranx As DataRow
        Dim drInsertSubTranxDetail As DataRow

        Dim lsearchCode As String = ""
        Dim lsearchDesc As String = ""

        Dim ldrCategoryCheckList As DataRow()
        Dim ldrSubCategoryCheckList As DataRow()
        Try
            gf_ValidatedImportOCITranxExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    'DataTable = click on Workbooks Sheet and go to the data
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' The per-row keys are cleared so that a key found for one row is
                                ' not carried into the next.
                                bln_validateOk = True
                                sFin_OtherCategoryCode = ""
                                sTransTypeCode = ""
                                sFin_OtherSubCategoryCode = ""
                                sFin_COA_Code = ""

                                ' An exact code and description match in the database fills
                                ' sFin_OtherCategoryCode. An empty value afterwards means the
                                ' record will be treated as new.
                                gf_ValidatedOCIMainTranx(Trim(.Rows(i).Item("OtherCategoryCode")), Trim(.Rows(i).Item("OtherCategory")), sFin_OtherCategoryCode)
                                If sFin_OtherCategoryCode = "" Then                         'Not Exist
                                    ' A new main record may not reuse a stored code under a
                                    ' different description. An exact match in the database skips
                                    ' this check, because it is an update.
                                    If gf_ValidatedOCIMainTranxDuplicated(Trim(.Rows(i).Item("OtherCategoryCode")), Trim(.Rows(i).Item("OtherCategory"))) = True Then      'Duplicate Tranx Code
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (i + 1), sOriWorksheetName, "12", "OCI Main Transaction")
                                        gf_ValidatedImportOCITranxExcel = False
                                        bln_validateOk = False
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    If sFin_OtherCategoryCode = "" Then                         'Not Exist
                                        ' Likewise, a new main record may not reuse a stored
                                        ' description under a different code.
                                        If gf_ValidatedOCIMainTranxDescDuplicated(Trim(.Rows(i).Item("OtherCategoryCode")), Trim(.Rows(i).Item("OtherCategory"))) = True Then         'Duplicate Tranx Description
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (i + 1), sOriWorksheetName, "12", "OCI Main Transaction")
                                            gf_ValidatedImportOCITranxExcel = False
                                            bln_validateOk = False
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    If sFin_OtherCategoryCode = "" Then                         'Not Exist
                                        If dtblOtherCategory.Rows.Count > 0 Then                'Dup Code, Diff Desc
                                            sOTherCategoryCode = Trim(.Rows(i).Item("OtherCategoryCode"))
                                            sOTherCategoryCode = sOTherCategoryCode.Replace("'", "''")
                                            sOtherCategoryDescription = Trim(.Rows(i).Item("OtherCategory"))
                                            sOtherCategoryDescription = sOtherCategoryDescription.Replace("'", "''")

                                            ' Checks the rows already staged from this file. If an
                                            ' earlier row staged code "M1" as "Cash" and this row
                                            ' has "M1" as "Bank", it is rejected. Quotes are
                                            ' doubled because the values are embedded in a
                                            ' DataTable filter string.
                                            ldrCheckList = dtblOtherCategory.Select("OtherCategoryCode = '" & sOTherCategoryCode & "' AND " & "OtherCategory <> '" & sOtherCategoryDescription & "'")

                                            If ldrCheckList.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (i + 1), sOriWorksheetName, "14", "OCI Main Transaction")
                                                gf_ValidatedImportOCITranxExcel = False
                                                bln_validateOk = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    If sFin_OtherCategoryCode = "" Then                         'Not Exist
                                        If dtblOtherCategory.Rows.Count > 0 Then                'Dup Desc, Diff Code
                                            sOTherCategoryCode = Trim(.Rows(i).Item("OtherCategoryCode"))
                                            sOTherCategoryCode = sOTherCategoryCode.Replace("'", "''")
                                            sOtherCategoryDescription = Trim(.Rows(i).Item("OtherCategory"))
                                            sOtherCategoryDescription = sOtherCategoryDescription.Replace("'", "''")

                                            ' This is the reverse check against staged rows: the
                                            ' same description under a different code is rejected.
                                            ldrCheckList = dtblOtherCategory.Select("OtherCategoryCode <> '" & sOTherCategoryCode & "' AND " & "OtherCategory = '" & sOtherCategoryDescription & "'")

                                            If ldrCheckList.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (i + 1), sOriWorksheetName, "15", "OCI Main Transaction")
                                                gf_ValidatedImportOCITranxExcel = False
                                                bln_validateOk = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    'TranX Type
                                    If (gf_ValidatedOCIMainTranxType(0, Trim(.Rows(i).Item("TransType")), sTransTypeCode) = False) Then      'Not Exist
                                        sTranxTypeMsg = ""
                                        If (gf_ValidatedOCIMainTranxType(1, Trim(.Rows(i).Item("TransType")), sTranxTypeMsg) = False) Then      'Wrong Desc
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (i + 1), sOriWorksheetName, "16", sTranxTypeMsg)
                                            gf_ValidatedImportOCITranxExcel = False
                                            bln_validateOk = False
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    ' Sub transactions follow the same pattern as main ones: first
                                    ' an exact match for the key, then duplicate checks against
                                    ' the database, then against staged rows.
                                    gf_ValidatedOCISubTranx(Trim(.Rows(i).Item("OtherSubCategoryCode")), Trim(.Rows(i).Item("OtherSubCategory")), sFin_OtherSubCategoryCode)
                                    If sFin_OtherSubCategoryCode = "" Then      'Not Exist
                                        If gf_ValidatedOCISubTranxDuplicated(Trim(.Rows(i).Item("OtherSubCategoryCode")), Trim(.Rows(i).Item("OtherSubCategory"))) = True Then      'Duplicate Sub Tranx Code
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWorksheetName, "12", "OCI Sub Transaction")
                                            gf_ValidatedImportOCITranxExcel = False
                                            bln_validateOk = False
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    If sFin_OtherSubCategoryCode = "" Then
                                        If gf_ValidatedOCISubTranxDescDuplicated(Trim(.Rows(i).Item("OtherSubCategoryCode")), Trim(.Rows(i).Item("OtherSubCategory"))) = True Then      'Duplicate Sub Tranx Description
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWorksheetName, "12", "OCI Sub Transaction")
                                            gf_ValidatedImportOCITranxExcel = False
                                            bln_validateOk = False
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    If sFin_OtherSubCategoryCode = "" Then                         'Not Exist
                                        If dtblOtherSubCategory.Rows.Count > 0 Then                'Dup Code, Diff Desc
                                            sOTherSubCategoryCode = Trim(.Rows(i).Item("OtherSubCategoryCode"))
                                            sOTherSubCategoryCode = sOTherSubCategoryCode.Replace("'", "''")
                                            sOtherSubCategoryDescription = Trim(.Rows(i).Item("OtherSubCategory"))
                                            sOtherSubCategoryDescription = sOtherSubCategoryDescription.Replace("'", "''")

                                            ldrCheckList = dtblOtherSubCategory.Select("OtherSubCategoryCode = '" & sOTherSubCategoryCode & "' AND " & "OtherSubCategory <> '" & sOtherSubCategoryDescription & "'")

                                            If ldrCheckList.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWorksheetName, "14", "OCI Sub Transaction")
                                                gf_ValidatedImportOCITranxExcel = False
                                                bln_validateOk = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    If sFin_OtherSubCategoryCode = "" Then                         'Not Exist
                                        If dtblOtherSubCategory.Rows.Count > 0 Then                'Dup Desc, Diff Code
                                            sOTherSubCategoryCode = Trim(.Rows(i).Item("OtherSubCategoryCode"))
                                            sOTherSubCategoryCode = sOTherSubCategoryCode.Replace("'", "''")
                                            sOtherSubCategoryDescription = Trim(.Rows(i).Item("OtherSubCategory"))
                                            sOtherSubCategoryDescription = sOtherSubCategoryDescription.Replace("'", "''")

                                            ldrCheckList = dtblOtherSubCategory.Select("OtherSubCategoryCode <> '" & sOTherSubCategoryCode & "' AND " & "OtherSubCategory = '" & sOtherSubCategoryDescription & "'")

                                            If ldrCheckList.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWorksheetName, "15", "OCI Sub Transaction")
                                                gf_ValidatedImportOCITranxExcel = False
                                                bln_validateOk = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    ' The COA lookup runs only when both cells are filled. The
                                    ' format pass already rejected rows where only one of them was
                                    ' given.
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("COA_Code")).Length <> 0 And clsExtended.IsDBStrNull(.Rows(i).Item("Level4")).Length <> 0 Then
                                        'Value exists
                                        If gf_ValidateCOA(Trim(.Rows(i).Item("COA_Code")), Trim(.Rows(i).Item("Level4")), sFin_COA_Code) = False Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", (i + 1), sOriWorksheetName, "25", "COA Level Four")
                                            gf_ValidatedImportOCITranxExcel = False
                                            bln_validateOk = False
                                        End If
                                    End If
                                End If

                                If bln_validateOk = True Then
                                    lsearchCode = Trim(.Rows(i).Item("OtherCategoryCode"))
                                    lsearchCode = lsearchCode.Replace("'", "''")
                                    lsearchDesc = Trim(.Rows(i).Item("OtherCategory"))
                                    lsearchDesc = lsearchDesc.Replace("'", "''")
                                    ' A main transaction repeated on many sheet rows, one per sub
                                    ' transaction, is staged only once, keyed by its exact code
                                    ' and description.
                                    ldrCategoryCheckList = dtblOtherCategory.Select("OtherCategoryCode = '" & lsearchCode & "' AND OtherCategory = '" & lsearchDesc & "'")

                                    If ldrCategoryCheckList.Length = 0 Then
                                        drInsert = dtblOtherCategory.NewRow
                                        ' The key is empty for a new record, which tells
                                        ' gf_SaveOCIMainTranx to insert rather than update.
                                        drInsert("Fin_OtherCategoryCode") = sFin_OtherCategoryCode
                                        drInsert("OtherCategoryCode") = Trim(.Rows(i).Item("OtherCategoryCode"))
                                        drInsert("OtherCategory") = Trim(.Rows(i).Item("OtherCategory"))
                                        drInsert("TransType") = sTransTypeCode
                                        dtblOtherCategory.Rows.Add(drInsert)
                                    End If
                                    'OtherSubCategory
                                    lsearchCode = Trim(.Rows(i).Item("OtherSubCategoryCode"))
                                    lsearchCode = lsearchCode.Replace("'", "''")
                                    lsearchDesc = Trim(.Rows(i).Item("OtherSubCategory"))
                                    lsearchDesc = lsearchDesc.Replace("'", "''")
                                    ' Sub rows are likewise staged once for each code and
                                    ' description pair, even if several sheet rows repeat them
                                    ' with different COA links.
                                    ldrSubCategoryCheckList = dtblOtherSubCategory.Select("OtherSubCategoryCode = '" & lsearchCode & "' AND OtherSubCategory = '" & lsearchDesc & "'")

                                    If ldrSubCategoryCheckList.Length = 0 Then
                                        drInsertSubTranx = dtblOtherSubCategory.NewRow
                                        drInsertSubTranx("Fin_OtherSubCategoryCode") = sFin_OtherSubCategoryCode
                                        drInsertSubTranx("OtherSubCategoryCode") = Trim(.Rows(i).Item("OtherSubCategoryCode"))
                                        drInsertSubTranx("OtherSubCategory") = Trim(.Rows(i).Item("OtherSubCategory"))
                                        ' For a new main record this parent key is still empty.
                                        ' gf_SaveOCIMainTranx fills it after the insert returns
                                        ' the new key.
                                        drInsertSubTranx("Fin_OtherCategoryCode") = sFin_OtherCategoryCode
                                        drInsertSubTranx("OtherCategoryCode") = Trim(.Rows(i).Item("OtherCategoryCode"))
                                        drInsertSubTranx("OtherCategory") = Trim(.Rows(i).Item("OtherCategory"))
                                        dtblOtherSubCategory.Rows.Add(drInsertSubTranx)
                                    End If
                                    ' Detail rows are added without duplicate checks, one for each
                                    ' row that resolved a COA key. Their sub key is empty when the
                                    ' sub record is new.
                                    If sFin_COA_Code <> "" Then
                                        drInsertSubTranxDetail = dtblOtherSubCategoryDetail.NewRow
                                        drInsertSubTranxDetail("Fin_OtherSubCategoryCode") = sFin_OtherSubCategoryCode
                                        drInsertSubTranxDetail("OtherSubCategoryCode") = Trim(.Rows(i).Item("OtherSubCategoryCode"))
                                        drInsertSubTranxDetail("OtherSubCategory") = Trim(.Rows(i).Item("OtherSubCategory"))
                                        drInsertSubTranxDetail("Fin_COA_Code") = sFin_COA_Code
                                        dtblOtherSubCategoryDetail.Rows.Add(drInsertSubTranxDetail)
                                    End If

                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The lookup helpers rethrow, so database errors arrive here, are shown to the user
            ' and end the pass with False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidatedImportOCITranxExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a main transaction for the current group by exact code and description. If found,
    ''' it returns True and passes the stored key back through sFin_OtherCategoryCode; if not, that
    ''' argument is left unchanged.
    ''' </summary>
    Private Function gf_ValidatedOCIMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_OtherCategoryCode As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidatedOCIMainTranx = False
            sSQLStr = ""
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            ' The NOLOCK hint lets the lookup read without waiting on locks held by other
            ' transactions.
            sSQLStr = "SELECT Fin_OtherCategoryCode FROM Trx_OtherCategory WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND OtherCategoryCode = '" & lrowcode & "' AND " & _
                      "      Description = '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_OtherCategoryCode = .Rows(0).Item("Fin_OtherCategoryCode")
                            gf_ValidatedOCIMainTranx = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The exception is rethrown so that gf_ValidatedImportOCITranxExcel reports it once
            ' for the whole pass.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' True when the group already has this main code stored under a different description.
    ''' </summary>
    Private Function gf_ValidatedOCIMainTranxDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidatedOCIMainTranxDuplicated = False
            sSQLStr = ""
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            sSQLStr = "SELECT * FROM Trx_OtherCategory WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND OtherCategoryCode = '" & lrowcode & "' AND Description <> '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedOCIMainTranxDuplicated = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the group already has this main description stored under a different code.
    ''' </summary>
    Private Function gf_ValidatedOCIMainTranxDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidatedOCIMainTranxDescDuplicated = False
            sSQLStr = ""
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            sSQLStr = "SELECT * FROM Trx_OtherCategory WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND OtherCategoryCode <> '" & lrowcode & "' AND Description = '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedOCIMainTranxDescDuplicated = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works in two modes. With iType 0 it looks up the 'OCISubType' parameter by description and
    ''' returns True with its ParameterID in sReturnMsg. With any other iType it only builds an
    ''' error message listing all allowed descriptions and leaves the result False.
    ''' </summary>
    Private Function gf_ValidatedOCIMainTranxType(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowDesc As String
        Dim i As Integer
        Try
            gf_ValidatedOCIMainTranxType = False
            sSQLStr = ""
            dsTmp = New DataSet
            sSQLStr = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                      "WHERE ParameterType = 'OCISubType' "

            If iType = 0 Then
                lrowDesc = sDesc
                lrowDesc = lrowDesc.Replace("'", "''")
                sSQLStr = sSQLStr & " AND Description = '" & lrowDesc & "'"
            Else
                ' The allowed descriptions are listed in ParameterID order, so the message is the
                ' same every time.
                sSQLStr = sSQLStr & "ORDER BY ParameterID"
            End If
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedOCIMainTranxType = True
                                sReturnMsg = .Rows(0).Item("ParameterID")
                            Else
                                ' With the descriptions X and Y, the message grows to "...define
                                ' ''X'' or ''Y'' or ". The last "or " is then cut and the ending
                                ' added, giving "...define ''X'' or ''Y'' on this field".
                                sReturnMsg = "You are just allowed to define "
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
            ' Unlike the other lookups, errors here are swallowed, and the caller logs them as an
            ' unknown type.
            gf_ValidatedOCIMainTranxType = False
        End Try
    End Function

    ''' <summary>
    ''' Sub transaction version of the exact match lookup. It returns True and passes the stored
    ''' Fin_OtherSubCategoryCode back when the code and description both match for the group.
    ''' </summary>
    Private Function gf_ValidatedOCISubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_OtherSubCategoryCode As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidatedOCISubTranx = False
            sSQLStr = ""
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            sSQLStr = "SELECT Fin_OtherSubCategoryCode FROM Trx_OtherSubCategory WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND OtherSubCategoryCode = '" & lrowcode & "' AND " & _
                      "      Description = '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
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
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the group already has this sub code stored under a different description.
    ''' </summary>
    Private Function gf_ValidatedOCISubTranxDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidatedOCISubTranxDuplicated = False
            sSQLStr = ""
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            sSQLStr = "SELECT * FROM Trx_OtherSubCategory WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND OtherSubCategoryCode = '" & lrowcode & "' AND Description <> '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedOCISubTranxDuplicated = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the group already has this sub description stored under a different code.
    ''' </summary>
    Public Function gf_ValidatedOCISubTranxDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidatedOCISubTranxDescDuplicated = False
            sSQLStr = ""
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            sSQLStr = "SELECT * FROM Trx_OtherSubCategory WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND OtherSubCategoryCode <> '" & lrowcode & "' AND Description = '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedOCISubTranxDescDuplicated = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resolves a COA level four code and description pair to its Fin_COA_Code. A miss or an error
    ''' returns False, which the caller logs against column F.
    ''' </summary>
    Private Function gf_ValidateCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_COA_Code As String) As Boolean
        Dim sSQLStr As String
        Dim dsTmp As System.Data.DataSet
        Dim lrowcode As String
        Dim lrowDesc As String
        Try
            gf_ValidateCOA = False
            dsTmp = New DataSet
            lrowcode = sCode
            lrowcode = lrowcode.Replace("'", "''")
            lrowDesc = sDesc
            lrowDesc = lrowDesc.Replace("'", "''")
            ' This query filters on clsData.intGroupId, whereas the OCI lookups above filter on
            ' clsData.GroupId.
            sSQLStr = "SELECT Fin_COA_Code FROM ListCOA WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.intGroupId & "' AND COA_Code = '" & lrowcode & "' AND " & _
                      "      Level4 = '" & lrowDesc & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_COA_Code = .Rows(0).Item("Fin_COA_Code")
                            gf_ValidateCOA = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The error is shown here rather than rethrown, so a failed lookup looks the same to
            ' the caller as a missing COA pair.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCOA = False
        End Try
    End Function
#End Region

#Region "Importing OCI Actual Process"
    ''' <summary>
    ''' Saves each staged main row, inserting it when its key is empty and updating it otherwise,
    ''' and writes one audit entry before each call. After an insert, the returned key is copied
    ''' into every staged sub row that has the same code and an empty parent key. This is why it
    ''' must run before gf_SaveOCISubTranx.
    ''' </summary>
    Private Function gf_SaveOCIMainTranx(ByRef dtblOtherCategory As DataTable, ByRef dtblOtherSubCategory As DataTable) As Boolean
        Dim sqlparamInterfaceCode As SqlParameter
        Dim sqlparamCompanyCode As SqlParameter
        Dim sqlparamOtherCategoryCode As SqlParameter
        Dim sqlparamDescription As SqlParameter
        Dim sqlparamTransType As SqlParameter
        Dim sqlparamReturn As SqlParameter
        Dim lrowstate As String
        Dim lstrSQLStatement As String
        Dim strCode As String
        Dim lResultVal As String
        Dim strAction As String
        
        Dim strOtherCategoryCode As String
        Dim drFilter() As DataRow
        Dim strSelection As String
        Dim i As Integer
        Dim j As Integer
        Try
            gf_SaveOCIMainTranx = True 'Return True if Save Successfully
            lrowstate = ""

            lstrSQLStatement = ""
            strAction = ""
            strCode = ""

            'Define Parameter for store procedure
            sqlparamInterfaceCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)
            ' The same parameter objects are reused for every row, with their values reassigned on
            ' each pass through the loop.
            sqlparamCompanyCode = New SqlParameter("@CompanyCode", SqlDbType.Int)
            sqlparamOtherCategoryCode = New SqlParameter("@OtherCategoryCode", SqlDbType.NVarChar, 20)
            sqlparamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            sqlparamTransType = New SqlParameter("@TransType", SqlDbType.NVarChar, 20)
            ' Only the insert procedure receives this output parameter. For updates, Nothing is
            ' passed in its place.
            sqlparamReturn = New SqlParameter("@Fin_OtherCategoryCodeReturn", SqlDbType.Int)

            With dtblOtherCategory
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        strOtherCategoryCode = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_OtherCategoryCode"))
                        ' An empty key means the database pass found no exact match, so the row is
                        ' inserted with key 0.
                        If strOtherCategoryCode = "" Then
                            lstrSQLStatement = "Finproc_Trx_OtherCategoryInsert"
                            sqlparamReturn.Direction = ParameterDirection.Output
                            ' The output value is reset before each insert, so the check after the
                            ' call sees only the key from this row.
                            sqlparamReturn.Value = ""
                            sqlparamInterfaceCode.Value = 0
                            strAction = "Insert"
                        Else
                            ' For updates, the existing key is sent as the first parameter so the
                            ' procedure targets that record.
                            strCode = pclsOtherCategory.gf_RetrieveOtherCode(strOtherCategoryCode)
                            lstrSQLStatement = "Finproc_Trx_OtherCategoryUpdate"
                            sqlparamInterfaceCode.Value = strOtherCategoryCode
                            strAction = "Update"
                        End If

                        ' The company parameter is filled from the group identifier used by all
                        ' the lookups.
                        sqlparamCompanyCode.Value = clsData.GroupId
                        sqlparamOtherCategoryCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategoryCode")))
                        sqlparamDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("OtherCategory")))
                        sqlparamTransType.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("TransType")))

                        ' A failing audit insert stops the save before the procedure runs. The
                        ' caller then rolls back the whole transaction.
                        If clsExtended.gf_AuditTrialInsert("Trx_OtherCategory", "", "", "", sqlparamOtherCategoryCode.Value, "", "", "", "", "", "", "", "", "", strAction, True) = False Then
                            gf_SaveOCIMainTranx = False
                            Exit Function
                        Else
                            'No gf_MasterAccessRights_Update need to be updated here because the data has been transferred from OtherCategory to OtherSubCategory 
                            If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lstrSQLStatement, sqlparamInterfaceCode, sqlparamCompanyCode, sqlparamOtherCategoryCode, sqlparamDescription, sqlparamTransType, IIf(strOtherCategoryCode = "", sqlparamReturn, Nothing)) = 0 Then
                                ' A return of 0 from the procedure call is treated as failure.
                                gf_SaveOCIMainTranx = False
                                Exit Function
                            End If

                            If strOtherCategoryCode = "" Then
                                If clsExtended.IsDBStrNull(sqlparamReturn.Value) <> "" Then
                                    strOtherCategoryCode = sqlparamOtherCategoryCode.Value
                                    strOtherCategoryCode = strOtherCategoryCode.Replace("'", "''")
                                    If Not dtblOtherSubCategory Is Nothing Then
                                        If dtblOtherSubCategory.Rows.Count > 0 Then
                                            ' Matches on the sub rows' OtherCategoryCode. For
                                            ' example, inserting main "M1" with a new key of 57
                                            ' sets Fin_OtherCategoryCode to 57 on every staged sub
                                            ' row with code "M1" and an empty parent key.
                                            drFilter = dtblOtherSubCategory.Select("Fin_OtherCategoryCode = '' AND OtherCategoryCode = " & "'" & strOtherCategoryCode & "'")
                                            If drFilter.Length > 0 Then
                                                For j = 0 To drFilter.Length - 1
                                                    drFilter(j).Item("Fin_OtherCategoryCode") = sqlparamReturn.Value
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

            End With
        Catch ex As Exception
            ' The error is shown here and False returned, and the caller rolls back.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveOCIMainTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Saves each staged sub row (insert or update) with its parent key and an audit entry. It then
    ''' replaces that sub's stored COA details with the staged detail rows. New sub keys are copied
    ''' into detail rows before those rows are inserted.
    ''' </summary>
    Private Function gf_SaveOCISubTranx(ByRef dtblOtherSubCategory As DataTable, ByRef dtblOtherSubCategoryDetail As DataTable) As Boolean
        Dim sqlParmFin_OtherSubCategoryCode As SqlParameter
        Dim sqlParmCompanyCode As SqlParameter
        Dim sqlParmOtherSubCategoryCode As SqlParameter
        Dim sqlParmDescription As SqlParameter
        Dim sqlParmFin_OtherCategoryCode As SqlParameter
        Dim sqlParmReturn As SqlParameter
        Dim sqlParmFin_COAHeadCode As SqlParameter
        Dim sqlSaveActualProcess As String
        Dim strCode As String
        Dim lrowstate As String
        Dim sFin_OtherSubCategoryCode As String
        Dim sQuery As String
        Dim dr() As DataRow
        Dim strOtherSubCategoryCode As String
        Dim drFilter() As DataRow
        Dim strSelection As String
        Dim i As Integer
        Dim j As Integer

        Try
            gf_SaveOCISubTranx = True 'Return True if Save Successfully

            strCode = ""
            lrowstate = ""

            sqlSaveActualProcess = ""

            'Define Parameter for store procedure
            sqlParmFin_OtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            ' For every row, whether insert or update, the parent key comes from the staged row
            ' that the main save filled in.
            sqlParmCompanyCode = New SqlParameter("@CompanyCode", SqlDbType.Int)
            sqlParmOtherSubCategoryCode = New SqlParameter("@OtherSubCategoryCode", SqlDbType.NVarChar, 20)
            sqlParmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            sqlParmFin_OtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)
            sqlParmReturn = New SqlParameter("@FinOtherSubCategoryCodeReturn", SqlDbType.Int)
            sqlParmFin_COAHeadCode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            With dtblOtherSubCategory
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        strOtherSubCategoryCode = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_OtherSubCategoryCode"))
                        ' An empty key means the sub record is new, so it is inserted with key 0
                        ' and its new key is read back.
                        If strOtherSubCategoryCode = "" Then
                            sqlSaveActualProcess = "Finproc_Trx_OtherSubCategoryInsert"
                            sqlParmReturn.Direction = ParameterDirection.Output
                            sqlParmReturn.Value = ""
                            sqlParmFin_OtherSubCategoryCode.Value = 0
                            lrowstate = "Insert"
                        Else
                            ' For an update, the existing key is sent in the key parameter.
                            sFin_OtherSubCategoryCode = pclsOtherSubCategory.gf_RetrieveRecord(strOtherSubCategoryCode)
                            sqlSaveActualProcess = "Finproc_Trx_OtherSubCategoryUpdate"
                            sqlParmFin_OtherSubCategoryCode.Value = strOtherSubCategoryCode
                            lrowstate = "Update"
                        End If

                        sqlParmCompanyCode.Value = clsData.GroupId
                        sqlParmOtherSubCategoryCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategoryCode")))
                        sqlParmDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("OtherSubCategory")))
                        ' For a new main record this value is the key copied in by
                        ' gf_SaveOCIMainTranx. For an existing one it was set during validation.
                        sqlParmFin_OtherCategoryCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("Fin_OtherCategoryCode")))

                        ' One audit entry is written per sub row before its stored procedure runs.
                        If clsExtended.gf_AuditTrialInsert("Trx_OtherSubCategory", "", "", "", sqlParmOtherSubCategoryCode.Value, "", "", "", "", "", "", "", "", "", lrowstate, True) = False Then
                            gf_SaveOCISubTranx = False 'Import Failed if Invalid Field Security
                            Exit Function
                        Else
                            ' A return of 0 is treated as failure, and the whole transaction is
                            ' then rolled back by the caller.
                            If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sqlSaveActualProcess, sqlParmFin_OtherSubCategoryCode, sqlParmCompanyCode, sqlParmOtherSubCategoryCode, sqlParmDescription, sqlParmFin_OtherCategoryCode, IIf(strOtherSubCategoryCode = "", sqlParmReturn, Nothing)) = 0 Then
                                gf_SaveOCISubTranx = False
                                Exit Function
                            End If

                            If strOtherSubCategoryCode = "" Then
                                If clsExtended.IsDBStrNull(sqlParmReturn.Value) <> "" Then
                                    strSelection = sqlParmOtherSubCategoryCode.Value
                                    strSelection = strSelection.Replace("'", "''")
                                    If Not dtblOtherSubCategoryDetail Is Nothing Then
                                        If dtblOtherSubCategoryDetail.Rows.Count > 0 Then
                                            ' After a sub insert, detail rows for that code that
                                            ' still have an empty sub key receive the new key. The
                                            ' detail inserts below need a real key.
                                            drFilter = dtblOtherSubCategoryDetail.Select("Fin_OtherSubCategoryCode = '' AND OtherSubCategoryCode = " & "'" & strSelection & "'")
                                            If drFilter.Length > 0 Then
                                                For j = 0 To drFilter.Length - 1
                                                    drFilter(j).Item("Fin_OtherSubCategoryCode") = sqlParmReturn.Value
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            'Remove from Detail level 
                            'and add latest mapping from dtblOtherSubCategoryDetail
                            strSelection = sqlParmOtherSubCategoryCode.Value
                            strSelection = strSelection.Replace("'", "''")
                            ' Detail rows are matched by sub code only. If no sheet row links a
                            ' COA to this sub code, the delete below is skipped and the stored
                            ' mappings stay as they are.
                            dr = dtblOtherSubCategoryDetail.Select("OtherSubCategoryCode = " & "'" & strSelection & "'")
                            If dr.Length > 0 Then

                                ' Uses the key just returned for a new sub, or the existing key
                                ' otherwise. All current detail mappings are removed first, so the
                                ' sheet's set of COA links replaces the stored one.
                                sQuery = "DELETE FROM Trx_OtherSubCategoryDetail WHERE Fin_OtherSubCategoryCode = '" & IIf(strOtherSubCategoryCode = "", sqlParmReturn.Value, strOtherSubCategoryCode) & "'"
                                clsConnection.gf_ExecuteDataset(sQuery)

                                'Overwrite selected subcode
                                For j = 0 To dr.Length - 1
                                    sqlSaveActualProcess = "Finproc_Trx_OtherSubCategoryDetailInsert"
                                    ' Rows without a COA key are skipped. The key parameter is
                                    ' reused for the detail insert, which is safe because the next
                                    ' loop pass assigns it again.
                                    If clsExtended.IsDBStrNull(dr(j).Item("Fin_COA_Code")) <> "" Then
                                        sqlParmFin_OtherSubCategoryCode.Value = dr(j).Item("Fin_OtherSubCategoryCode")
                                        sqlParmFin_COAHeadCode.Value = dr(j).Item("Fin_COA_Code")
                                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sqlSaveActualProcess, sqlParmFin_OtherSubCategoryCode, sqlParmFin_COAHeadCode) = 0 Then
                                            gf_SaveOCISubTranx = False
                                            Exit Function
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            ' The error is shown here and False returned, and the caller rolls back the
            ' transaction.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveOCISubTranx = False
        End Try
    End Function
#End Region

#End Region

#Region "Export OCI Tranx Automation Template"
    ''' <summary>
    ''' Builds a template workbook from the current data. It asks before overwriting, reloads the
    ''' three export tables, renders the report to .xls, renames and titles its sheets, and records
    ''' an export audit entry.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Dim strExportPath As String
        Dim strFilePath As String
        Dim strReportFileName As String
        Dim strReportDatasetName As String
        Dim strReportSPName As String
        Dim strWorksheetName As String

        Dim rpVwr As Microsoft.Reporting.WinForms.ReportViewer
        Dim strWhereClause As String
        Dim strOriWorksheetName As String
        Dim OpenExcelFileP As System.Windows.Forms.DialogResult

        Dim oRpDS As Microsoft.Reporting.WinForms.ReportDataSource
        Dim lstrExcelFileName As String

        Try
            gf_ExportTemplate = True
            strExportPath = txtDefaultLoc.Text.Trim
            'DefaultFilePath
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' Without a chosen name the file becomes "OCISubTranx_Automation_ " followed by
                ' the group name, including the space after the underscore, before special
                ' characters are replaced.
                strFilePath = "OCISubTranx_Automation_ " & clsData.GroupName
            Else
                strFilePath = txtFileName.Text.Trim
            End If

            ' The name is cleaned before the existence check, so the check and the written file
            ' use the same name.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFilePath)

            ' The overwrite question is asked only when the target .xls already exists. Any answer
            ' other than Yes cancels the export.
            If File.Exists(strExportPath & "\" & strFilePath & ".xls") Then
                OpenExcelFileP = gclsError.gf_DialogResult("OverWriteExcel")
                If OpenExcelFileP <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If
            'Clear all datatable
            gf_ClearDatatable()
            ' If loading fails, the error has already been shown, and nothing is rendered.
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If
            strWhereClause = ""
            rpVwr = New Microsoft.Reporting.WinForms.ReportViewer
            strReportFileName = "OCITranxAutomation.rdlc"
            strReportDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportSPName = "XBRLTaxonomy_OCILinkage_Automation"
            strOriWorksheetName = "ABC"

            lstrExcelFileName = ""
            ' The report reads the three tables of lDSExport, which must be filled before this
            ' call.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rpVwr, lDSExport, strReportSPName, strReportDatasetName, strReportFileName, strFilePath, strOriWorksheetName, strWhereClause, strExportPath, "")

            ' Runs after the report is written. It renames the sheets, including setting the name
            ' import later requires.
            gf_ChangeWorksheetName(strExportPath, strFilePath)

            'Audittrail for Export  
            If clsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strFilePath, "", "", "", "", "", "", "", "", "", "", "", "Export", False) = False Then
                ' An audit failure turns the result to False even though the file has already been
                ' written.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            'Handle Double Renaming Of Excel File Name
            Dim strExceptionMessage As String = ex.Message
            ' Replaces the system's file-in-use message with a shorter one when the target
            ' workbook is open elsewhere.
            If strExceptionMessage.Contains("The process cannot access the file") And strExceptionMessage.Contains("because it is being used by another process") Then
                strExceptionMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strExceptionMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties the rows and columns of the three shared export tables and re-adds the columns the
    ''' loader fills. Errors are ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try

            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportTranxType.Rows.Clear()
            dtExportTranxType.Columns.Clear()
            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()

            With dtExportMain
                .Columns.Add("OtherCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("OtherCategory", System.Type.GetType("System.String"))
                .Columns.Add("TransactionType", System.Type.GetType("System.String"))
                .Columns.Add("OtherSubCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("OtherSubCategory", System.Type.GetType("System.String"))


                ' These two columns take the optional COA pair. The main query returns them as
                ' empty strings for a sub that has no mapping.
                .Columns.Add("COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("Level4", System.Type.GetType("System.String"))
            End With

            With dtExportTranxType
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportCOA
                .Columns.Add("COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("Level4", System.Type.GetType("System.String"))
            End With


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the three export tables from three queries: the mapping rows, the allowed transaction
    ''' types and the group's COA level four list. Any error is shown, and the result is False.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim lCounter As Integer 'Use for looping value inside dataset
        Dim strSelectQuery As String = ""
        Dim resDS As New DataSet
        Dim drMainExport As DataRow
        Dim drTranxTypeExport As DataRow
        Dim drCOAExport As DataRow
        Try
            gf_InitializeExportDataTable = True

            strSelectQuery = ""
            resDS = New DataSet

            'OCI MAIN & SUB

            strSelectQuery = "SELECT OtherCategoryCode, A.Description AS OtherCategory, B.Description AS TransactionType, OtherSubCategoryCode, " & _
                         "       C.Description AS OtherSubCategory, ISNULL(COA_Code,'') AS COA_Code, ISNULL(E.Description,'') AS Level4 " & _
                         "FROM Trx_OtherCategory A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON A.TransType = ParameterID  " & _
                         "     INNER JOIN Trx_OtherSubCategory C WITH (NOLOCK) ON A.Fin_OtherCategoryCode = C.Fin_OtherCategoryCode  " & _
                         "     LEFT JOIN Trx_OtherSubCategoryDetail D WITH (NOLOCK) ON  " & _
                         "     ISNULL(C.Fin_OtherSubCategoryCode, 0) = ISNULL(D.Fin_OtherSubCategoryCode, 0)  " & _
                         "     LEFT JOIN M_COA_LevelFour E WITH (NOLOCK) ON ISNULL(D.Fin_COA_Code,0) = ISNULL(E.Fin_COA_Code,0) " & _
                         "WHERE A.GroupCode = '" & clsData.GroupId & "' AND ParameterType = 'OCISubType' " & _
                         "ORDER BY OtherCategoryCode, OtherSubCategoryCode"

            ' A sub with no detail row appears once, with empty COA columns. A sub with three
            ' mappings appears on three rows, each repeating its main and sub columns. This is the
            ' same one-row-per-link layout that import reads back.
            resDS = clsConnection.gf_NewExecuteDataset(strSelectQuery)
            With resDS
                If .Tables.Count > 0 Then
                    With .Tables(0)                         'OCI Main Tranx Table
                        If .Rows.Count > 0 Then
                            For lCounter = 0 To .Rows.Count - 1
                                drMainExport = dtExportMain.NewRow
                                drMainExport("OtherCategoryCode") = .Rows(lCounter).Item("OtherCategoryCode")
                                drMainExport("OtherCategory") = .Rows(lCounter).Item("OtherCategory")
                                drMainExport("TransactionType") = .Rows(lCounter).Item("TransactionType")
                                drMainExport("OtherSubCategoryCode") = .Rows(lCounter).Item("OtherSubCategoryCode")
                                drMainExport("OtherSubCategory") = .Rows(lCounter).Item("OtherSubCategory")
                                drMainExport("COA_Code") = .Rows(lCounter).Item("COA_Code")
                                drMainExport("Level4") = .Rows(lCounter).Item("Level4")

                                dtExportMain.Rows.Add(drMainExport)
                            Next
                        End If
                    End With
                End If
            End With

            ' This is the same 'OCISubType' list the import uses to check transaction types,
            ' sorted by ParameterID.
            strSelectQuery = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'OCISubType' " & _
                             "ORDER BY ParameterID"

            ' It becomes the transaction type listing sheet in the exported workbook.
            resDS = clsConnection.gf_ExecuteDataset(strSelectQuery)
            With resDS
                If .Tables.Count > 0 Then
                    With .Tables(0)                         'OCI sub Type
                        If .Rows.Count > 0 Then
                            For lCounter = 0 To .Rows.Count - 1
                                drTranxTypeExport = dtExportTranxType.NewRow
                                drTranxTypeExport("ParameterID") = .Rows(lCounter).Item("ParameterID")
                                drTranxTypeExport("Description") = .Rows(lCounter).Item("Description")
                             
                                dtExportTranxType.Rows.Add(drTranxTypeExport)
                            Next
                        End If
                    End With
                End If
            End With


            'COA Level 4
            strSelectQuery = "SELECT COA_Code, Level4 FROM ListCOA WITH (NOLOCK)  " & _
                             "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                             "ORDER BY COA_Code"
            ' Lists every COA code and level four description of the group, giving users valid
            ' pairs to copy into the mapping sheet.
            resDS = clsConnection.gf_ExecuteDataset(strSelectQuery)
            With resDS
                If .Tables.Count > 0 Then
                    With .Tables(0)                         'COA Level Four
                        If .Rows.Count > 0 Then
                            For lCounter = 0 To .Rows.Count - 1
                                drCOAExport = dtExportCOA.NewRow
                                drCOAExport("COA_Code") = .Rows(lCounter).Item("COA_Code")
                                drCOAExport("Level4") = .Rows(lCounter).Item("Level4")
                                dtExportCOA.Rows.Add(drCOAExport)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The error is shown and False returned, so gf_ExportTemplate stops before rendering.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False


        End Try
    End Function

    ''' <summary>
    ''' Reopens the rendered workbook with interop. It renames Sheet1 to the import sheet name and
    ''' Sheet2 and Sheet3 to the listing names, titles the listings, turns gridlines on and saves.
    ''' Errors hand the interop objects to gf_KillExcelProcess and are rethrown to
    ''' gf_ExportTemplate.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlWb As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlMainWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlTranxTypeWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlCOAWs As Microsoft.Office.Interop.Excel.Worksheet
        Try
            ' The path is built the same way as in the existence check of gf_ExportTemplate.
            xlWb = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            xlMainWs = xlWb.Sheets("Sheet1")
            ' Import will later look for exactly this sheet name.
            xlMainWs.Name = strAddOCITranxWSName
            ' Sets the tab colour by palette index.
            xlMainWs.Tab.ColorIndex = 6

            xlTranxTypeWs = xlWb.Sheets("Sheet2")
            With xlTranxTypeWs
                ' The first row is deleted, and then two rows are inserted. Row 1 receives the
                ' bold title, and row 2 is left blank above the listed data.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "TranxType"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "SOCIE Transaction Type Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlCOAWs = xlWb.Sheets("Sheet3")
            With xlCOAWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "COAL4"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Accounts Level Four Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            For Each xlWs In xlWb.Worksheets
                ' DisplayGridlines applies to the active window, so each sheet is activated in
                ' turn before the setting is applied.
                xlWs.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Reselecting the mapping sheet makes it the active sheet in the saved file.
            xlMainWs.Select()

            ' Alerts are turned off so the save does not stop at a confirmation prompt.
            xlApp.DisplayAlerts = False 'disable confirmation saving
            xlWb.Save()
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
        Catch ex As Exception
            ' Cleanup runs before rethrowing, so the interop objects are handed off even when
            ' renaming fails.
            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the current user group may run this form's process, using the access name
    ''' "ImpExpOCITool". Errors are shown and reported as False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            'Check User Rights on OCISubtransaction Batch Process
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpOCITool", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region
End Class
