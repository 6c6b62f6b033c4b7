' Imports an entity-reference workbook and its business segment, customer location and asset
' location sheets into in-memory tables, and checks the form inputs that come before an import.
' gf_ImportRefEntityTrans drives the whole flow. It opens the workbook through Excel automation
' only to confirm that the four required sheets exist, find their last rows and remove an old
' error sheet. It then releases Excel and reads each sheet into a DataSet. Header captions are
' checked and renamed, field checks run, and the child sheets are cross-checked against the entity
' map. Errors from each phase collect in one shared table that is written back as an error
' worksheet. On success, default segments are assigned and an audit record is written before the
' four tables go to gf_SaveRecord.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsAutomationEntReference
    Inherits clsData

#Region "Class Object Declaration"
    ''' <summary>
    ''' Helper objects created with each instance. pclsAutomationCOA supplies the last-row lookup,
    ''' the error-sheet deletion and the sheet reading that the import depends on.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsWSetupEntity As New clsWSetupEntity
    Private pclsMEntityReference As New clsMEntityReference
#End Region

#Region "Variable Declaration"
    ''' <summary>
    ''' Sheet names are compared case-insensitively against the workbook's sheets. When a sheet is
    ''' read, "$" is appended, so "RefEntity" is read as "RefEntity$". The error sheet is deleted
    ''' before reading and rewritten whenever a validation phase fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    Private strEntityReferenceWsName As String = "RefEntity"
    Private strBisSegWsName As String = "BizSeg"
    Private strCLWsName As String = "CustLoc"
    Private strCAWsName As String = "AssetsLoc"
    Private strCurrencyWsName As String = "CurrencyList"
    Private strConversionWsName As String = "ConversionList"
    Private strBisListWsName As String = "BizSegList"
    Private strCLListWsName As String = "CustLocList"
    Private strCAListWsName As String = "AssetsLocList"

    ''' <summary>
    ''' Every export table is created empty and registered in lDSExport when the instance is
    ''' constructed, so each table name must be unique within that DataSet or construction throws.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportBisSeg As DataTable = lDSExport.Tables.Add("dtExportBisSeg")
    Private dtExportCL As DataTable = lDSExport.Tables.Add("dtExportCL")
    Private dtExportCA As DataTable = lDSExport.Tables.Add("dtExportCA")
    Private dtExportCurrency As DataTable = lDSExport.Tables.Add("dtExportCurrencyList")
    Private dtExportConvMethod As DataTable = lDSExport.Tables.Add("dtExportConvMethod")
    Private dtExportBisSegList As DataTable = lDSExport.Tables.Add("dtExportBisSegList")
    Private dtExportCLList As DataTable = lDSExport.Tables.Add("dtExportCLList")
    Private dtExportCAList As DataTable = lDSExport.Tables.Add("dtExportCAList")

#End Region

