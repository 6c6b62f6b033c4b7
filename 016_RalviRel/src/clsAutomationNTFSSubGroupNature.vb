' Moves NTFS subgroup export nature mappings between Excel and the database. Import opens the
' workbook, requires the "Add_NTFS_SubGrData_Nature" sheet and reads columns A to J. It then
' checks header captions, then per-cell format, then lookups against the database and earlier
' rows. The lookup pass fills three tables (conversion rules, one main row per nature, one detail
' row per accepted sheet row), which are then saved, each nature in its own transaction. Cell
' errors gather in one table that is written back as an "ErrorList" sheet. Export refills three
' class-level tables from a stored procedure, renders them to .xls and renames the sheets so the
' file can be imported again.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports MelbeTor

Public Class clsAutomationNTFSSubGroupNature
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_ExportTemplate, which hands it the export DataSet and the report definition
    ''' so it can write the Excel file.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Shared helper for the import: it finds the last used row, deletes and writes the error
    ''' sheet, reads the sheet into a DataSet, and records each cell error in the error-list table
    ''' with a column letter, row number and error kind.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used only to give the error-list table its column layout before either validation pass
    ''' writes to it.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    ''' <summary>
    ''' Resolves conversion rules against stored records during the lookup pass and saves the
    ''' collected conversion rules before the nature records are written.
    ''' </summary>
    Private pclsAutomationNTFSNotesCNVCommon As New clsAutomationNTFSNotesCNVCommon
    ''' <summary>
    ''' Resolves the template, sub category and sub transaction of each row, and checks that the sub
    ''' category and sub transaction belong to the resolved template.
    ''' </summary>
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl

    ''' <summary>
    ''' Passed to gf_BuildDatatable to choose the error-list layout for the table that both
    ''' validation passes fill.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the sheet that receives the cell error list. Any existing sheet of this name is
    ''' removed before data is read, so after a failed run it lists only that run's errors.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The import accepts a workbook only if one of its sheets has this name, compared
    ''' case-insensitively. The export gives the same name to its first sheet, so an exported file
    ''' can be imported again.
    ''' </summary>
    Private strAddNTFSSubGrDataNatureName As String = "Add_NTFS_SubGrData_Nature"

    ''' <summary>
    ''' Holds the three tables that the export report is rendered from. It lives as long as the
    ''' instance, so gf_ClearDatatable rebuilds its tables before each export.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportCNVRule As DataTable = lDSExport.Tables.Add("dtExportCNVRule")
    Private dtExportTemplate As DataTable = lDSExport.Tables.Add("dtExportTemplate")

#Region "Inherits"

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

#End Region

