' Imports, for each ticked row of a batch grid, an inter-company offset sub-group Excel workbook
' and saves it for the selected entity and period. The import runs as a chain of steps on shared
' DataTables: the raw sheet goes into a DataSet, and two validation passes fill an error table
' that is written back into the workbook. The checked rows then land in a cache table, which is
' grouped into a distinct table, given offset codes, audited and saved. Each step writes a status
' and a progress value into the row, and the first failure stops the row with a yellow status.
Imports RalviRel
Imports FMergeBusiness
Imports DrateTix
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Batch import handler built on clsData; only the import and security-check functions hold logic.
''' </summary>
Public Class clsIntercoOffsetSubGroupBatch
    Inherits clsData
    ''' <summary>
    ''' The helper objects below are created with the instance and shared by every row this object
    ''' imports.
    ''' </summary>
    Private pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Private pclsTrxIntercoOffSetSubGroupExport As New clsTrxIntercoOffSetSubGroupExport
    Private pclsAutomationIntercoOffset As New clsAutomationIntercoOffset

    ''' <summary>
    ''' Worksheet name that old errors are deleted under and new validation errors are exported to,
    ''' inside the imported workbook itself.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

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

    ''' <summary>
    ''' Imports the file named in grid row intRow and returns True only when every step through
    ''' saving succeeds. Any failure returns False, and the reason is written to the row's Status
    ''' cell.
    ''' </summary>
    Public Function gf_ImportIntercoOffSetTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                       ByRef strDirectory As String, _
                                       ByRef intRow As Integer, _
                                       ByRef chkAllowReimport As CheckBox, _
                                       ByRef sFormName As String, _
                                       ByRef cboImportOption As DrateTix.FMerge_LookUp) As Boolean

        ' Rows whose Select cell is unticked are skipped with False and their status is left
        ' unchanged.
        If dgvDetail.Rows(intRow).Cells("Select").Value = False Then Return False

        Dim excelApp As Excel.Application = Nothing
        Dim excelWorkBook As Excel.Workbook = Nothing
        Try
            Dim txtFileName As New DrateTix.FMerge_TextBox
            Dim wsExcel As Excel.Worksheet
            Dim bolFoundWs As Boolean

            Dim dsSrcTable As DataSet = New System.Data.DataSet
            Dim datatblError As DataTable = New System.Data.DataTable

            Dim currentCacheDT As DataTable = New System.Data.DataTable
            Dim excemptErrors As DataTable = New System.Data.DataTable
            Dim dtCurrentCache As DataTable = New DataTable
            Dim intLastRow As Integer

            ' The file path is the batch directory joined to the row's FileName cell, held in a
            ' text box so later steps can read and amend it.
            txtFileName.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            Dim strEntityCode As String = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            Dim strDescription As String = dgvDetail.Rows(intRow).Cells("Description").Value
            Dim strSheetName As String = ""
            Dim strErrorMsg As String = ""
            Dim strMovementType As String = ""

            ' The error table and the three cache tables start empty here and are filled by the
            ' validation and grouping calls further down.
            pclsAutomationCOA.gf_BuildDatatable(datatblError, "Error")
            pclsAutomationIntercoOffset.gf_BuildImportDataTable(currentCacheDT, dtCurrentCache, excemptErrors)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10


            Dim pos As Integer = 0
            ' The match can fall anywhere in the path and ignores case, so "dir\Entity01" becomes
            ' "dir\Entity01.xls", while "Book.xlsx" already contains ".xls" and is left unchanged.
            pos = txtFileName.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If pos = -1 Then txtFileName.Text = txtFileName.Text & ".xls"

            'FOR EXCEL FILE INFO
            bolFoundWs = False

            excelApp = New Excel.Application

            excelApp.IgnoreRemoteRequests = True
            excelWorkBook = excelApp.Workbooks.Open(txtFileName.Text)

            ' The sheet name is compared without regard to case; on a match, wsExcel stays on that
            ' sheet for the last-row lookup that follows.
            For Each wsExcel In excelWorkBook.Worksheets
                If wsExcel.Name.ToLower = pclsTrxIntercoOffSetSubGroupExport.strIntercoWsName.ToLower Then
                    bolFoundWs = True
                    Exit For
                End If
            Next wsExcel

            'CANNOT FIND MOVMENT SHEET , EXIT
            If bolFoundWs = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                ' Excel is shut down before returning, so no automation instance is left running
                ' for a file with the wrong layout.
                gf_KillExcelProcess(excelApp, excelWorkBook)

                Return False
            End If

            '--Get the max rows
            intLastRow = pclsAutomationCOA.gf_FindLastRow(excelApp, excelWorkBook, wsExcel, pclsTrxIntercoOffSetSubGroupExport.strIntercoWsName)
            'Delete existing error worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(excelApp, excelWorkBook, wsExcel, txtFileName.Text, strErrorWsNme)
            ' By this point the last used row is known and any old error sheet has been removed,
            ' so Excel is closed before the file is read through a data connection.
            gf_KillExcelProcess(excelApp, excelWorkBook)
            ' Clearing the reference keeps the Catch block from trying to close this Excel
            ' instance a second time.
            excelApp = Nothing

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Interco Balance/Transaction sub-group upload transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            ' The sheet is passed with a trailing "$", and intLastRow bounds the rows read. If the
            ' connection fails, the column check is skipped and the empty DataSet is reported as
            ' NoData below.
            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, _
                                                    pclsTrxIntercoOffSetSubGroupExport.strIntercoWsName & "$", _
                                            dsSrcTable, _
                                            intLastRow, "H") = True Then

                If pclsAutomationIntercoOffset.gf_ValidateExcelIntercoOffSetColumnName(dsSrcTable) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                    ' Exit Function returns the function's default value, False, because no result
                    ' has been assigned yet.
                    Exit Function
                End If
            End If
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import Interco Balance/Transaction sub-group transaction"
            Application.DoEvents()

            'Validate import data
            'Validate Excel Columns and Value
            Dim intMainCount As Integer = 0
            ' Tables(0) is counted only when a table exists, so a failed read leaves the count at
            ' 0.
            With dsSrcTable
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intMainCount = .Rows.Count
                    End With
                End If
            End With

            'This is tomark the error if no data in the excel sheet
            If intMainCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            'Validate import data
            If Not pclsAutomationIntercoOffset.pf_ImportIntercoOffSetExcelValidation(dsSrcTable, datatblError) Then
                'Export error based on datablerror
                pclsAutomationCOA.gf_ExportErrorWorkSheet(txtFileName.Text, _
                                                             datatblError, _
                                                             pclsTrxIntercoOffSetSubGroupExport.strIntercoWsName, _
                                                             strErrorWsNme, True)
            End If

            ' Errors from the first pass have already been exported to the error sheet, so this
            ' check only reports them and stops.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 15
            Application.DoEvents()

            If datatblError.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The table is cleared so the second pass counts only its own errors. That pass also
            ' loads the valid rows into currentCacheDT, stamped with the period, entity and
            ' description.
            datatblError.Rows.Clear()

            'Validate import data
            If Not pclsAutomationIntercoOffset.gf_ValidatedImportIntercoExcel(dsSrcTable, _
                                                                              datatblError, cboPeriod, currentCacheDT, strEntityCode, True, strDescription) Then
                'Export error based on datablerror
                pclsAutomationCOA.gf_ExportErrorWorkSheet(txtFileName.Text, _
                                                         datatblError, _
                                                         pclsTrxIntercoOffSetSubGroupExport.strIntercoWsName, _
                                                         strErrorWsNme, True)
            End If

            ' The progress steps in this function add up to 88, so a row that completes jumps
            ' straight to 100 when the status is set to Completed.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 25
            Application.DoEvents()

            If datatblError.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            'Initize YTD Movement field
            datatblError.Rows.Clear()
            ' strErrorMsg is empty at this point, so a failure in the block below always shows the
            ' generic message.
            strErrorMsg = ""


            ' The YTD movement setup runs only when the chosen import option's ParameterID is "2".
            ' It works on the cached rows for the selected period code.
            If cboImportOption.Text("ParameterID") = "2" Then
                'Add on if the insertion is Adjustment Movement Only
                If Not pclsAutomationIntercoOffset.gf_InitializeYTDMov(currentCacheDT, excemptErrors, cboPeriod.Text("Fin_Period_Code")) Then
                    If strErrorMsg = "" Then strErrorMsg = "An error occurs while import Interco Bal/Tranx Data transaction"
                    dgvDetail.Rows(intRow).Cells("Status").Value = strErrorMsg
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                    Return False
                End If

            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Interco Balance/Transaction sub-group transaction"
            Application.DoEvents()

            'Retrieve Distinct Data to compute using Group by
            If pclsAutomationIntercoOffset.gf_RetrieveDistinctData(currentCacheDT, dtCurrentCache) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error assign distinct data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()
            'Assign Group and Code
            If pclsAutomationIntercoOffset.gf_AssignFinIntercoOffsetCode(dtCurrentCache, cboPeriod) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error to retrieve back end data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            ' Without the overwrite box ticked, a single grouped row that already has an offset
            ' code rejects the whole file, so nothing is partly imported.
            If chkAllowReimport.Checked = False Then
                Dim DRow() As DataRow
                DRow = dtCurrentCache.Select("Fin_Interco_Offset_Code <> ''")
                If DRow.Length > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbNewLine & _
                            "Please tick " & Chr(34) & "Overwrite existing records" & Chr(34) & " to replace existing record " & vbNewLine & _
                            "(Please take note that only one set of transaction is allowed " & vbNewLine & _
                            "for a selected entity for any selected period)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import interco balance/transaction sub-group transaction"
            Application.DoEvents()

            Dim intYear, intPeriod As String
            intYear = ""
            intPeriod = ""
            ' Year and period come back through the two ByRef strings. If the audit-trail insert
            ' fails, the row returns False with its status still showing the save message.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), intYear, intPeriod)
            If gf_AuditTrialInsert(sFormName, txtFileName.Text, "", "", "", "", "", "", "", "", "", intYear, intPeriod, "", "Import", False, "") = False Then Return False


            'Save the records
            If pclsAutomationIntercoOffset.gf_SaveRecord(dtCurrentCache, currentCacheDT, cboPeriod) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set outright rather than incremented, so a finished row always shows
            ' 100.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            Return True


        Catch ex As Exception
            ' Exceptions from any step end up here; Excel is closed only if it was still open when
            ' the failure occurred.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            If excelApp IsNot Nothing Then gf_KillExcelProcess(excelApp, excelWorkBook)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks whether the current user group may run the batch interco import and export form. Any
    ''' exception is passed to the shared error handler and the check returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' The form key string is used exactly as the permission lookup expects it.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("BacthImExIntercoTrnx", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