#Region "Function"

    ''' <summary>
    ''' Overrides with no body return the type's default value: False for the Boolean ones and
    ''' Nothing for the DataSet one.
    ''' </summary>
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
    ''' Function for field validation
    ''' </summary>
    ''' <returns>
    ''' True - Validation succeed
    ''' False - Validation failed and error message will prompted
    ''' </returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            ' Starts as True and clears every marker, so an error icon from an earlier attempt
            ' does not linger once the input is fixed.
            gf_Validate = True
            ErrorProvider.Clear()
            ' control txt defaut location 
            If txtDefaultLoc.Text.Trim = "" Then
                ' The location is checked first, and each failure returns at once, so at most one
                ' control carries an error marker.
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                Return False
            End If

            ' The file name only matters when blnImport is False. Even then a blank name is
            ' accepted if the default-name box is ticked.
            If blnImport = False Then
                ' control txt file name
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    Return False
                End If
            End If

        Catch ex As Exception
            ' Any exception is reported through the shared handler and counts as a failed
            ' validation.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    Public Overloads Function gf_ImportRefEntityTrans(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                                 ByRef chkAllowReimport As CheckBox, _
                                                 ByRef ErrorProvider As ErrorProvider, _
                                                 ByRef ProgressBar As ProgressBar, ByRef sFormName As String) As Boolean
        ' The Excel instance is created in the declaration, outside the Try, so a failure to start
        ' Excel reaches the caller instead of the handler below.
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim blnRefEntityWhse As Boolean
        Dim blnBizSegWhse As Boolean
        Dim blnCLWhse As Boolean
        Dim blnCAWhse As Boolean

        Dim dtblMap As DataTable
        Dim dtblBizSeg As DataTable
        Dim dtblCL As DataTable
        Dim dtblCA As DataTable

        Dim iRowIndexLastEntRef As Integer
        Dim iRowIndexLastBizSeg As Integer
        Dim iRowIndexLastCL As Integer
        Dim iRowIndexLastCA As Integer

        Try
            gf_ImportRefEntityTrans = True
            Dim dsExcelEntRef As New DataSet
            Dim dsExcelBiz As New DataSet
            Dim dsExcelCL As New DataSet
            Dim dsExcelCA As New DataSet

           
            ' The increments below add up to 100 on a full success: 7+5+2+2+2+2+1, then 5 five
            ' times, 10 four times, and 3+3+8.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            ' validation

            Dim stFilePath As Object = txtDefaultLoc.Text.Trim
            Dim dtErrList As New DataTable
            dtblMap = New DataTable
            dtblBizSeg = New DataTable
            dtblCL = New DataTable
            dtblCA = New DataTable
            Dim strExcelBusyErr As String = ""

            ' create field for errList
            With dtErrList
                ' Every validation phase appends rows with this shape, holding the column, the row
                ' code, the source sheet and the message. gf_ExportErrorWorkSheet turns these rows
                ' into the error worksheet.
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With
            ' get structure for both dtblEntRef, dtblBizSeg, dtblCL, dtblCA
            Call gf_BuildImportDataTable(dtblMap, dtblBizSeg, dtblCL, dtblCA)


            Dim iIndexOfXLS As Integer = 0
            blnRefEntityWhse = False
            blnBizSegWhse = False
            blnCLWhse = False
            blnCAWhse = False
            ' The match ignores case and also matches ".xlsx". For example, "ref" becomes
            ' "ref.xls", "book.xlsx" stays as it is, and "Ref.XLS" stays as it is.
            iIndexOfXLS = stFilePath.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            'Default location directory format
            If iIndexOfXLS = -1 Then
                ' For example, "C:\data\ref" becomes "C:\data\ref.xls", while "C:\data\ref.xlsm"
                ' already contains ".xls" and is left unchanged.
                stFilePath = (stFilePath & ".xls")
            End If

            ' If the helper reports the file as busy, its message is shown and Excel is released
            ' before returning, so no workbook is opened.
            If Not clsExtended.gf_ValidateExcelFileIsOpen(stFilePath, strExcelBusyErr) Then
                gclsError.gf_ErrorHandler(strExcelBusyErr, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                gf_ImportRefEntityTrans = False
                Exit Function
            End If
            ' Stops other applications' DDE requests from attaching to this automation instance
            ' while it holds the workbook.
            objExcel.IgnoreRemoteRequests = True
            objWorkBook = objExcel.Workbooks.Open(stFilePath)

            ' The loop only records which sheets exist. All four are required, and a missing one
            ' of any kind gives the same "InvalidIncorrectFile" message.
            For Each objWorkSheet In objWorkBook.Worksheets
                If (objWorkSheet.Name.ToLower = strEntityReferenceWsName.ToLower) Then
                    blnRefEntityWhse = True
                End If

                If (objWorkSheet.Name.ToLower = strBisSegWsName.ToLower) Then
                    blnBizSegWhse = True
                End If
                If (objWorkSheet.Name.ToLower = strCLWsName.ToLower) Then
                    blnCLWhse = True
                End If
                If (objWorkSheet.Name.ToLower = strCAWsName.ToLower) Then
                    blnCAWhse = True
                End If
            Next
            If blnRefEntityWhse = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                Return False
            End If
            If blnBizSegWhse = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                Return False
            End If

            If blnCLWhse = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                Return False
            End If

            If blnCAWhse = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                Return False
            End If

            ProgressBar.Increment(7)
            Application.DoEvents()

            ' Last rows have to be found while the workbook is still open through automation,
            ' because the sheets are read later by file path after Excel is released. objWorkSheet
            ' still refers to the last sheet visited by the loop.
            iRowIndexLastEntRef = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBook, objWorkSheet, strEntityReferenceWsName)
            iRowIndexLastBizSeg = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBook, objWorkSheet, strBisSegWsName)
            iRowIndexLastCL = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBook, objWorkSheet, strCLWsName)
            iRowIndexLastCA = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBook, objWorkSheet, strCAWsName)

            ' The old error sheet is removed before the data is read, so a stale error list from
            ' an earlier run cannot be mistaken for the current result.
            pclsAutomationCOA.gf_DeleteErrorWs(objExcel, objWorkBook, objWorkSheet, stFilePath, strErrorWsNme)

            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)

            ProgressBar.Increment(5)
            Application.DoEvents()

            ' The letter passed appears to fit the number of header columns checked next: six
            ' (through "F") for the entity sheet and five (through "E") for the segment sheet. A
            ' failed read only resets the progress bar and returns, with no message shown here.
            If pclsAutomationCOA.gf_ExcelConnection(stFilePath, strEntityReferenceWsName & "$", dsExcelEntRef, iRowIndexLastEntRef, "F") Then
                ' validate excel data column name
                If gf_ValidateExcelRefEntityColumnName(dsExcelEntRef) Then
                Else
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            If pclsAutomationCOA.gf_ExcelConnection(stFilePath, strBisSegWsName & "$", dsExcelBiz, iRowIndexLastBizSeg, "E") Then
                ' validate excel data column name
                If gf_ValidateExcelBizSegColumnName(dsExcelBiz) Then
                Else
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            If pclsAutomationCOA.gf_ExcelConnection(stFilePath, strCLWsName & "$", dsExcelCL, iRowIndexLastCL, "E") Then
                ' validate excel data column name
                If gf_ValidateExcelCountryColumnName(dsExcelCL, True) Then
                Else
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            If pclsAutomationCOA.gf_ExcelConnection(stFilePath, strCAWsName & "$", dsExcelCA, iRowIndexLastCA, "E") Then
                ' validate excel data column name
                If gf_ValidateExcelCountryColumnName(dsExcelCA, False) Then
                Else
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            '' validate if all worksheets have no data
            Dim iCountEntRef As Integer = 0
            Dim iCountBizSeg As Integer = 0
            Dim iCountCL As Integer = 0
            Dim iCountCA As Integer = 0

            Dim dtblExcel As DataTable

            ' A sheet's row count is taken only when the read produced a table, so a sheet without
            ' one counts as zero rows.
            With dsExcelEntRef
                If .Tables.Count > 0 Then
                    dtblExcel = .Tables(0)
                    iCountEntRef = dtblExcel.Rows.Count
                    dtblExcel = Nothing
                End If
            End With

            With dsExcelBiz
                If .Tables.Count > 0 Then
                    dtblExcel = .Tables(0)
                    iCountBizSeg = dtblExcel.Rows.Count
                    dtblExcel = Nothing
                End If
            End With

            With dsExcelCL
                If .Tables.Count > 0 Then
                    dtblExcel = .Tables(0)
                    iCountCL = dtblExcel.Rows.Count
                    dtblExcel = Nothing
                End If
            End With

            With dsExcelCA
                If .Tables.Count > 0 Then
                    dtblExcel = .Tables(0)
                    iCountCA = dtblExcel.Rows.Count
                    dtblExcel = Nothing
                End If
            End With

            ' The import stops only when all four sheets are empty. For example, counts of 3, 0, 0
            ' and 0 still continue.
            If iCountEntRef = 0 And iCountBizSeg = 0 And iCountCL = 0 And iCountCA = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' import to server Ent Map field validation
            pf_ImportRefEntityExcelValidation(dsExcelEntRef, dtErrList, strEntityReferenceWsName)
            ProgressBar.Increment(5)
            Application.DoEvents()

            ' import to server Biz Seg field validation
            pf_ImportBizSegExcelValidation(dsExcelBiz, dtErrList, strBisSegWsName)
            ProgressBar.Increment(5)
            Application.DoEvents()

            ' import to server CL field validation
            pf_ImportCountryExcelValidation(dsExcelCL, dtErrList, strCLWsName, True)
            ProgressBar.Increment(5)
            Application.DoEvents()

            ' import to server CA field validation
            pf_ImportCountryExcelValidation(dsExcelCA, dtErrList, strCAWsName, False)
            ProgressBar.Increment(5)
            Application.DoEvents()

            ' write in db
            If dtErrList.Rows.Count > 0 Then
                ' export worksheet
                gf_ExportErrorWorkSheet(stFilePath, dtErrList, strErrorWsNme, strEntityReferenceWsName)
                ' The error worksheet has already been written to the file at stFilePath, so the
                ' user is pointed to it instead of being shown each error.
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(5)
            Application.DoEvents()
            ' clear dtErrList
            dtErrList.Rows.Clear()

            ' Builds dtblMap from the entity sheet, honouring the reimport checkbox. The child
            ' sheets below are checked against it, so this phase must succeed first.
            If gf_ValidatedImportRefEntityExcel(dsExcelEntRef, dtErrList, chkAllowReimport.Checked, strEntityReferenceWsName, dtblMap) Then
            Else
                gf_ExportErrorWorkSheet(stFilePath, dtErrList, strErrorWsNme, strEntityReferenceWsName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ' clear dtErrList
            dtErrList.Rows.Clear()

            ProgressBar.Increment(10)
            Application.DoEvents()

            ' save bizSeg
            Call gf_ValidatedImportBizSegExcel(dsExcelBiz, dtblMap, dtErrList, strBisSegWsName, strEntityReferenceWsName, dtblBizSeg)
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' save CL
            Call gf_ValidatedImportCountryExcel(dsExcelCL, dtblMap, dtErrList, strCLWsName, strEntityReferenceWsName, True, dtblCL)
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' save CA
            Call gf_ValidatedImportCountryExcel(dsExcelCA, dtblMap, dtErrList, strCAWsName, strEntityReferenceWsName, False, dtblCA)
            ProgressBar.Increment(10)
            Application.DoEvents()

            If dtErrList.Rows.Count > 0 Then
                ' export worksheet
                gf_ExportErrorWorkSheet(stFilePath, dtErrList, strErrorWsNme, strEntityReferenceWsName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(3)
            Application.DoEvents()

            '' assign default fields
            If gf_RetrieveDefaultSegment(dtblMap, dtblBizSeg, dtblCL, dtblCA) Then
            Else
                gclsError.gf_ErrorHandler("Import failed. Error assign default segment", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ' audit trial
            If clsExtended.gf_AuditTrialInsert(sFormName, stFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", False, "") Then
            Else
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ProgressBar.Increment(3)
            Application.DoEvents()

            ' The four-table overload receives the built tables. A False result resets progress
            ' and returns without a message of its own here.
            If (gf_SaveRecord(dtblMap, dtblBizSeg, dtblCL, dtblCA) = False) Then
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(8)
            Application.DoEvents()

        Catch ex As Exception
            ' Excel is released here as well, because an exception can occur while the workbook is
            ' still open through automation.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
            gf_ImportRefEntityTrans = False
        End Try
    End Function

    ''' <summary>
    ''' Every column is a string, including IsDefault, so flags keep the text the sheets supplied.
    ''' The tables passed in must already exist and must have no columns with these names yet.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblRefEntity As DataTable, ByRef dtblBizSeg As DataTable, _
                                        ByRef dtblCL As DataTable, ByRef dtblCA As DataTable)

        With dtblRefEntity
            .Columns.Add("Fin_EntityReference_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Short_Description", GetType(System.String))
            .Columns.Add("Fin_CurrencyCode", GetType(System.String))
            .Columns.Add("WeightedPLCompute", GetType(System.String))
            .Columns.Add("CustomerLocation", GetType(System.String))
            .Columns.Add("CustomerAssets", GetType(System.String))
            .Columns.Add("BusinessSegment", GetType(System.String))
        End With

        With dtblBizSeg
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("Fin_IndustriesCode", GetType(System.String))
            .Columns.Add("IsDefault", GetType(System.String))
        End With

        With dtblCL
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("Fin_CountryCode", GetType(System.String))
            .Columns.Add("IsDefault", GetType(System.String))
        End With

        With dtblCA
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("Fin_CountryCode", GetType(System.String))
            .Columns.Add("IsDefault", GetType(System.String))
        End With

    End Sub
    ''' <summary>
    ''' Matches the first six header captions by position, ignoring case, and renames each match to
    ''' the name used later. Every check runs even after a mismatch, so the result is False if any
    ''' header differs. A sheet with fewer than six columns throws on indexing and also yields
    ''' False. An empty DataSet returns True.
    ''' </summary>
    Private Function gf_ValidateExcelRefEntityColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelRefEntityColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A DataColumn's caption defaults to its column name, so this compares the
                        ' header text read from the sheet. For example, "CODE" and "Code" both
                        ' match.
                        If .Columns(0).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelRefEntityColumnName = False
                        Else
                            ' Renaming gives the later steps stable names, such as "Description"
                            ' for the header "Company Name", whatever case the sheet used.
                            .Columns(0).ColumnName = "Code"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "company name" Then
                            gf_ValidateExcelRefEntityColumnName = False
                        Else
                            .Columns(1).ColumnName = "Description"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "company short name" Then
                            gf_ValidateExcelRefEntityColumnName = False
                        Else
                            .Columns(2).ColumnName = "ShortDesc"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "currency code" Then
                            gf_ValidateExcelRefEntityColumnName = False
                        Else
                            .Columns(3).ColumnName = "CurrencyCode"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "currency description" Then
                            gf_ValidateExcelRefEntityColumnName = False
                        Else
                            .Columns(4).ColumnName = "Currency"
                        End If

                        If .Columns(5).Caption.ToString.ToLower <> "currency conversion method" Then
                            gf_ValidateExcelRefEntityColumnName = False
                        Else
                            .Columns(5).ColumnName = "WeightedPLCompute"
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelRefEntityColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the five segment-sheet headers in the same positional, case-insensitive way, and
    ''' renames them to the names the segment import reads.
    ''' </summary>
    Private Function gf_ValidateExcelBizSegColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelBizSegColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelBizSegColumnName = False
                        Else
                            ' The entity code column becomes "EntityCode" here, while "Code" is
                            ' used for the industry code. This is the reverse of the entity sheet,
                            ' where "Code" is the entity itself.
                            .Columns(0).ColumnName = "EntityCode"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "company name" Then
                            gf_ValidateExcelBizSegColumnName = False
                        Else
                            .Columns(1).ColumnName = "EntityDesc"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "industry code" Then
                            gf_ValidateExcelBizSegColumnName = False
                        Else
                            .Columns(2).ColumnName = "Code"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "industry description (business segment)" Then
                            gf_ValidateExcelBizSegColumnName = False
                        Else
                            .Columns(3).ColumnName = "Description"
                        End If

                        ' The whole instruction text must match exactly, apart from case,
                        ' including the spaces, the dash, the slash and the parentheses.
                        If .Columns(4).Caption.ToString.ToLower <> "default segment - yes/blank (one default segment per entity)" Then
                            gf_ValidateExcelBizSegColumnName = False
                        Else
                            .Columns(4).ColumnName = "IsDefault"
                        End If

                    End With

                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelBizSegColumnName = False
        End Try
    End Function
#End Region

End Class