#Region "Imporing Data"

    ''' <summary>
    ''' Form-level check run before an import or export. The location box must not be blank. On
    ''' export (blnImport False), a file name is also required unless the default-name box is
    ''' ticked. The ErrorProvider marks the first control that fails.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean

        Try
            Dim blnIsValidated As Boolean = True
            ' Removes marks left by an earlier call, so only the control that fails now shows an
            ' error.
            ErrorProvider.Clear()
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                Return False
            End If

            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    blnIsValidated = False
                    ' Exit Function returns the function's implicit result, which is False here
                    ' because the function name is never assigned.
                    Exit Function
                End If
            End If


            Return blnIsValidated
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs the whole import and keeps the progress bar and the user informed at each step. Each
    ''' stage must pass before the next one runs. The stages are the sheet check, the row count, the
    ''' header check, the format pass, the lookup pass, the overwrite check, the audit entry, the
    ''' conversion rule save and the nature save. Excel is used only to find and prepare the sheet;
    ''' the data itself is read through gf_ExcelConnection after the Excel instance has been
    ''' released.
    ''' </summary>
    Public Function gf_ImportNTFSSubGroupExportNature(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                                    ByRef ErrorProvider As ErrorProvider, _
                                                    ByRef ProgressBar As ProgressBar, _
                                                    ByRef chkAllowReimport As CheckBox, _
                                                    ByRef sFormName As String) As Boolean

        Dim pExcelWorkBook As Excel.Workbook = Nothing
        Dim pExcelWorkSheet As Excel.Worksheet = Nothing
        ' A new Excel instance starts as soon as the method runs. Each exit path releases it
        ' through gf_KillExcelProcess, either directly before returning or through the Catch
        ' block.
        Dim pExcelApp As Excel.Application = New Excel.ApplicationClass
        Dim blnIsValidate As Boolean
        Dim blnIsImportOk As Boolean
        Dim lDTblRecordList As DataTable
        Dim dtblNTFSSubGrDataNatureMain As DataTable
        Dim dtblNTFSSubGrDataNatureDetail As DataTable
        Dim dtblNTFSConversionRule As DataTable
        Dim intTotalRow As Integer
        Dim ds As DataSet
        Dim lCellValue As Object
        Dim sMsg As String

        Try
            blnIsImportOk = True
            blnIsValidate = True
            ds = New DataSet()
            ' From here on blnIsValidate means only "the required worksheet was found", which is
            ' why it is reset to False before the sheet search.
            blnIsValidate = False
            lDTblRecordList = New DataTable
            dtblNTFSSubGrDataNatureDetail = New DataTable
            dtblNTFSSubGrDataNatureMain = New DataTable
            dtblNTFSConversionRule = New DataTable
            ' The path is held as Object, so the IndexOf and concatenation below are late-bound
            ' calls on the string it contains.
            lCellValue = CType(txtDefaultLoc.Text.Trim, String)

            sMsg = ""

            ' Progress runs on a 0–100 scale. The increments below add 10, 5, 30, 30, 5 and 5,
            ' which is 85 in all, before the bar is set straight to 100 on success. Every failure
            ' after reading starts resets it to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0


            lDTblRecordList.Rows.Clear()
            lDTblRecordList.Columns.Clear()

            ' This table collects cell errors from both validation passes and is what
            ' gf_ExportErrorWorkSheet writes into the workbook when a pass fails.
            pclsAutomationCFTranDesc.gf_BuildDatatable(lDTblRecordList, strDataTableTypeError)
            'Add new columns and datatype into the import datatables

            gf_BuildImportDataTable(dtblNTFSSubGrDataNatureMain, dtblNTFSSubGrDataNatureDetail, dtblNTFSConversionRule)

            'Check extension file name from default location,if not equals .xls then add .xls 

            Dim iPos As Integer = 0

            ' Appends ".xls" only when the text contains ".xls" nowhere. The match is
            ' case-insensitive and may be anywhere in the path: "C:\data\map" becomes
            ' "C:\data\map.xls", while "map.xlsx" is left as it is.
            iPos = lCellValue.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iPos = -1 Then
                lCellValue = lCellValue & (".xls")
            End If

            ' When the open-file check fails, the text it leaves in sMsg is what the user sees,
            ' and the import stops before Excel opens the workbook.
            If gf_ValidateExcelFileIsOpen(lCellValue, sMsg) = False Then
                gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                blnIsImportOk = False
                gf_KillExcelProcess(pExcelApp, pExcelWorkBook)
                Return False
            Else
                ' Makes this Excel instance ignore requests from other applications while the
                ' workbook is open in it.
                pExcelApp.IgnoreRemoteRequests = True
                pExcelWorkBook = pExcelApp.Workbooks.Open(lCellValue)

                ' The loop variable is the method-level worksheet variable, so after Exit For it
                ' still refers to the matched sheet that gf_FindLastRow and gf_DeleteErrorWs
                ' receive below.
                For Each pExcelWorkSheet In pExcelWorkBook.Worksheets
                    ' Both names are lower-cased, so "ADD_NTFS_SUBGRDATA_NATURE" and
                    ' "add_ntfs_subgrdata_nature" are both accepted.
                    If pExcelWorkSheet.Name.ToLower = strAddNTFSSubGrDataNatureName.ToLower Then
                        blnIsValidate = True
                        Exit For
                    End If
                Next
                'Valid file contains worksheet if yes, then check whether there is record in the sheet
                If blnIsValidate = False Then
                    'Invalid import file
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_KillExcelProcess(pExcelApp, pExcelWorkBook)
                    Return False
                Else
                    ' The row count found here is later passed to gf_ExcelConnection together with
                    ' column "J", so it bounds the block of cells read. A result of 0 is taken to
                    ' mean the sheet has no data.
                    intTotalRow = pclsAutomationCOA.gf_FindLastRow(pExcelApp, pExcelWorkBook, pExcelWorkSheet, strAddNTFSSubGrDataNatureName)
                    If intTotalRow = 0 Then
                        'No record found
                        gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        blnIsImportOk = False
                        gf_KillExcelProcess(pExcelApp, pExcelWorkBook)
                        ' Exit Function returns the implicit result of the function, which is
                        ' False because the function name is never assigned.
                        Exit Function
                    End If
                    'Delete the error worksheet if worksheet name "ErrorList" exists
                    pclsAutomationCOA.gf_DeleteErrorWs(pExcelApp, pExcelWorkBook, pExcelWorkSheet, lCellValue, strErrorWsNme)
                    ' The workbook and Excel are released before the sheet is read through
                    ' gf_ExcelConnection and before any error sheet is written back into the same
                    ' file.
                    gf_KillExcelProcess(pExcelApp, pExcelWorkBook)

                    ProgressBar.Increment(10)
                    ' Lets the form repaint the progress bar while this method keeps the UI thread
                    ' busy.
                    Application.DoEvents()

                    ' The sheet name is given with a trailing "$", which is how a worksheet is
                    ' named as a table in Excel data sources. The read covers columns A to J.
                    If pclsAutomationCOA.gf_ExcelConnection(lCellValue, strAddNTFSSubGrDataNatureName & "$", ds, intTotalRow, "J") = True Then
                        ' This call also renames the columns to the internal names (Code,
                        ' Description, ConversionCode and so on). Both validation passes look
                        ' columns up by those names, so it must run first.
                        If gf_ValidateExcelColumnName(ds) = False Then
                            'Invalid import file
                            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            ProgressBar.Value = 0
                            Return False
                        End If

                        ProgressBar.Increment(5)
                        Application.DoEvents()

                        ' The format pass checks each cell on its own. If it fails, the errors it
                        ' logged are written to the ErrorList sheet, and the database lookups
                        ' never run.
                        If pf_ImportNTFSSubGrDataNatureExcelValidation(ds, lDTblRecordList, strAddNTFSSubGrDataNatureName) = False Then
                            pclsAutomationCOA.gf_ExportErrorWorkSheet(lCellValue, lDTblRecordList, strAddNTFSSubGrDataNatureName, strErrorWsNme, False)
                            gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                                        "(Note: Please refer to " & ControlChars.Quote & strErrorWsNme & ControlChars.Quote & " worksheet for list of cells with errors.)", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            ProgressBar.Value = 0
                            Return False
                        Else
                            ProgressBar.Increment(30)
                            Application.DoEvents()
                            ' Both passes write into the same error table, so it is emptied before
                            ' the lookup pass.
                            lDTblRecordList.Rows.Clear()

                        End If

                        ' The lookup pass resolves each row against the database and against rows
                        ' accepted earlier in the sheet. It also fills the main, detail and
                        ' conversion rule tables that are saved below.
                        If gf_ValidatedImportNTFSSubGrDataNatureExcel(ds, lDTblRecordList, dtblNTFSSubGrDataNatureMain, dtblNTFSSubGrDataNatureDetail, dtblNTFSConversionRule, strAddNTFSSubGrDataNatureName) = False Then
                            pclsAutomationCOA.gf_ExportErrorWorkSheet(lCellValue, lDTblRecordList, strAddNTFSSubGrDataNatureName, strErrorWsNme, False)
                            gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                                        "(Note: Please refer to " & ControlChars.Quote & strErrorWsNme & ControlChars.Quote & " worksheet for list of cells with errors.)", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            ProgressBar.Value = 0
                            Return False
                        Else
                            ProgressBar.Increment(30)
                            Application.DoEvents()

                        End If

                        ' When reimport is not allowed, a nonempty key in either table means the
                        ' row matched a stored nature (exact code and description) or a stored
                        ' conversion rule. For example, 1 matching nature plus 2 matching
                        ' conversion rules gives iRecordFound = 3, and the whole import is refused
                        ' before anything is written.
                        If chkAllowReimport.Checked = False Then
                            ' Check whether the records that need to be imported already exist or their conversion rules are already in use
                            Dim dr() As DataRow
                            Dim dr1() As DataRow
                            Dim iRecordFound As Integer = 0
                            dr = dtblNTFSSubGrDataNatureMain.Select("Fin_Notes_Export_Nature_Code <> ''")
                            iRecordFound = iRecordFound + dr.Length
                            dr1 = dtblNTFSConversionRule.Select("Fin_Notes_Conversion_Code <> ''")
                            iRecordFound = iRecordFound + dr1.Length
                            If iRecordFound > 0 Then
                                gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", _
                                                          MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                ProgressBar.Value = 0
                                Return False
                            End If

                        End If

                        ProgressBar.Increment(5)
                        Application.DoEvents()


                        ' The import is recorded in the audit trail against the file path before
                        ' any data is saved. If that entry fails, nothing is written.
                        If gf_AuditTrialInsert(sFormName, _
                                            lCellValue, "", "", "", "", "", "", "", "", "", "", "", "", "Import", False, "") = False Then
                            gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            ProgressBar.Value = 0
                            blnIsImportOk = False
                            Return False
                        End If
                        '-- Start Import Conversion Code

                        If pclsAutomationNTFSNotesCNVCommon.gf_SaveConversionRecord(dtblNTFSConversionRule, _
                                                                                    dtblNTFSSubGrDataNatureMain, _
                                                                                    dtblNTFSSubGrDataNatureDetail) = False Then
                            ' Reached when saving the conversion rules fails. The nature save
                            ' below is then skipped.
                            ProgressBar.Value = 0
                            Return False
                        End If

                        ProgressBar.Increment(5)
                        Application.DoEvents()

                        ' Runs after gf_SaveConversionRecord, which receives the same main and
                        ' detail tables first. Each nature is then saved in its own transaction,
                        ' so natures saved before a failing one stay committed.
                        If gf_SaveRecord(dtblNTFSSubGrDataNatureMain, dtblNTFSSubGrDataNatureDetail) = False Then
                            ProgressBar.Value = 0
                            Return False
                        End If

                        ProgressBar.Value = 100
                        Application.DoEvents()

                    Else
                        ' gf_ExcelConnection reported failure. No message is shown here and the
                        ' method returns False.
                        blnIsImportOk = False
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception is shown with its message and Excel is released again, which may be a
            ' second release if it had already been closed.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(pExcelApp, pExcelWorkBook)
            blnIsImportOk = False

        End Try
        Return blnIsImportOk
    End Function

    ''' <summary>
    ''' Gives the three working tables their columns. Every column is a string, so database keys are
    ''' held as text and an unresolved key is "". Main has one row per distinct nature code and
    ''' description. Detail adds the sub category and sub transaction keys and gets one row per
    ''' accepted sheet row. The conversion rule table holds each distinct rule once. The shared
    ''' column names let the lookup pass filter all three tables with the same expressions.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSSubGrDataNatureMain As DataTable, _
                                        ByRef dtblNTFSSubGrDataNatureDetail As DataTable, _
                                        ByRef dtblNTFSConversionRule As DataTable)

        ' Add records into datatable
        With dtblNTFSSubGrDataNatureMain
            .Columns.Add("Fin_Notes_Export_Nature_Code", System.Type.GetType("System.String"))
            .Columns.Add("Code", System.Type.GetType("System.String"))
            .Columns.Add("Description", System.Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_Conversion_Code", System.Type.GetType("System.String"))
            .Columns.Add("ConversionCode", System.Type.GetType("System.String"))
            .Columns.Add("ConversionDesc", System.Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_Code", System.Type.GetType("System.String"))
        End With

        With dtblNTFSSubGrDataNatureDetail
            .Columns.Add("Fin_Notes_Export_Nature_Code", System.Type.GetType("System.String"))
            .Columns.Add("Code", System.Type.GetType("System.String"))
            .Columns.Add("Description", System.Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_Conversion_Code", System.Type.GetType("System.String"))
            .Columns.Add("ConversionCode", System.Type.GetType("System.String"))
            .Columns.Add("ConversionDesc", System.Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_Code", System.Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_SubCategory_Code", System.Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_SubTranx_Code", System.Type.GetType("System.String"))
        End With

        ' Add records into datatable
        With dtblNTFSConversionRule
            .Columns.Add("Fin_Notes_Conversion_Code", System.Type.GetType("System.String"))
            .Columns.Add("Code", System.Type.GetType("System.String"))
            .Columns.Add("Description", System.Type.GetType("System.String"))
        End With

    End Sub

    ''' <summary>
    ''' Checks the captions of columns 0 to 9 in a fixed order, ignoring case, and renames each
    ''' matching column to its internal name. A mismatch sets the result to False, but checking
    ''' continues, so several bad headers are all passed over in one call. A mismatched column keeps
    ''' its old name. With fewer than ten columns, Columns(n) throws and the Catch returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Dim blnIsImportOk As Boolean = True
        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A caption such as "NTFS SubGroup Export Nature Code" is lower-cased
                            ' before comparing, so only the wording has to match, not the
                            ' capitals.
                            If Not .Columns(0).Caption.ToString.ToLower = "ntfs subgroup export nature code" Then
                                blnIsImportOk = False
                            Else
                                .Columns(0).ColumnName = "Code"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "ntfs subgroup export nature description" Then
                                blnIsImportOk = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "conversion rule code" Then
                                blnIsImportOk = False
                            Else
                                .Columns(2).ColumnName = "ConversionCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "conversion rule description" Then
                                blnIsImportOk = False
                            Else
                                .Columns(3).ColumnName = "ConversionDesc"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "ntfs template code" Then
                                blnIsImportOk = False
                            Else
                                .Columns(4).ColumnName = "TemplateCode"
                            End If
                            If Not .Columns(5).Caption.ToString.ToLower = "ntfs template description" Then
                                blnIsImportOk = False
                            Else
                                .Columns(5).ColumnName = "Template"
                            End If
                            If Not .Columns(6).Caption.ToString.ToLower = "ntfs sub category code" Then
                                blnIsImportOk = False
                            Else
                                .Columns(6).ColumnName = "SubCategoryCode"
                            End If
                            If Not .Columns(7).Caption.ToString.ToLower = "ntfs sub category description" Then
                                blnIsImportOk = False
                            Else
                                .Columns(7).ColumnName = "SubCategory"
                            End If
                            If Not .Columns(8).Caption.ToString.ToLower = "ntfs sub transaction code" Then
                                blnIsImportOk = False
                            Else
                                .Columns(8).ColumnName = "SubTransactionCode"
                            End If
                            If Not .Columns(9).Caption.ToString.ToLower = "ntfs sub transaction description" Then
                                blnIsImportOk = False
                            Else
                                .Columns(9).ColumnName = "SubTransaction"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            blnIsImportOk = False
        End Try
        Return blnIsImportOk

    End Function

    ''' <summary>
    ''' Format pass over every row. Each error is logged with its column letter (A to J) and the row
    ''' position iLoop + 1. blnIsImportOk stays False once any cell fails, so all rows are still
    ''' checked. blnIsValidate is reset for each row and gates the later column groups. If A or B
    ''' fails, C to J are not checked for that row. If C or D fails, E to J are skipped, and so on.
    ''' </summary>
    Private Function pf_ImportNTFSSubGrDataNatureExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                       ByRef sOriWorksheetName As String) As Boolean

        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Validation Rules:
        '   Code
        '       01. Can't be blank
        '       02. Max. maximum of eight (8) characters
        '       03. No space is allow
        '
        '   Description
        '       01. Can't be blank
        '       02. Max. maximum of one hundred (100) characters
        '       03. No space is allow at beginning and end
        '
        '   ConversionCode
        '       01. Can't be blank
        '       02. Max. maximum of eight (8) characters
        '       03. No space is allow
        '
        '   ConversionDesc
        '       01. Can't be blank
        '       02. Max. maximum of one hundred (100) characters
        '       03. No space is allow at beginning and end
        '
        '   TemplateCode
        '       01. Can't be blank
        '
        '   Template
        '       01. Can't be blank
        '
        '   SubCategoryCode
        '       01. Can't be blank
        '
        '   SubCategory
        '       01. Can't be blank
        '
        '   SubTransactionCode
        '       01. Can't be blank
        '
        '   SubTransaction
        '       01. Can't be blank
        '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim blnIsImportOk As Boolean
        Dim blnIsValidate As Boolean
        Dim iRowTotal As Integer
        Dim strCode, strDescription As String
        Dim strConversionCode, strConversionDesc As String

        Try
            blnIsImportOk = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            'No record found
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            blnIsImportOk = False
                            ' Exit Function returns the implicit result, which is False because
                            ' the function name is never assigned, so an empty sheet fails the
                            ' import.
                            Exit Function
                        End If
                        ' The last index is Count - 1, so the loop visits each row once. iLoop + 1
                        ' gives a 1-based row position for the error log.
                        iRowTotal = CInt(.Rows.Count - 1)
                        For iLoop As Integer = 0 To iRowTotal
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Column A
                            blnIsValidate = True

                            'Validate CODE are not blank
                            If IsDBStrNull(.Rows(iLoop)("Code")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                            "A", (iLoop + 1), enumCOAValidation.IsMissing, _
                                                            "NTFS Subgroup Export Nature Code", sOriWorksheetName, "")
                                blnIsImportOk = False
                                blnIsValidate = False
                            End If

                            ' Length and space checks run only on a nonempty code, so a blank code
                            ' reports just the "missing" error.
                            If IsDBStrNull(.Rows(iLoop)("Code")) <> "" Then
                                ' Example: "ABCDEFGHI" has 9 characters and is rejected;
                                ' "ABCDEFGH" (8) passes.
                                If IsDBStrNull(.Rows(iLoop)("Code")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                        "A", (iLoop + 1), enumCOAValidation.MaxNoFigures, _
                                                                        "eight (8)", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If
                                If IsDBStrNull(.Rows(iLoop)("Code")).Length > 0 Then
                                    strCode = .Rows(iLoop)("Code").ToString
                                    ' A space anywhere in the code fails, so both "AB 12" and
                                    ' "AB12 " are rejected.
                                    If strCode.Contains(" ") Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                    "A", (iLoop + 1), 9, _
                                                                    clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If
                            End If

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Column B

                            If IsDBStrNull(.Rows(iLoop)("Description")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                            (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Subgroup Export Nature Description", sOriWorksheetName, "")
                                blnIsImportOk = False
                                blnIsValidate = False
                            End If

                            If IsDBStrNull(.Rows(iLoop)("Description")) <> "" Then
                                If IsDBStrNull(.Rows(iLoop)("Description")).Length > 100 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                                (iLoop + 1), enumCOAValidation.MaxNoFigures, _
                                                                "hundred (100)", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If

                                strDescription = .Rows(iLoop)("Description").ToString
                                ' The enclosing nonempty check guarantees at least one character,
                                ' so Substring(0, 1) cannot run past the end.
                                strDescription = strDescription.Substring(0, 1)

                                If strDescription = " " Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                                    (iLoop + 1), enumCOAValidation.DectectSpacePrefix, _
                                                                    "NTFS Subgroup Export Nature Description", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If

                                strDescription = .Rows(iLoop)("Description").ToString
                                ' Takes the last character at index Length - 1. For "Cash "
                                ' (length 5), index 4 is a space, so a trailing-space error is
                                ' logged.
                                strDescription = strDescription.Substring(.Rows(iLoop)("Description").ToString.Length - 1, 1)

                                If strDescription = " " Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                                    (iLoop + 1), enumCOAValidation.DectectSpacePostfix, _
                                                                    "NTFS Subgroup Export Nature Description", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If
                            End If


                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Column C & D

                            If blnIsValidate = True Then
                                ' Conversion rule columns are checked only when the row's code and
                                ' description passed, so a row reports A/B errors before C/D
                                ' errors.
                                If IsDBStrNull(.Rows(iLoop)("ConversionCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, _
                                                                "Conversion Rule Code", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If


                                If IsDBStrNull(.Rows(iLoop)("ConversionCode")) <> "" Then
                                    If IsDBStrNull(.Rows(iLoop)("ConversionCode")).Length > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                            (iLoop + 1), enumCOAValidation.MaxNoFigures, _
                                                                            "eight (8)", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                    If IsDBStrNull(.Rows(iLoop)("ConversionCode")).Length > 0 Then
                                        strConversionCode = .Rows(iLoop)("ConversionCode").ToString
                                        If strConversionCode.Contains(" ") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                        "C", (iLoop + 1), 9, _
                                                                        clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If
                                    End If
                                End If


                                If IsDBStrNull(.Rows(iLoop)("ConversionDesc")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "Conversion Rule Description", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If

                                If IsDBStrNull(.Rows(iLoop)("ConversionDesc")) <> "" Then
                                    ' Same limit as the description: 101 characters fails, 100
                                    ' passes.
                                    If IsDBStrNull(.Rows(iLoop)("ConversionDesc")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                    (iLoop + 1), enumCOAValidation.MaxNoFigures, _
                                                                    "hundred (100)", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If

                                    If IsDBStrNull(.Rows(iLoop)("ConversionDesc")).Length > 0 Then
                                        strConversionDesc = .Rows(iLoop)("ConversionDesc").ToString
                                        ' The enclosing nonempty checks guarantee at least one
                                        ' character, so taking the first and last characters
                                        ' cannot run past the end.
                                        strConversionDesc = strConversionDesc.Substring(0, 1)

                                        If strConversionDesc = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                            (iLoop + 1), enumCOAValidation.DectectSpacePrefix, _
                                                                            "Conversion Rule Description", sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If

                                        strConversionDesc = .Rows(iLoop)("ConversionDesc").ToString
                                        strConversionDesc = strConversionDesc.Substring(.Rows(iLoop)("ConversionDesc").ToString.Length - 1, 1)

                                        If strConversionDesc = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                            (iLoop + 1), enumCOAValidation.DectectSpacePostfix, _
                                                                            "Conversion Rule Description", sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If
                                    End If
                                End If

                            End If

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Column E & F
                            If blnIsValidate = True Then
                                ' Template columns are checked only when A to D passed. Here they
                                ' are only required to be present; the lookup pass checks that
                                ' they exist.
                                If IsDBStrNull(.Rows(iLoop)("TemplateCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Template Code", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If

                                If IsDBStrNull(.Rows(iLoop)("Template")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Template Description", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If

                            End If

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Column G & H
                            If blnIsValidate = True Then
                                ' Sub category columns are reached only when A to F passed for
                                ' this row.
                                If IsDBStrNull(.Rows(iLoop)("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Sub Category Code", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If
                                If IsDBStrNull(.Rows(iLoop)("SubCategory")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Sub Category Description", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                    blnIsValidate = False
                                End If

                            End If

                            'Column I & J
                            If blnIsValidate = True Then
                                If IsDBStrNull(.Rows(iLoop)("SubTransactionCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Sub Transaction Code", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                End If

                                If IsDBStrNull(.Rows(iLoop)("SubTransaction")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", _
                                                                (iLoop + 1), enumCOAValidation.IsMissing, "NTFS Sub Transaction Description", sOriWorksheetName, "")
                                    blnIsImportOk = False
                                End If

                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a renamed column that cannot be found, makes the pass fail
            ' without a message of its own.
            blnIsImportOk = False
        End Try

        Return blnIsImportOk

    End Function

    ''' <summary>
    ''' Lookup pass. For each row it takes the nature and conversion rule keys when exact
    ''' code+description matches exist. For a new nature or rule, it rejects a code or description
    ''' that clashes with a stored record or an earlier accepted row. It then resolves the template,
    ''' checks conversion-rule reuse across natures, resolves the sub category and sub transaction
    ''' and checks they belong to the template, and finally rejects an exact repeat of an earlier
    ''' row. A row that passes is added to the working tables. A row that fails is logged and
    ''' skipped, but the remaining rows are still checked.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSSubGrDataNatureExcel(ByRef lExcelDataset As DataSet, _
        ByRef tblErrorLog As DataTable, _
        ByRef dtblNTFSSubGrDataNatureMain As DataTable, _
        ByRef dtblNTFSSubGrDataNatureDetail As DataTable, _
        ByRef dtblNTFSConversionRule As DataTable, _
        ByRef sOriWorksheetName As String) As Boolean

        Dim blnIsImportOk As Boolean
        Dim blnIsValidate As Boolean
        Dim strCode_NTFSSubGroupExportNatureMain, strDesc_NTFSSubGroupExportNatureMain As String
        Dim strFin_Notes_Export_Nature_Code, strFin_Notes_Conversion_Code, strFin_Notes_Code As String
        Dim strFin_Notes_SubCategory_Code, strFin_Notes_SubTranx_Code As String
        Dim dr() As DataRow
        Dim drAllRecCountSubGroupExportNatureMain() As DataRow
        Dim strConversionCode_CNVRule, strConversionDesc_CNVRule As String
        Dim strCode_CNVRule, strDesc_CNVRule As String
        Dim strConversionCode_CNV, strConversionDesc_CNV As String


        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Compulsory Import Rule
            '   NTFS Subgroup Export Nature
            '       01. Check duplication
            '       02. Redundant Template's Conversion Item
            '       03. Template and Conversion not exists
            '       04. Redundant Sub Category
            '       05. Redundant Sub Transaction
            '       06. Sub Category don't belong to Template
            '       07. Sub Transaction don't belong to Template
            '
            '   Conversion Rule
            '       01. Check dulplicate before import
            '       02. Conversion Rule existed
            '''''''''''''''''''''''''''''''''''''''''''''''''''

            blnIsImportOk = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop As Integer = 0 To (.Rows.Count - 1)
                                ' The lookup helpers write a key only when they find a match.
                                ' Resetting the keys for each row keeps a previous row's key from
                                ' leaking into this one; "" means "not stored yet".
                                blnIsValidate = True
                                strFin_Notes_Export_Nature_Code = ""
                                strFin_Notes_Conversion_Code = ""
                                strFin_Notes_Code = ""
                                strFin_Notes_SubCategory_Code = ""
                                strFin_Notes_SubTranx_Code = ""

                                'Check NTFS Subgroup Export Nature
                                'Column A - NTFS Subgroup Export Nature Code
                                'Column B - NTFS Subgroup Export Nature Description
                                gf_ValidatedNTFSGrpNature(Trim(.Rows(iLoop)("Code")), Trim(.Rows(iLoop)("Description")), strFin_Notes_Export_Nature_Code)
                                ' An empty key means no stored nature has exactly this code and
                                ' description, so the row would create a new nature, and only then
                                ' are clashes checked.
                                If strFin_Notes_Export_Nature_Code = "" Then
                                    ' Example: the database holds "N01" with "Cash" and the sheet
                                    ' has "N01" with "Cash at bank". No exact match is found, but
                                    ' the code exists under another description, so column A is
                                    ' flagged.
                                    If gf_ValidatedNTFSGrpNatureDuplicated(Trim(.Rows(iLoop)("Code")), Trim(.Rows(iLoop)("Description"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                        (iLoop + 1), enumCOAValidation.UPDATEPROCESS, "NTFS Subgroup Export Nature", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If

                                If blnIsValidate = True Then
                                    If strFin_Notes_Export_Nature_Code = "" Then
                                        ' The reverse clash: the database already holds "Cash"
                                        ' under another code, so column B is flagged.
                                        If gf_ValidatedNTFSGrpNatureDescDuplicated(Trim(.Rows(iLoop)("Code")), Trim(.Rows(iLoop)("Description"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                            (iLoop + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS Subgroup Export Nature", sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If

                                    End If
                                End If


                                If blnIsValidate = True Then
                                    If strFin_Notes_Export_Nature_Code = "" Then
                                        ' Catches the same code given with two descriptions within
                                        ' the file. For example, an accepted row "N02"/"Bank" and
                                        ' a later row "N02"/"Banks" both have no stored key, so
                                        ' the later one is flagged on column A.
                                        If dtblNTFSSubGrDataNatureDetail.Rows.Count > 0 Then
                                            strCode_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Code"))
                                            ' Single quotes are doubled because DataTable.Select
                                            ' uses quote-delimited string literals; "O'Neil"
                                            ' becomes 'O''Neil'.
                                            strCode_NTFSSubGroupExportNatureMain = strCode_NTFSSubGroupExportNatureMain.Replace("'", "''")
                                            strDesc_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Description"))
                                            strDesc_NTFSSubGroupExportNatureMain = strDesc_NTFSSubGroupExportNatureMain.Replace("'", "''")

                                            ' These tables are standalone DataTables, which
                                            ' compare case-insensitively by default, so "n02" and
                                            ' "N02" count as the same code here.
                                            dr = dtblNTFSSubGrDataNatureDetail.Select("Code = '" & strCode_NTFSSubGroupExportNatureMain & "' AND Description <> '" & strDesc_NTFSSubGroupExportNatureMain & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                                                    (iLoop + 1), enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS Subgroup Export Nature", sOriWorksheetName, "")
                                                blnIsImportOk = False
                                                blnIsValidate = False
                                            End If
                                        End If

                                    End If
                                End If

                                If blnIsValidate = True Then
                                    If strFin_Notes_Export_Nature_Code = "" Then
                                        If dtblNTFSSubGrDataNatureDetail.Rows.Count > 0 Then
                                            strCode_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Code"))
                                            strCode_NTFSSubGroupExportNatureMain = strCode_NTFSSubGroupExportNatureMain.Replace("'", "''")
                                            strDesc_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Description"))
                                            strDesc_NTFSSubGroupExportNatureMain = strDesc_NTFSSubGroupExportNatureMain.Replace("'", "''")

                                            ' The reverse in-file clash: an earlier accepted row
                                            ' has the same description under a different code, so
                                            ' column B is flagged.
                                            dr = dtblNTFSSubGrDataNatureDetail.Select("Code <> '" & strCode_NTFSSubGroupExportNatureMain & "' AND Description = '" & strDesc_NTFSSubGroupExportNatureMain & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                                    (iLoop + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS Subgroup Export Nature", sOriWorksheetName, "")
                                                blnIsImportOk = False
                                                blnIsValidate = False
                                            End If
                                        End If

                                    End If
                                End If

                                ' Check Conversion Rule Setup

                                If blnIsValidate = True Then
                                    'Column C - Conversion Rule Code
                                    'Column D - Conversion Rule Description
                                    pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversion(Trim(.Rows(iLoop)("ConversionCode")), Trim(.Rows(iLoop)("ConversionDesc")), strFin_Notes_Conversion_Code)
                                    ' Mirrors the nature checks for the conversion rule: an empty
                                    ' key means this code+description pair is not stored, so
                                    ' stored and in-file clashes are checked.
                                    If strFin_Notes_Conversion_Code = "" Then
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDuplicated(Trim(.Rows(iLoop)("ConversionCode")), Trim(.Rows(iLoop)("ConversionDesc"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                            (iLoop + 1), enumCOAValidation.UPDATEPROCESS, "Conversion Rule Setup", sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If
                                    End If
                                End If

                                If blnIsValidate = True Then
                                    If strFin_Notes_Conversion_Code = "" Then
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDescDuplicated(Trim(.Rows(iLoop)("ConversionCode")), Trim(.Rows(iLoop)("ConversionDesc"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                                            (iLoop + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "Conversion Rule Setup", sOriWorksheetName, "")

                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If

                                    End If
                                End If

                                If blnIsValidate = True Then
                                    If strFin_Notes_Conversion_Code = "" Then
                                        ' Compares against the conversion rule table, which holds
                                        ' each distinct accepted code+description pair once, so a
                                        ' code reused with a new description within the file is
                                        ' caught.
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            strCode_CNVRule = Trim(.Rows(iLoop)("ConversionCode"))
                                            strCode_CNVRule = strCode_CNVRule.Replace("'", "''")
                                            strDesc_CNVRule = Trim(.Rows(iLoop)("ConversionDesc"))
                                            strDesc_CNVRule = strDesc_CNVRule.Replace("'", "''")

                                            dr = dtblNTFSConversionRule.Select("Code = '" & strCode_CNVRule & _
                                                    "' AND Description <> '" & strDesc_CNVRule & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                        (iLoop + 1), enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "Conversion Rule Setup", sOriWorksheetName, "")
                                                blnIsImportOk = False
                                                blnIsValidate = False
                                            End If
                                        End If

                                    End If
                                End If

                                If blnIsValidate = True Then
                                    If strFin_Notes_Conversion_Code = "" Then
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            strCode_CNVRule = Trim(.Rows(iLoop)("ConversionCode"))
                                            strCode_CNVRule = strCode_CNVRule.Replace("'", "''")
                                            strDesc_CNVRule = Trim(.Rows(iLoop)("ConversionDesc"))
                                            strDesc_CNVRule = strDesc_CNVRule.Replace("'", "''")

                                            dr = dtblNTFSConversionRule.Select("Code <> '" & strCode_CNVRule & _
                                                    "' AND Description = '" & strDesc_CNVRule & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                        (iLoop + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "Conversion Rule Setup", sOriWorksheetName, "")
                                                blnIsImportOk = False
                                                blnIsValidate = False
                                            End If
                                        End If

                                    End If
                                End If

                                'Check NTFS Template
                                'Column E = TemplateCode, Column F - Template
                                If blnIsValidate = True Then
                                    ' The template must exist by code and description. Its key,
                                    ' strFin_Notes_Code, is then used by every later template
                                    ' check and is stored in the main and detail rows.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(.Rows(iLoop)("TemplateCode")), Trim(.Rows(iLoop)("Template")), strFin_Notes_Code) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                        (iLoop + 1), enumCOAValidation.RECORD_NOT_FOUND, "NTFS Template", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If


                                If blnIsValidate = True Then
                                    ' Flags a stored nature in this group that already uses this
                                    ' conversion rule under this template. When the row's own
                                    ' nature is already stored, its key is excluded, so
                                    ' re-importing the same mapping is not counted. The error is
                                    ' logged on both C and E.
                                    If gf_ValidatedNatureConversionNotes(Trim(.Rows(iLoop)("ConversionCode")), Trim(.Rows(iLoop)("ConversionDesc")), strFin_Notes_Code, strFin_Notes_Export_Nature_Code) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                        (iLoop + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")

                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (iLoop + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If


                                If blnIsValidate = True Then
                                    ' In-file form of the same rule. Example: accepted row
                                    ' "N01"/"Cash" with rule CR1 and template T, then a later row
                                    ' "N05"/"Deposits" with CR1 and T, is flagged. Only rows whose
                                    ' code and description both differ are matched.
                                    If dtblNTFSSubGrDataNatureMain.Rows.Count > 0 Then
                                        ' Check those records that need to import are already existed 
                                        strCode_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Code"))
                                        strCode_NTFSSubGroupExportNatureMain = strCode_NTFSSubGroupExportNatureMain.Replace("'", "''")
                                        strDesc_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Description"))
                                        strDesc_NTFSSubGroupExportNatureMain = strDesc_NTFSSubGroupExportNatureMain.Replace("'", "''")
                                        strConversionCode_CNV = Trim(.Rows(iLoop)("ConversionCode"))
                                        strConversionCode_CNV = strConversionCode_CNV.Replace("'", "''")
                                        strConversionDesc_CNV = Trim(.Rows(iLoop)("ConversionDesc"))
                                        strConversionDesc_CNV = strConversionDesc_CNV.Replace("'", "''")

                                        dr = dtblNTFSSubGrDataNatureMain.Select("Code <> '" & strCode_NTFSSubGroupExportNatureMain & "' AND Description <> '" & strDesc_NTFSSubGroupExportNatureMain & _
                                                                                "' AND ConversionCode = '" & strConversionCode_CNV & "' AND ConversionDesc = '" & strConversionDesc_CNV & _
                                                                                "' AND Fin_Notes_Code = '" & strFin_Notes_Code & "'")
                                        If dr.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                            (iLoop + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (iLoop + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If
                                    End If
                                End If

                                'Check NTFS Sub Category
                                If blnIsValidate = True Then
                                    ' The sub category must exist by code and description. Its key
                                    ' is needed by the template membership check that follows.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCat(Trim(.Rows(iLoop)("SubCategoryCode")), Trim(.Rows(iLoop)("SubCategory")), strFin_Notes_SubCategory_Code) = False Then

                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                        (iLoop + 1), enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Category", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If

                                If blnIsValidate = True Then
                                    ' Rejects a sub category that exists but is not set up under
                                    ' the template resolved above.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCatTemplate(strFin_Notes_Code, strFin_Notes_SubCategory_Code) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                        (iLoop + 1), 9, "You didn't define this NTFS Sub Category on selected NTFS Template", _
                                         sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If

                                'Check NTFS Sub Transaction
                                If blnIsValidate = True Then
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranx(Trim(.Rows(iLoop)("SubTransactionCode")), Trim(.Rows(iLoop)("SubTransaction")), strFin_Notes_SubTranx_Code) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                            (iLoop + 1), enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Transaction", sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If

                                If blnIsValidate = True Then
                                    ' Rejects a sub transaction that exists but is not set up
                                    ' under the resolved template.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranxTemplate(strFin_Notes_Code, strFin_Notes_SubTranx_Code) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                            (iLoop + 1), 9, "You didn't define this NTFS Sub Transaction on selected NTFS Template", _
                                             sOriWorksheetName, "")
                                        blnIsImportOk = False
                                        blnIsValidate = False
                                    End If
                                End If

                                If blnIsValidate = True Then
                                    ' Rejects a row that repeats an earlier accepted row's
                                    ' conversion rule, template, sub category and sub transaction.
                                    ' The nature code is not part of the match, so two natures
                                    ' pointing at the same combination are also flagged, on C, E,
                                    ' G and I.
                                    If dtblNTFSSubGrDataNatureDetail.Rows.Count > 0 Then
                                        ' Check those records that need to import are already existed 
                                        strConversionCode_CNV = Trim(.Rows(iLoop)("ConversionCode"))
                                        strConversionCode_CNV = strConversionCode_CNV.Replace("'", "''")
                                        strConversionDesc_CNV = Trim(.Rows(iLoop)("ConversionDesc"))
                                        strConversionDesc_CNV = strConversionDesc_CNV.Replace("'", "''")

                                        dr = dtblNTFSSubGrDataNatureDetail.Select("ConversionCode = '" & strConversionCode_CNV & _
                                                                                "' AND ConversionDesc = '" & strConversionDesc_CNV & _
                                                                                "' AND Fin_Notes_Code = '" & strFin_Notes_Code & _
                                                                                "' AND Fin_Notes_SubCategory_Code = '" & strFin_Notes_SubCategory_Code & _
                                                                                "' AND Fin_Notes_SubTranx_Code = '" & strFin_Notes_SubTranx_Code & "'")
                                        If dr.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                            (iLoop + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", _
                                            (iLoop + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", _
                                            (iLoop + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", _
                                            (iLoop + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            blnIsImportOk = False
                                            blnIsValidate = False
                                        End If
                                    End If
                                End If

                                If blnIsValidate = True Then
                                    ' Insert new records into datatable
                                    strConversionCode_CNVRule = Trim(.Rows(iLoop)("ConversionCode"))
                                    ' The escaped strings are used only in the Select filters; the
                                    ' rows added below store the trimmed values as typed.
                                    strConversionCode_CNVRule = strConversionCode_CNVRule.Replace("'", "''")
                                    strConversionDesc_CNVRule = Trim(.Rows(iLoop)("ConversionDesc"))
                                    strConversionDesc_CNVRule = strConversionDesc_CNVRule.Replace("'", "''")

                                    ' Each distinct conversion rule is added once. Its key is ""
                                    ' when the rule is new.
                                    dr = dtblNTFSConversionRule.Select("Code = '" & strConversionCode_CNVRule & "' AND Description = '" & strConversionDesc_CNVRule & "'")
                                    If dr.Length = 0 Then
                                        'Data Source partial of source DataSet
                                        Dim drCNVRule As DataRow = dtblNTFSConversionRule.NewRow()

                                        drCNVRule("Fin_Notes_Conversion_Code") = strFin_Notes_Conversion_Code
                                        drCNVRule("Code") = Trim(.Rows(iLoop)("ConversionCode"))
                                        drCNVRule("Description") = Trim(.Rows(iLoop)("ConversionDesc"))

                                        ' Add to the datatable
                                        dtblNTFSConversionRule.Rows.Add(drCNVRule)
                                    End If

                                    ' Data Source partial of source DataSet
                                    Dim drDetail As DataRow = dtblNTFSSubGrDataNatureDetail.NewRow()

                                    ' Every accepted sheet row becomes one detail row, carrying
                                    ' all five resolved keys. The nature key may be "" at this
                                    ' point; it is filled in when the nature is saved.
                                    drDetail("Fin_Notes_Export_Nature_Code") = strFin_Notes_Export_Nature_Code
                                    drDetail("Code") = Trim(.Rows(iLoop)("Code"))
                                    drDetail("Description") = Trim(.Rows(iLoop)("Description"))
                                    drDetail("Fin_Notes_Conversion_Code") = strFin_Notes_Conversion_Code
                                    drDetail("ConversionCode") = Trim(.Rows(iLoop)("ConversionCode"))
                                    drDetail("ConversionDesc") = Trim(.Rows(iLoop)("ConversionDesc"))
                                    drDetail("Fin_Notes_Code") = strFin_Notes_Code
                                    drDetail("Fin_Notes_SubCategory_Code") = strFin_Notes_SubCategory_Code
                                    drDetail("Fin_Notes_SubTranx_Code") = strFin_Notes_SubTranx_Code
                                    ' Add to the datatable
                                    dtblNTFSSubGrDataNatureDetail.Rows.Add(drDetail)

                                    'Insert values to dtblNTFSSubGrDataNatureMain for next insert statement
                                    strCode_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Code"))
                                    strCode_NTFSSubGroupExportNatureMain = strCode_NTFSSubGroupExportNatureMain.Replace("'", "''")
                                    strDesc_NTFSSubGroupExportNatureMain = Trim(.Rows(iLoop)("Description"))
                                    strDesc_NTFSSubGroupExportNatureMain = strDesc_NTFSSubGroupExportNatureMain.Replace("'", "''")

                                    ' A nature appears once in the main table. It keeps the
                                    ' conversion rule and template of its first accepted row;
                                    ' later rows for the same nature add only detail rows.
                                    drAllRecCountSubGroupExportNatureMain = dtblNTFSSubGrDataNatureMain.Select("Code = '" & strCode_NTFSSubGroupExportNatureMain & "' AND Description = '" & strDesc_NTFSSubGroupExportNatureMain & "'")
                                    If drAllRecCountSubGroupExportNatureMain.Length = 0 Then
                                        ' Data Source partial of source DataSet
                                        Dim drMain As DataRow = dtblNTFSSubGrDataNatureMain.NewRow()

                                        drMain("Fin_Notes_Export_Nature_Code") = strFin_Notes_Export_Nature_Code
                                        drMain("Code") = Trim(.Rows(iLoop)("Code"))
                                        drMain("Description") = Trim(.Rows(iLoop)("Description"))
                                        drMain("Fin_Notes_Conversion_Code") = strFin_Notes_Conversion_Code
                                        drMain("ConversionCode") = Trim(.Rows(iLoop)("ConversionCode"))
                                        drMain("ConversionDesc") = Trim(.Rows(iLoop)("ConversionDesc"))
                                        drMain("Fin_Notes_Code") = strFin_Notes_Code
                                        ' Add to the datatable
                                        dtblNTFSSubGrDataNatureMain.Rows.Add(drMain)
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception, including a failing lookup query passed on by the helpers, is shown,
            ' and the whole pass fails.
            gclsError.gf_ErrorHandler(ex, False)
            blnIsImportOk = False
        End Try

        Return blnIsImportOk
    End Function

    ''' <summary>
    ''' Looks up a stored nature in the current group by exact code and description. On a hit, it
    ''' writes the key into the third argument and returns True. On a miss, the argument is left
    ''' untouched. The caller ignores the return value and tests the key instead. Query errors are
    ''' rethrown to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSGrpNature(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_Export_Nature_Code As String) As Boolean

        Dim strSQL As String
        Dim lDataSet As New DataSet
        Dim sCodeReplace As String
        Dim sDescReplace As String
        Try
            gf_ValidatedNTFSGrpNature = False
            strSQL = ""

            sCodeReplace = sCode
            ' Single quotes are doubled so values such as "Owner's" stay inside the SQL string
            ' literal.
            sCodeReplace = sCodeReplace.Replace("'", "''")
            sDescReplace = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            ' WITH (NOLOCK) reads the table without taking shared locks.
            strSQL = "SELECT Fin_Notes_Export_Nature_Code" & _
                     " FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & clsData.GroupId & "'" & _
                     " AND Code = '" & sCodeReplace & "'" & _
                     " AND Description = '" & sDescReplace & "'"

            lDataSet = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows match, the first returned row's key is used.
                            sFin_Notes_Export_Nature_Code = .Rows(0)("Fin_Notes_Export_Nature_Code")
                            gf_ValidatedNTFSGrpNature = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the code is already stored in this group under a different description. A failing
    ''' query is passed on to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSGrpNatureDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean

        Dim strSQL As String
        Dim lDataSet As New DataSet
        Dim sCodeReplace As String
        Dim sDescReplace As String
        Try
            gf_ValidatedNTFSGrpNatureDuplicated = False
            strSQL = ""

            sCodeReplace = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            sDescReplace = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            strSQL = "SELECT *" & _
                     " FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & clsData.GroupId & "'" & _
                     " AND Code = '" & sCodeReplace & "'" & _
                     " AND       Description <> '" & sDescReplace & "'"

            lDataSet = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSGrpNatureDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the description is already stored in this group under a different code. A failing
    ''' query is passed on to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSGrpNatureDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean

        Dim strSQL As String
        Dim lDataSet As New DataSet
        Dim sCodeReplace As String
        Dim sDescReplace As String
        Try
            gf_ValidatedNTFSGrpNatureDescDuplicated = False
            strSQL = ""

            sCodeReplace = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            sDescReplace = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            strSQL = "SELECT *" & _
                     " FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & clsData.GroupId & "'" & _
                     " AND Code <> '" & sCodeReplace & "'" & _
                     " AND       Description = '" & sDescReplace & "'"

            lDataSet = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSGrpNatureDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Finds stored natures in this group that already use the conversion rule, matched by code and
    ''' description through a join to M_Notes_Conversion, under the given template. A failing query
    ''' returns False, which the caller treats as no conflict.
    ''' </summary>
    Private Function gf_ValidatedNatureConversionNotes(ByRef sConversionRuleCode As String, ByRef sConversionDesc As String, _
                                                     ByRef sFin_Notes_Code As String, _
                                                     ByRef sFin_Notes_Export_Nature_Code As String) As Boolean

        Dim strSQL As String
        Dim lDataSet As New DataSet
        Dim sConversionRuleCodeReplace As String
        Dim sConversionDescReplace As String
        Dim lDTbl As DataTable

        Try
            gf_ValidatedNatureConversionNotes = False
            strSQL = ""

            sConversionRuleCodeReplace = sConversionRuleCode
            sConversionRuleCodeReplace = sConversionRuleCodeReplace.Replace("'", "''")
            sConversionDescReplace = sConversionDesc
            sConversionDescReplace = sConversionDescReplace.Replace("'", "''")

            strSQL = "SELECT *" & _
                     " FROM M_NotesV2_SubGroupExport_Nature_Main A WITH (NOLOCK)" & _
                     " INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON" & _
                     "      A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code" & _
                     " WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                     " AND B.Code = '" & sConversionRuleCodeReplace & "'" & _
                     " AND       B.Description = '" & sConversionDescReplace & "'" & _
                     " AND Fin_Notes_Code = '" & sFin_Notes_Code & "'"

            ' Example: if the row's nature resolved to key 12, a stored nature 12 using this rule
            ' and template is not counted, but nature 15 would be.
            If sFin_Notes_Export_Nature_Code <> "" Then
                strSQL = strSQL & " AND Fin_Notes_Export_Nature_Code <> '" & sFin_Notes_Export_Nature_Code & "'"
            End If

            lDataSet = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    lDTbl = .Tables(0)
                    If lDTbl.Rows.Count > 0 Then
                        gf_ValidatedNatureConversionNotes = True
                    End If
                    lDTbl = Nothing
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNatureConversionNotes = False
        End Try
    End Function

    ''' <summary>
    ''' Saves each main row through the per-nature overload. It stops at the first failure and
    ''' returns False. Each per-nature call commits its own transaction, so natures saved before
    ''' that point remain saved.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblNTFSSubGrDataNatureMain As DataTable, _
                               ByRef dtblNTFSSubGrDataNatureDetail As DataTable) As Boolean

        Dim strFin_Notes_Export_Nature_Code, strCode As String
        Dim strDescription As String
        Dim strFin_Notes_Conversion_Code, strFin_Notes_Code As String

        Try

            gf_SaveRecord = True
            With dtblNTFSSubGrDataNatureMain
                For iLoop As Integer = 0 To (.Rows.Count - 1)
                    ' Values are trimmed again before saving; a key of "" sends the nature down
                    ' the insert path.
                    strFin_Notes_Export_Nature_Code = Trim(IsDBStrNull(.Rows(iLoop)("Fin_Notes_Export_Nature_Code")))
                    strCode = Trim(IsDBStrNull(.Rows(iLoop)("Code")))
                    strDescription = Trim(IsDBStrNull(.Rows(iLoop)("Description")))
                    strFin_Notes_Conversion_Code = Trim(IsDBStrNull(.Rows(iLoop)("Fin_Notes_Conversion_Code")))
                    strFin_Notes_Code = Trim(IsDBStrNull(.Rows(iLoop)("Fin_Notes_Code")))

                    If gf_SaveRecord(strFin_Notes_Export_Nature_Code, strCode, strDescription, strFin_Notes_Conversion_Code, strFin_Notes_Code, dtblNTFSSubGrDataNatureDetail) = False Then
                        Return False
                    End If

                Next
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Saves one nature and its detail rows in a single transaction. Without a key it runs the
    ''' insert procedure and reads the new key from an output parameter. With a key it first fetches
    ''' the stored code for the audit remark, runs gf_DeleteRecord on that key, then runs the update
    ''' procedure. The audit entry, the procedure call and the detail inserts then follow; any
    ''' failure rolls everything back, including the delete.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFin_Notes_Export_Nature_Code As String, _
                             ByRef sNatureCode As String, _
                             ByRef sDescription As String, _
                             ByRef sFin_Notes_Conversion_Code As String, _
                             ByRef sFin_Notes_Code As String, _
                             ByRef dtblNTFSSubGrDataNatureDetail As DataTable) As Boolean

        Dim pSQLParam_GroupId As SqlParameter
        Dim pSQLParam_Code As SqlParameter
        Dim pSQLParam_Description As SqlParameter
        Dim pSQLParam_Fin_Notes_Code As SqlParameter
        Dim pSQLParam_LoginId As SqlParameter
        Dim pSQLParam_Fin_Notes_Conversion_Code As SqlParameter
        Dim pSQLParam_Fin_Notes_Export_Nature_Code As SqlParameter
        Dim strActionCommand As String
        Dim strStoredProcedure As String
        Dim strFin_Notes_Export_Nature_CodeReturn As String
        Dim strRemarks As String
        Dim strCodeDetails As String


        Try
            gf_SaveRecord = True

            strActionCommand = ""
            strRemarks = ""
            strCodeDetails = ""

            ' Only @Code and @Description carry sizes (20 and 100); the other keys are sent as
            ' integers, so the text keys in the working tables must hold numbers.
            pSQLParam_GroupId = New SqlParameter("@GroupCode", SqlDbType.Int)
            pSQLParam_Code = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            pSQLParam_Description = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            pSQLParam_Fin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            pSQLParam_LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            pSQLParam_Fin_Notes_Conversion_Code = New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            pSQLParam_Fin_Notes_Export_Nature_Code = New SqlParameter("@Fin_Notes_Export_Nature_CodeReturn", SqlDbType.Int)

            clsConnection.gf_BeginTrans()

            If sFin_Notes_Export_Nature_Code = "" Then
                strStoredProcedure = "Finproc_M_NotesV2_SubGroupExport_Nature_MainInsert"
                ' The insert procedure returns the new nature key through this output parameter,
                ' which is read after the call and used for the detail rows.
                pSQLParam_Fin_Notes_Export_Nature_Code.Direction = ParameterDirection.Output
                pSQLParam_Fin_Notes_Export_Nature_Code.Value = ""
                pSQLParam_Fin_Notes_Export_Nature_Code.Value = 0
                strActionCommand = "Insert"
            Else
                ' The stored code is compared with the sheet's code for the audit remark. Example:
                ' stored "N01" and sheet "n01" give the remark: Code has been change from "N01" to
                ' "n01".
                strCodeDetails = gf_RetrieveRecord(sFin_Notes_Export_Nature_Code)

                If strCodeDetails <> Trim(sNatureCode) Then
                    strRemarks = "Code has been change from " & ControlChars.Quote & strCodeDetails & ControlChars.Quote & " to " & ControlChars.Quote & Trim(sNatureCode) & ControlChars.Quote
                End If

                strStoredProcedure = "Finproc_M_NotesV2_SubGroupExport_Nature_MainUpdate"
                ' For an update, the parameter is replaced by an input parameter under a different
                ' name that carries the existing key.
                pSQLParam_Fin_Notes_Export_Nature_Code = New SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
                pSQLParam_Fin_Notes_Export_Nature_Code.Value = sFin_Notes_Export_Nature_Code

                ' The delete runs inside the open transaction, so a later failure rolls it back
                ' along with everything else. On failure the rollback happens here, since
                ' gf_DeleteRecord does not roll back itself.
                If gf_DeleteRecord(sFin_Notes_Export_Nature_Code, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strActionCommand = "Update"
            End If

            pSQLParam_GroupId.Value = clsData.GroupId
            pSQLParam_Code.Value = Trim(sNatureCode)
            pSQLParam_Description.Value = Trim(sDescription)
            pSQLParam_Fin_Notes_Code.Value = sFin_Notes_Code
            pSQLParam_LoginId.Value = clsData.intLoginId
            pSQLParam_Fin_Notes_Conversion_Code.Value = sFin_Notes_Conversion_Code

            'Audit Trial
            With pSQLParam_Code
                ' The audit entry is written inside the same transaction, with the insert/update
                ' action and any code-change remark; if it fails, the transaction is rolled back
                ' and nothing for this nature is kept.
                If gf_AuditTrialInsert("M_NTFS_SubGrExport_Nature", "", "", "", .Value, "", "", "", "", _
                                       "", "", "", "", strRemarks, strActionCommand, True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End With

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, pSQLParam_GroupId, _
                                                    pSQLParam_Code, pSQLParam_Description, pSQLParam_Fin_Notes_Code, _
                                                    pSQLParam_LoginId, pSQLParam_Fin_Notes_Conversion_Code, pSQLParam_Fin_Notes_Export_Nature_Code)

            ' The details need the nature key: the new key from the output parameter after an
            ' insert, or the existing key after an update.
            If sFin_Notes_Export_Nature_Code = "" Then
                strFin_Notes_Export_Nature_CodeReturn = pSQLParam_Fin_Notes_Export_Nature_Code.Value
            Else
                strFin_Notes_Export_Nature_CodeReturn = sFin_Notes_Export_Nature_Code
            End If

            'NTFS SubGroup Details
            If gf_SaveRecord(strFin_Notes_Export_Nature_CodeReturn, _
                          dtblNTFSSubGrDataNatureDetail, sNatureCode) = False Then
                ' A failed detail insert rolls back the whole nature, including its main insert or
                ' update and the delete that came before it.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            Else
                clsConnection.gf_CommitTrans()
            End If

        Catch ex As Exception
            ' Any exception rolls back the open transaction for this nature, is shown, and the
            ' method returns False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed stored code for a nature key in the current group. It returns "" when no
    ''' row matches or when the query fails.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Dim strSQL As String
        Dim lDataSet As New DataSet
        Try
            gf_RetrieveRecord = ""

            strSQL = "SELECT Code FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_Export_Nature_Code = '" & sFinCode & "'"
            lDataSet = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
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
    ''' Runs the delete procedure for one nature key, passing Fin_Notes_Code 0 and the bAll flag. It
    ''' returns True after the call succeeds. An empty key exits at once with the implicit result
    ''' False. Errors are shown and return False; the caller's transaction is not touched here.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean) As Boolean

        Dim pSQLParam_Fin_Notes_Export_Nature_Code As SqlParameter
        Dim pSQLParam_Fin_Notes_Code As SqlParameter
        Dim pSQLParam_blnAll As SqlParameter
        Dim strActionCommand As String
        Dim strStoredProcedure As String

        Try
            If sFinCode = "" Then
                Exit Function
            End If

            strActionCommand = ""

            'DELETE THE NTFS SubGroup Main Record
            strStoredProcedure = "Finproc_M_NotesV2_SubGroupExport_Nature_Delete"
            pSQLParam_Fin_Notes_Export_Nature_Code = New SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
            pSQLParam_Fin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            pSQLParam_blnAll = New SqlParameter("@bAll", SqlDbType.Bit)

            pSQLParam_Fin_Notes_Export_Nature_Code.Value = sFinCode
            pSQLParam_Fin_Notes_Code.Value = 0
            pSQLParam_blnAll.Value = bAll
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, pSQLParam_Fin_Notes_Export_Nature_Code, _
                                                    pSQLParam_Fin_Notes_Code, pSQLParam_blnAll)
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
            Exit Function
        End Try
    End Function

    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                             ByRef dtblNTFSSubGrDataNatureDetail As DataTable, _
                             ByRef sNatureCode As String) As Boolean

        Dim pSQLParam_Fin_Notes_Export_Nature_Code As SqlParameter
        Dim pSQLParam_Fin_Notes_SubCategory_Code As SqlParameter
        Dim pSQLParam_Fin_Notes_SubTranx_Code As SqlParameter
        Dim pSQLParam_Nature As SqlParameter

        Dim strStoredProcedure As String
        Dim dr() As DataRow
        Dim strNatureCode As String
        Dim i As Integer

        Try
            gf_SaveRecord = True

            strStoredProcedure = "Finproc_M_NotesV2_SubGroupExport_Nature_DetailInsert"
            pSQLParam_Fin_Notes_Export_Nature_Code = New SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
            pSQLParam_Fin_Notes_SubCategory_Code = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            pSQLParam_Fin_Notes_SubTranx_Code = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            pSQLParam_Nature = New SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            pSQLParam_Fin_Notes_Export_Nature_Code.Value = sFinCode

            With dtblNTFSSubGrDataNatureDetail
                If .Rows.Count > 0 Then
                    strNatureCode = sNatureCode
                    strNatureCode = strNatureCode.Replace("'", "''")
                    ' Rows are matched on Code alone, and case is ignored, as in the other
                    ' standalone-table filters.
                    dr = .Select("Code = '" & strNatureCode & "'")

                    If dr.Length > 0 Then
                        For i = 0 To (dr.Length - 1)
                            ' Detail rows of a new nature still hold "" as their key; the new key
                            ' is written into them so the table matches what was saved.
                            If IsDBStrNull(dr(i)("Fin_Notes_Export_Nature_Code")) = "" Then
                                dr(i)("Fin_Notes_Export_Nature_Code") = sFinCode
                            End If
                            pSQLParam_Fin_Notes_SubCategory_Code.Value = IsDBStrNull(dr(i)("Fin_Notes_SubCategory_Code"))
                            pSQLParam_Fin_Notes_SubTranx_Code.Value = IsDBStrNull(dr(i)("Fin_Notes_SubTranx_Code"))
                            pSQLParam_Nature.Value = "-"

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, pSQLParam_Fin_Notes_Export_Nature_Code, _
                                                        pSQLParam_Fin_Notes_SubCategory_Code, pSQLParam_Fin_Notes_SubTranx_Code, pSQLParam_Nature)
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

#End Region

#Region "Export Report"

    ''' <summary>
    ''' Exports the current mappings as an import-ready workbook. The steps are: build the file
    ''' name, confirm overwriting an existing file, refill the export tables, render the report to
    ''' .xls, rename and label the sheets, then record the export in the audit trail. It returns
    ''' True unless a step fails or the user declines to overwrite.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                           ByRef txtFileName As DrateTix.FMerge_TextBox, _
                           ByRef chkDefaultName As CheckBox, _
                           ByRef sFormName As String) As Boolean

        Dim dlgResult As DialogResult
        Dim rpvExportNTFSSubGroupExportNatureTemplate As Microsoft.Reporting.WinForms.ReportViewer
        Dim strRptFileName As String
        Dim strFilePath As String
        Dim strSheetName As String
        Dim strDSname As String
        Dim strProcName As String
        Dim strMsg As String
        Dim strPeriod As String

        Try

            gf_ExportTemplate = True

            strFilePath = CType(txtDefaultLoc.Text.Trim, String)

            ' Check box If this report doesn't has any date_entry And use default filename.
            ' User can enter own filename instead the system build in filename
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strPeriod = clsData.CurrentPeriod

                If strPeriod.Length = 1 Then
                    strPeriod = "0" & strPeriod
                End If

                strRptFileName = "NTFSSubGroupExportNature_Automation_" & clsData.GroupName & "_" & clsData.CurrentYear & strPeriod
            Else
                strRptFileName = CType(txtFileName.Text.Trim, String)
            End If

            gs_ReplaceFileNameNotAllowSpecialChar(strRptFileName)

            ' The existence check uses the same folder, name and ".xls" that the sheet renaming
            ' step opens later. If the user declines to overwrite, the method shows a note and
            ' returns False.
            If System.IO.File.Exists(strFilePath & "\" & strRptFileName & ".xls") = True Then
                dlgResult = gclsError.gf_DialogResult("OverWriteExcel")
                If dlgResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Return False
                End If
            End If

            ' Initialize Dataset
            Call gf_ClearDatatable()
            ' The export tables are cleared and rebuilt first, so a second export on the same
            ' instance does not repeat rows from the first.
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            'For Report Viewer
            strSheetName = ""
            rpvExportNTFSSubGroupExportNatureTemplate = New Microsoft.Reporting.WinForms.ReportViewer
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            strProcName = "NTFSSubGroupExportExclAutomation"
            strMsg = "ABC"

            ' Renders the report from lDSExport into the chosen folder. gf_ChangeWorksheetName
            ' then opens <folder>\<name>.xls and expects sheets named Sheet1 to Sheet3, so the
            ' rendered file must have that name and those sheets.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rpvExportNTFSSubGroupExportNatureTemplate, lDSExport, strProcName, strDSname, "NTFSSubGroupExportNatureAutomation.rdlc", strRptFileName, _
                                                        strMsg, strSheetName, strFilePath, "")

            ' Renames Sheet1 to the import sheet name, so the file passes the import's sheet
            ' check.
            Call gf_ChangeWorksheetName(strFilePath, strRptFileName)

            ' The audit entry comes after the file is written, so a failed entry returns False
            ' even though the file exists.
            If gf_AuditTrialInsert(sFormName, _
                                    strFilePath, strRptFileName, "", "", "", "", "", "", "", _
                                    "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            ' Returns the True set at the start.
            Exit Function
        Catch ex As Exception
            Dim strsourceMessage As String = ex.Message
            ' Replaces the file-in-use message with a shorter one. The test matches the English
            ' wording, so the original message is shown when its text differs.
            If strsourceMessage.Contains("The process cannot access the file") And strsourceMessage.Contains("because it is being used by another process") Then
                strsourceMessage = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strsourceMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties both rows and columns of the three export tables and rebuilds their columns. The
    ''' names match those filled by gf_InitializeExportDataTable, and RowNo is the only integer
    ''' column.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportCNVRule.Rows.Clear()
            dtExportCNVRule.Columns.Clear()
            dtExportTemplate.Rows.Clear()
            dtExportTemplate.Columns.Clear()

            ' Build Datatable Structure
            With dtExportMain
                .Columns.Add("Code", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
                .Columns.Add("ConversionCode", System.Type.GetType("System.String"))
                .Columns.Add("ConversionDesc", System.Type.GetType("System.String"))
                .Columns.Add("TemplateCode", System.Type.GetType("System.String"))
                .Columns.Add("Template", System.Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("SubCategory", System.Type.GetType("System.String"))
                .Columns.Add("SubTransactionCode", System.Type.GetType("System.String"))
                .Columns.Add("SubTransaction", System.Type.GetType("System.String"))
                .Columns.Add("ColumnCode", System.Type.GetType("System.String"))
                .Columns.Add("RowNo", System.Type.GetType("System.Int32"))
            End With

            With dtExportCNVRule
                .Columns.Add("Code", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportTemplate
                .Columns.Add("TemplateCode", System.Type.GetType("System.String"))
                .Columns.Add("Template", System.Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("SubCategory", System.Type.GetType("System.String"))
                .Columns.Add("SubTransactionCode", System.Type.GetType("System.String"))
                .Columns.Add("SubTransaction", System.Type.GetType("System.String"))
                .Columns.Add("ColumnCode", System.Type.GetType("System.String"))
                .Columns.Add("RowNo", System.Type.GetType("System.Int32"))
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Calls the export procedure for the current group. It fails unless exactly three result sets
    ''' come back: natures, conversion rules and templates. Each result set is copied row by row
    ''' into the matching class-level table, mapping the procedure's column names onto the export
    ''' columns. Errors are shown and return False.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim iLoop As Integer
        Dim ds As DataSet
        Dim pSQLParam_GroupCode As SqlParameter
        Dim dt As DataTable

        Dim drSubGroupExportNature_Main As DataRow
        Dim drCNVRuleSetup As DataRow
        Dim drTemplateSetup As DataRow

        Try
            gf_InitializeExportDataTable = True
            ds = New DataSet()

            pSQLParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pSQLParam_GroupCode.Value = clsData.GroupId

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_NTFSSubGroupExportNatureTemplate", pSQLParam_GroupCode)

            With ds
                If .Tables.Count > 0 Then
                    ' Any other number of result sets returns False without a message, so
                    ' gf_ExportTemplate stops before rendering.
                    If .Tables.Count = 3 Then
                        For iLoop = 0 To (.Tables.Count - 1)
                            If iLoop = 0 Then
                                .Tables(iLoop).TableName = "dtExportMain"
                            End If
                            If iLoop = 1 Then
                                .Tables(iLoop).TableName = "dtExportConversionRule"
                            End If
                            If iLoop = 2 Then
                                .Tables(iLoop).TableName = "dtExportTemplate"
                            End If
                        Next
                    Else
                        gf_InitializeExportDataTable = False
                        Exit Function
                    End If
                Else
                    gf_InitializeExportDataTable = False
                    Exit Function
                End If
            End With

            ' 1st dataset Rows(NTFS Subgroup Export Nature)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        For iLoop = 0 To (dt.Rows.Count - 1)

                            drSubGroupExportNature_Main = dtExportMain.NewRow()

                            drSubGroupExportNature_Main("Code") = dt.Rows(iLoop)("Code")
                            drSubGroupExportNature_Main("Description") = dt.Rows(iLoop)("Description")
                            ' The procedure's ConversionRuleCode/ConversionRule and
                            ' Notes_Main_Code/Notes_Main_Description columns become the
                            ' ConversionCode/ConversionDesc and TemplateCode/Template columns that
                            ' the import checks by caption.
                            drSubGroupExportNature_Main("ConversionCode") = dt.Rows(iLoop)("ConversionRuleCode")
                            drSubGroupExportNature_Main("ConversionDesc") = dt.Rows(iLoop)("ConversionRule")
                            drSubGroupExportNature_Main("TemplateCode") = dt.Rows(iLoop)("Notes_Main_Code")
                            drSubGroupExportNature_Main("Template") = dt.Rows(iLoop)("Notes_Main_Description")
                            drSubGroupExportNature_Main("SubCategoryCode") = dt.Rows(iLoop)("SubCatCode")
                            drSubGroupExportNature_Main("SubCategory") = dt.Rows(iLoop)("SubCat")
                            drSubGroupExportNature_Main("SubTransactionCode") = dt.Rows(iLoop)("SubTranxCode")
                            drSubGroupExportNature_Main("SubTransaction") = dt.Rows(iLoop)("SubTranx")
                            drSubGroupExportNature_Main("ColumnCode") = dt.Rows(iLoop)("ColumnCode")
                            drSubGroupExportNature_Main("RowNo") = dt.Rows(iLoop)("RowNo")

                            dtExportMain.Rows.Add(drSubGroupExportNature_Main)
                        Next
                    End If

                    dt = Nothing

                    dt = .Tables(1)

                    If dt.Rows.Count > 0 Then
                        For iLoop = 0 To (dt.Rows.Count - 1)

                            drCNVRuleSetup = dtExportCNVRule.NewRow()

                            drCNVRuleSetup("Code") = dt.Rows(iLoop)("Code")
                            drCNVRuleSetup("Description") = dt.Rows(iLoop)("Description")
                            dtExportCNVRule.Rows.Add(drCNVRuleSetup)
                        Next
                    End If

                    dt = Nothing

                    dt = .Tables(2)

                    If dt.Rows.Count > 0 Then
                        For iLoop = 0 To (dt.Rows.Count - 1)

                            drTemplateSetup = dtExportTemplate.NewRow()

                            drTemplateSetup("TemplateCode") = dt.Rows(iLoop)("Notes_Main_Code")
                            drTemplateSetup("Template") = dt.Rows(iLoop)("Notes_Main_Description")
                            drTemplateSetup("SubCategoryCode") = dt.Rows(iLoop)("SubCatCode")
                            drTemplateSetup("SubCategory") = dt.Rows(iLoop)("SubCat")
                            drTemplateSetup("SubTransactionCode") = dt.Rows(iLoop)("SubTranxCode")
                            drTemplateSetup("SubTransaction") = dt.Rows(iLoop)("SubTranx")
                            drTemplateSetup("ColumnCode") = dt.Rows(iLoop)("ColumnCode")
                            drTemplateSetup("RowNo") = dt.Rows(iLoop)("RowNo")
                            dtExportTemplate.Rows.Add(drTemplateSetup)
                        Next
                    End If

                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Reopens the exported file to rename and label its sheets, then saves it. Any error is
    ''' passed on to the caller, and Excel is shut down in either case.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean

        Dim pExcelAppClass As Excel.Application = New Excel.ApplicationClass
        Dim pExcelWorkSheet As Excel.Worksheet
        Dim pExcelWorkBook As Excel.Workbook = Nothing
        Dim wst As Excel.Worksheet

        Dim wstCNVRule As Excel.Worksheet
        Dim wstSubGrpExpNature As Excel.Worksheet

        Try
            pExcelWorkBook = pExcelAppClass.Workbooks.Open(strExportPath + "\" + strFileName + ".xls")
            ' The first sheet takes the import sheet name, so an exported file can be fed straight
            ' back into gf_ImportNTFSSubGroupExportNature.
            pExcelWorkSheet = CType(pExcelWorkBook.Sheets("Sheet1"), Excel.Worksheet)
            pExcelWorkSheet.Name = strAddNTFSSubGrDataNatureName
            pExcelWorkSheet.Tab.ColorIndex = CType(6, Excel.XlColorIndex)

            wstCNVRule = CType(pExcelWorkBook.Sheets("Sheet2"), Excel.Worksheet)
            With wstCNVRule
                ' The first row is deleted, then a title row and a blank row are inserted. Rows
                ' R1, R2, R3 become: title, blank, R2, R3. The old first row is replaced and the
                ' data starts at row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSCNVRule_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Conversion Rule Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wstSubGrpExpNature = CType(pExcelWorkBook.Sheets("Sheet3"), Excel.Worksheet)
            With wstSubGrpExpNature
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSTemplate_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With


            ' DisplayGridlines belongs to the window of the active sheet, so each sheet is
            ' activated in turn to switch gridlines on for it.
            For Each wst In pExcelWorkBook.Worksheets
                wst.Activate()
                pExcelAppClass.ActiveWindow.DisplayGridlines = True
            Next
            ' Selecting the first sheet before saving makes the file open on the import sheet.
            pExcelWorkSheet.Select()

            ' Alerts are turned off so Save does not stop on an Excel prompt. The same is done in
            ' the Catch before Excel is released.
            pExcelAppClass.DisplayAlerts = False
            pExcelWorkBook.Save()
            Call gf_KillExcelProcess(pExcelAppClass, pExcelWorkBook)

        Catch ex As Exception
            pExcelAppClass.DisplayAlerts = False
            Call gf_KillExcelProcess(pExcelAppClass, pExcelWorkBook)
            Throw
        End Try
    End Function

#End Region

#Region "Validate Batch Process User Securities"

    ''' <summary>
    ''' Checks whether the current user's group may use the "ImpExpNTFSSetupTool" process form,
    ''' using clsData.gf_ValidateAllowProcessForm. Any exception is shown and the method returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", _
                                                                                         clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
