' Imports interco offset (balance and transaction) data from Excel for each selected entity row of
' a grid and saves it, reporting progress and status in that same row. gf_RetrieveRecord loads a
' batch's saved defaults through a stored procedure, then ticks and shows only the grid rows whose
' entity has a saved file name. gf_Validate and gf_ValidateCopy check the directory and the
' selection before an import. gf_ImportIntercoOffsetTrans then handles one row: it checks the
' workbook through Excel interop and closes Excel, reads the sheet into a DataSet, runs the
' validation stages, builds the header and detail tables, writes an audit record and saves.
' Validation errors collect in one error table, which is written back into the workbook as its own
' worksheet.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports System.IO
Imports RalviRel
Imports Microsoft.Office.Interop


Partial Public Class clsAutomationIntercoOffset
    Inherits clsData

    ''' <summary>
    ''' Helper that builds the error table, finds the sheet's last used row, deletes and writes the
    ''' error worksheet, and reads the sheet through a data connection.
    ''' </summary>
    Private pclsAutomationCOA As clsAutomationCOA
    ''' <summary>
    ''' Worksheet names: strIntercoWsName is the sheet the data is read from, and strErrorWsNme is
    ''' the sheet that validation errors are written to and named in status messages.
    ''' </summary>
    Private strErrorWsNme, strIntercoWsName As String

    ''' <summary>
    ''' These base-class overrides have empty bodies, so each returns its type's default value:
    ''' False for the Boolean ones and Nothing for the DataSet one.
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

    ' The import file must be named and must exist before the sheet is read.
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            ' The result starts as True, so passing both checks returns True without another
            ' assignment.
            gf_Validate = True
            ' Clear removes any marker left by an earlier check, so only the current failure is
            ' shown.
            ErrorProvider.Clear()
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("InvalidFile"))
                txtLocation.Focus()
                Return False
            End If
            ' File.Exists is given the trimmed text, so surrounding spaces in the box do not make
            ' a real path fail.
            If Not File.Exists(txtLocation.Text.Trim) Then
                ErrorProvider.SetError(txtLocation, "Error - Excel File does not exist in this directory, please make sure the directory or the excel file name is correct")
                txtLocation.Focus()
                Return False
            End If
        Catch ex As Exception
            ' Any unexpected exception goes to the shared error handler and is reported as a
            ' failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#Region "Copy Function"
    ''' <summary>
    ''' Returns True as soon as one grid row is either ticked in Select or has a non-blank FileName.
    ''' An empty grid, or one where no row meets either condition, returns False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim i As Integer
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Because the test uses Or, a row with a file name counts even when it is
                        ' not ticked.
                        If .Rows.Item(i).Cells("Select").Value = True Or IsDBStrNull(.Rows.Item(i).Cells("FileName").Value) <> "" Then
                            gf_ValidateCopy = True
                            Exit For
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any exception while reading cells returns False.
            gf_ValidateCopy = False
        End Try
    End Function

#End Region

#Region "Main - Retrieve Record"

    ''' <summary>
    ''' Loads the saved import defaults for the current group, batch and form. In validation-only
    ''' mode it just reports whether any default row exists. Otherwise it fills the batch, directory
    ''' and option controls and ticks the grid rows that have a saved file. Several ByRef flags and
    ''' check boxes are changed for the caller.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, _
    ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As CheckBox, ByRef sFormName As String, ByRef blnIsSubGroup As Boolean, _
    Optional ByRef cboExportOption As DrateTix.FMerge_LookUp = Nothing, Optional ByRef cboImportOption As DrateTix.FMerge_LookUp = Nothing, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim sqlParameterGrpCode, sqlParameterCurrentBatch, sqlParameterFormName As SqlParameter
        Dim dtst As DataSet
        Dim dtab As DataTable
        Dim strSQLStatement As String
        Try
            sqlParameterGrpCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            sqlParameterCurrentBatch = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sqlParameterFormName = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)

            ' This stored procedure is called with three parameters: the current GroupId, the
            ' batch name typed in cboBatch, and the form name.
            strSQLStatement = "Finproc_Trx_Interco_OffSetSubGrpImp_Default_Select"

            sqlParameterGrpCode.Value = GroupId
            sqlParameterCurrentBatch.Value = cboBatch.Text
            sqlParameterFormName.Value = sFormName

            dtst = gf_ExecuteStoredProcedureDataSet(System.Data.CommandType.StoredProcedure, strSQLStatement, sqlParameterGrpCode, _
            sqlParameterCurrentBatch, sqlParameterFormName)

            ' In validation mode, True means the procedure returned at least one row in its first
            ' table. No control is changed in this mode.
            If bIsValidatedData = True Then
                With dtst
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            gf_RetrieveRecord = True
                        Else
                            gf_RetrieveRecord = False
                        End If
                    Else
                        gf_RetrieveRecord = False
                    End If
                End With
                Exit Function
            End If

            With dtst
                If .Tables.Count > 0 Then
                    ' When defaults exist, both "all" check boxes are cleared and bBatchValidate
                    ' is set to True for the caller. When there are none, the flag is reset to
                    ' False.
                    If .Tables(0).Rows.Count > 0 Then
                        dtab = dtst.Tables(0)
                        If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        If bBatchValidate = True Then bBatchValidate = False
                    End If
                Else
                    If bBatchValidate = True Then bBatchValidate = False
                End If
            End With

            Dim intExportOptionID, intImportOptionId As Integer
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' Only the first default row supplies the batch name, directory and option
                    ' IDs. Any other rows are used only in the per-entity lookup below.
                    If dtst.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dtst.Tables(0).Rows(0).Item("BatchName")
                        txtLocation.Text = IsDBStrNull(dtst.Tables(0).Rows(0).Item("DefaultDirectory"))
                        intExportOptionID = IsDBNumberNothing(Trim(dtst.Tables(0).Rows(0).Item("ExportOption")))
                        intImportOptionId = IsDBNumberNothing(Trim(dtst.Tables(0).Rows(0).Item("ImportOption")))
                        ' The export option combo is set only when the form is not a sub-group
                        ' form. In that case cboExportOption must have been passed, because it is
                        ' optional.
                        If blnIsSubGroup = False Then
                            cboExportOption.ReturnID(intExportOptionID, "ParameterID")
                        End If
                        cboImportOption.ReturnID(intImportOptionId, "ParameterID")

                        Dim drFound() As DataRow
                        Dim intRowCount As Integer
                        For intRowCount = 0 To .Rows.Count - 1
                            ' Each grid row is matched on its entity code with an unquoted filter.
                            ' For example, entity code 101 gives the filter "EntityCode=101". A
                            ' match ticks the row and copies its file name; no match clears both.
                            drFound = dtst.Tables(0).Select("EntityCode=" & .Rows(intRowCount).Cells("Fin_Entity_Main_Code").Value & "")
                            If drFound.Length > 0 Then
                                .Rows(intRowCount).Cells("FileName").Value = IsDBStrNull(drFound(0)("FileName"))
                                .Rows(intRowCount).Cells("Select").Value = True
                            Else
                                .Rows(intRowCount).Cells("FileName").Value = ""
                                .Rows(intRowCount).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' After matching, rows that are not ticked are hidden, so the grid shows only entities
            ' that have saved defaults. When no defaults were returned, visibility is left
            ' unchanged.
            If dtst.Tables(0).Rows.Count > 0 Then
                Dim idx As Integer
                With dgvDetail
                    For idx = 0 To .RowCount - 1
                        If .Rows(idx).Cells("Select").Value = False Then
                            .Rows(idx).Visible = False
                        Else
                            .Rows(idx).Visible = True
                        End If
                    Next
                End With
            End If

        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Interco Balance/Transaction Data Import"
    ''' <summary>
    ''' Imports the workbook for the grid row at intRow in fixed stages. Each stage adds to the
    ''' row's Progress cell and updates its Status cell, and the first failing stage stops the
    ''' import with False. An unticked row returns False at once, without changing its status.
    ''' </summary>
    Public Function gf_ImportIntercoOffsetTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
    ByRef strDirectory As String, ByRef intRow As Integer, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String, _
    ByRef cboImportOption As DrateTix.FMerge_LookUp) As Boolean
        Dim dtstAutoSpread As New DataSet
        Dim strErrorMessage As String = ""
        Dim dtabError As New DataTable
        Dim txtFilePath As New DrateTix.FMerge_TextBox
        Dim intCount, intLastRow As Integer
        Dim objApp As Excel.Application
        Dim objBook As Excel.Workbook
        Dim objSheet As Excel.Worksheet

        Dim dtabIntercoOffSet, dtabIntercoOffSetMain, dtabIntercoOffSetYTD As New DataTable

        Try
            'Check Selection
            If Not dgvDetail.Rows(intRow).Cells("Select").Value Then
                Return False
            Else
                gf_ImportIntercoOffsetTrans = True
            End If

            Dim strEntityCode, strDescription As String
            Dim drFound() As DataRow

            ' The file path is the directory plus the row's FileName. If that name has no .xls in
            ' it, .xls is added further down.
            txtFilePath.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            strEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            strDescription = dgvDetail.Rows(intRow).Cells("Description").Value

            'Initialize DataTable - Customized 
            pclsAutomationCOA.gf_BuildDatatable(dtabError, "Error")

            'Build Import Data
            gf_BuildImportDataTable(dtabIntercoOffSetMain, dtabIntercoOffSet, dtabIntercoOffSetYTD)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress steps across the stages are 10+10+10+15+35+2+10+2+2+2, which is 98 added to
            ' the cell's starting value. On success the cell is then set to exactly 100.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            'Checking file existing
            intCount = 0
            ' The search ignores case and matches anywhere in the path. "Entity1" becomes
            ' "Entity1.xls", while "Entity1.XLSX" already contains ".xls" and is left as it is.
            intCount = txtFilePath.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intCount = -1 Then
                txtFilePath.Text = txtFilePath.Text & ".xls"
            End If
            If Not gf_ValidateExcelFileIsOpen(txtFilePath.Text, strErrorMessage) Then
                gclsError.gf_ErrorHandler(strErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Return False
            End If

            Dim booChkSheetExist As Boolean = False

            ' Excel is opened only to confirm the sheet exists, find its last row and remove an
            ' old error sheet. IgnoreRemoteRequests stops other programs from using this hidden
            ' instance while it is open.
            objApp = New Excel.ApplicationClass
            objApp.IgnoreRemoteRequests = True
            objBook = objApp.Workbooks.Open(txtFilePath.Text)

            For Each objSheet In objBook.Worksheets
                ' The worksheet name is compared without regard to case.
                If objSheet.Name.ToLower = strIntercoWsName.ToLower Then
                    booChkSheetExist = True
                    Exit For
                End If
            Next

            ' When the sheet is missing, Excel is closed before returning, so no workbook or
            ' process is left open.
            If Not booChkSheetExist Then
                dgvDetail.Rows(intRow).Cells("Status").Value = gclsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Call gf_KillExcelProcess(objApp, objBook)
                Return False
            End If

            ' The last used row is found here, while Excel is still open, and is passed to the
            ' read below to limit how many rows are loaded.
            intLastRow = pclsAutomationCOA.gf_FindLastRow(objApp, objBook, objSheet, strIntercoWsName)

            'Delete Error Worksheet if exists
            pclsAutomationCOA.gf_DeleteErrorWs(objApp, objBook, objSheet, txtFilePath.Text, strErrorWsNme)

            'Kill excel process
            Call gf_KillExcelProcess(objApp, objBook)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Interco Balance/Transaction Data transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            'Open excel file, get data into dataset
            If pclsAutomationCOA.gf_ExcelConnection(txtFilePath.Text, strIntercoWsName & "$", dtstAutoSpread, intLastRow, "H") Then
                'Check imported sheet's column name is same as defined or not
                If Not gf_ValidateExcelIntercoOffSetColumnName(dtstAutoSpread) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = gclsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            'Check record is valid or not
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import Interco Balance/Transaction Data transaction"
            Application.DoEvents()

            Dim intMovTol As Integer = 0
            With dtstAutoSpread
                If .Tables.Count > 0 Then
                    Dim dtabCnt As DataTable
                    dtabCnt = .Tables(0)
                    intMovTol = dtabCnt.Rows.Count
                    dtabCnt = Nothing
                End If
            End With

            ' A sheet with no data rows fails here, before any business validation runs.
            If intMovTol = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = gclsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'MAIN BUSINESS VALIDATION - Start
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            ' First validation stage. Its errors are written to the error worksheet in the same
            ' file, and the row count check below decides whether to stop.
            If Not pf_ImportIntercoOffSetExcelValidation(dtstAutoSpread, dtabError) Then
                pclsAutomationCOA.gf_ExportErrorWorkSheet(txtFilePath.Text, dtabError, strIntercoWsName, strErrorWsNme, True)
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 15
            Application.DoEvents()

            If dtabError.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Interco Header
            dtabError.Rows.Clear()

            ' Header stage: validates against the selected period and the row's entity and
            ' description, and fills dtabIntercoOffSetMain.
            If Not gf_ValidatedImportIntercoExcel(dtstAutoSpread, dtabError, cboPeriod, dtabIntercoOffSetMain, strEntityCode, False, strDescription) Then
                pclsAutomationCOA.gf_ExportErrorWorkSheet(txtFilePath.Text, dtabError, strIntercoWsName, strErrorWsNme, True)
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 35
            Application.DoEvents()

            If dtabError.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            'Interco Offset Detail
            dtabError.Rows.Clear()

            ' Resetting the message means the default text below is shown when the YTD step fails.
            strErrorMessage = ""

            ' Import option ParameterID "2" adds a year-to-date movement step that uses the period
            ' code. Other options skip it.
            If cboImportOption.Text("ParameterID") = "2" Then
                If Not gf_InitializeYTDMov(dtabIntercoOffSetMain, dtabIntercoOffSetYTD, cboPeriod.Text("Fin_Period_Code")) Then
                    If strErrorMessage = "" Then strErrorMessage = "An error occurs while import Interco Bal/Tranx Data transaction"
                    dgvDetail.Rows(intRow).Cells("Status").Value = strErrorMessage
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Interco Balance/Transaction data transaction"
            Application.DoEvents()
            ' The distinct step combines the header table into the detail table, and the code
            ' lookup then fills Fin_Interco_Offset_Code for records that already exist for the
            ' period.
            If Not gf_RetrieveDistinctData(dtabIntercoOffSetMain, dtabIntercoOffSet) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error assign distinct data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            If Not gf_AssignFinIntercoOffsetCode(dtabIntercoOffSet, cboPeriod) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error to retrieve back end data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            ' When re-import is not allowed, any detail row with an existing code stops the
            ' import. This keeps one set of transactions per entity and period.
            If Not chkAllowReimport.Checked Then
                drFound = dtabIntercoOffSet.Select("Fin_Interco_Offset_Code <> ''")
                If drFound.Length > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbCrLf & _
                                                        "Please tick ""Overwrite existing records"" to replace existing record " & vbCrLf & _
                                                        "(Please take note that only one set of transaction is allowed " & vbCrLf & _
                                                        "for a selected entity for any selected period)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import interco balance/transaction data transaction"
            Application.DoEvents()

            Dim strYear, strPeriod As String
            strYear = ""
            strPeriod = ""
            ' The year and period for the audit record are taken from the selected period code.
            Call gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strYear, strPeriod)
            ' An audit record of the import is written before saving. If it fails, the function
            ' returns False and leaves the status text unchanged.
            If Not gf_AuditTrialInsert(sFormName, txtFilePath.Text, "", "", "", "", "", "", "", "", "", strYear, strPeriod, "", "Import", False, "") Then
                Return False
            End If

            If Not gf_SaveRecord(dtabIntercoOffSet, dtabIntercoOffSetMain, cboPeriod) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' On any exception, Excel is closed if it was started and the exception message
            ' becomes the row's status.
            If objApp IsNot Nothing Then gf_KillExcelProcess(objApp, objBook)
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The first and third arguments get the thirteen-column detail layout. The second gets a
    ''' five-column layout that begins with Fin_Interco_Offset_Code. Every column is typed as
    ''' String.
    ''' </summary>
    Public Sub gf_BuildImportDataTable(ByRef dtblIntercoOffSet As DataTable, ByRef dtblIntercoOffSetMain As DataTable, ByRef dtblIntercoOffSetYTD As DataTable)
        gf_BuildImportOffSetTbl(dtblIntercoOffSet)
        With dtblIntercoOffSetMain
            .Columns.Add("Fin_Interco_Offset_Code", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("IsReference", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
        End With

        gf_BuildImportOffSetTbl(dtblIntercoOffSetYTD)
    End Sub

    ''' <summary>
    ''' Adds the detail columns, so the detail and YTD tables share the same layout. Values such as
    ''' amounts and rates are kept as strings.
    ''' </summary>
    Private Sub gf_BuildImportOffSetTbl(ByRef dtblIntercoOffSet As DataTable)
        With dtblIntercoOffSet
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("IsReference", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Type", GetType(String))
            .Columns.Add("Fin_Dealing_Entity_Code", GetType(String))
            .Columns.Add("DealIsReference", GetType(String))
            .Columns.Add("OffSetAmt", GetType(String))
            .Columns.Add("CurrencyMethod", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("ManualRate", GetType(String))
            .Columns.Add("LocalValue", GetType(String))
        End With
    End Sub

#End Region

End Class
