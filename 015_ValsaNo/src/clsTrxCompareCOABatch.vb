' Imports a batch of chart-of-account comparison mappings from Excel workbooks, one entity per
' grid row, and exports matching templates. gf_ImportCompareCOA drives the import for a single
' row: it uses Excel only to find the "COA" sheet and its last row, reads the data through
' pclsAutomationCOA, checks it in two passes that write errors back to an "ErrorList" sheet, and
' then hands the accepted rows to the private gf_SaveRecord. The public gf_SaveRecord and
' gf_RetrieveRecord keep the batch header and its entity/file list, and gf_Validate guards both
' from the form. gf_ExportTemplate fills the shared lDSExport tables through gf_ClearDatatable and
' then gf_InitializeExcel, renders them to an .xls file and reshapes it into the same sheet layout
' the import reads.
Imports FMergeBusiness
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Text.RegularExpressions

Imports DrateTix
Imports RalviRel


''' <summary>
''' Works as the data layer behind the batch form: the form's controls are passed in ByRef and the
''' methods read from them and write back to them, while GroupId scopes every query and stored
''' procedure to the current group.
''' </summary>
Public Class clsTrxCompareCOABatch
    Inherits clsData

    ''' <summary>
    ''' Supplies the Excel helpers the import uses: it builds the error log table, finds the last
    ''' row, deletes and writes the error sheet, and reads a sheet into a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Supplies the location check used by gf_Validate and the routine that appends one error row
    ''' to the log for a column letter, a row number and a message number.
    ''' </summary>
    Private pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon
    ''' <summary>
    ''' Used by gf_ExportTemplate for gf_ExecuteExcel, which renders lDSExport into the template
    ''' workbook.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used by gf_ExportTemplate for gf_RetrieveEntityShortDesc when it builds the default template
    ''' file name.
    ''' </summary>
    Private pclsCommon As New clsCommon

    ''' <summary>
    ''' The sheet that the validation errors are written to, and the name quoted in the "Import
    ''' failed" status text.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The import looks for this sheet name without regard to case, and the export renames the
    ''' template's first sheet to it, so an exported template can be filled in and imported again.
    ''' </summary>
    Private strCompareCOAWsName As String = "COA"
    ''' <summary>
    ''' The export gives this name to the template's second sheet, which holds the account listing.
    ''' </summary>
    Private strCOAListWsName As String = "COA_List"

    ''' <summary>
    ''' Shared by gf_ClearDatatable, gf_InitializeExcel and gf_ExportTemplate, and passed whole to
    ''' the report renderer, so its two tables are created once here and only their rows and columns
    ''' change between exports.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")

#Region "Inherits Class"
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

#End Region

    ''' <summary>
    ''' The batch lookup shows only BatchName; the version lookup shows Description, but its rows
    ''' also carry Fin_CompareVer_Code, which gf_SaveRecord, gf_ImportCompareCOA and
    ''' gf_ExportTemplate read through cboVersion.Text("Fin_CompareVer_Code").
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboVersion As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try

            With cboVersion
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_Compare_COA_Batch_Main WITH (NOLOCK)"
                ' No OrderBy is set on the batch lookup, so the sort order is appended to the
                ' WHERE text instead.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs its checks in a fixed order and stops at the first failure, so at most one control
    ''' carries an ErrorProvider mark. The order is batch name (only when sType is "Save"),
    ''' location, version, at least one selected row, and file names (only when sType is "Process"
    ''' and the import radio is checked). For example, sType "Process" with the export radio checked
    ''' skips both the batch name check and the file name check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef rbtnImport As RadioButton, _
        ByRef cboVersion As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        Dim iCount As Integer

        Try
            gf_Validate = True

            ' Marks from an earlier attempt are removed first; otherwise a control that has since
            ' been corrected would still show its old error.
            ErrorProvider.Clear()

            If sType = "Save" Then
                'Check Empty
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The 255 limit matches the NVarChar(255) @BatchName parameter that gf_SaveRecord
                ' sends. The length is taken from the untrimmed text, whereas the empty check
                ' above trims.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            If pclsTrxCompareBatchCommon.gf_Validate(ErrorProvider, txtLocation) = False Then
                gf_Validate = False
                Exit Function
            End If

            If cboVersion.Text.Trim = "" Then
                ErrorProvider.SetError(cboVersion, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If
            ' The loop exits at the first ticked row, so iCount is only ever 0 or 1 and serves as
            ' a found flag.
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        ' The cell value is used directly as a Boolean. Nothing converts to False,
                        ' while a DBNull value throws and the Catch then returns False.
                        If .Rows(iLoop).Cells("Select").Value Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next iLoop
                End If
            End With

            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            If sType = "Process" And rbtnImport.Checked = True Then

                ' Calls the private overload below, which marks the first selected row that has no
                ' file name.
                If gf_Validate(dgvDetail) = False Then
                    gf_Validate = False
                    Exit Function
                End If

            End If

            gf_Validate = gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Walks the grid in order and clears ErrorText on each selected row that has a file name,
    ''' until it meets a selected row with an empty FileName, which it marks before returning False.
    ''' For example, with rows 0 and 2 selected, row 0 holding "a.xls" and row 2 empty, row 0's
    ''' error text is cleared, row 2 is marked, and any later rows keep whatever error text they
    ''' already had.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            gf_Validate = True

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        If .Rows(iLoop).Cells("Select").Value Then
                            ' In VB's late-bound comparison a cell holding Nothing also equals "",
                            ' so an unset cell counts as having no file.
                            If .Rows(iLoop).Cells("FileName").Value = "" Then
                                .Rows(iLoop).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                gf_Validate = False
                                Exit Function
                            Else
                                .Rows(iLoop).Cells("FileName").ErrorText = ""
                            End If

                        End If
                    Next iLoop
                End If
            End With
            gf_Validate = gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch that has this name rather than updating it. Inside one
    ''' gf_BeginTrans/gf_CommitTrans pair it deletes any batch with the same name, then, if at least
    ''' one row is ticked, inserts a new header row and one detail row per ticked grid row. With no
    ''' row ticked, the call only deletes, so saving an empty selection removes the batch.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
      ByRef strBatchName As String, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sFormName As String, ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean

        Dim iCount As Integer
        Try

            Dim lGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lFin_VerCode As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim lDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lFin_Compare_COA_Batch_ReturnCodeParam As New SqlParameter("@Fin_Compare_COA_Batch_ReturnCode", SqlDbType.Int)

            Dim strSP As String = "Finproc_Trx_Compare_COA_Batch_Delete"

            ' From here on, every exit path either calls gf_RollbackTrans or reaches
            ' gf_CommitTrans.
            clsConnection.gf_BeginTrans()

            lGroupCode.Value = GroupId
            lBatchName.Value = strBatchName


            ' The Delete audit entry is written only when a batch with this name already exists,
            ' but the delete procedure below runs either way.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                    {lGroupCode, lBatchName})


            With dgvDetail
                iCount = 0
                ' Only needs to know whether any row is ticked; the insert loop further down
                ' revisits every row.
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        If (.Rows(iLoop).Cells("Select").Value = True) Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next iLoop
                End If
                If iCount <> 0 Then

                    If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                        Exit Function
                    End If


                    strSP = "Finproc_Trx_Compare_COA_Batch_MainInsert"
                    lDefaultDirectory.Value = Trim(txtLocation.Text)
                    lFin_VerCode.Value = cboVersion.Text("Fin_CompareVer_Code")
                    ' The Direction must be set before the call so that the new header's code
                    ' comes back in this parameter and can be read once the call returns.
                    lFin_Compare_COA_Batch_ReturnCodeParam.Direction = ParameterDirection.Output

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                    {lGroupCode, lBatchName, lFin_VerCode, lDefaultDirectory, lFin_Compare_COA_Batch_ReturnCodeParam})

                    Dim lFin_Compare_COA_Batch_Code As New SqlParameter("@Fin_Compare_COA_Batch_Code", SqlDbType.Int)
                    Dim lEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                    Dim lFilename As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                    strSP = "Finproc_Trx_Compare_COA_Batch_DetailInsert"
                    ' The header code is copied once. The same three parameter objects are then
                    ' reused for every detail row, and only their values change per row.
                    lFin_Compare_COA_Batch_Code.Value = lFin_Compare_COA_Batch_ReturnCodeParam.Value

                    With dgvDetail
                        If .Rows.Count > 0 Then
                            For iLoop As Integer = 0 To .Rows.Count - 1
                                If .Rows(iLoop).Cells("Select").Value = True Then
                                    lEntityCode.Value = .Rows(iLoop).Cells("Fin_Entity_Main_Code").Value
                                    lFilename.Value = IsDBStrNull(.Rows(iLoop).Cells("FileName").Value)

                                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                                            {lFin_Compare_COA_Batch_Code, lEntityCode, lFilename})
                                End If
                            Next iLoop
                        End If
                    End With
                End If
            End With

            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the group already has a batch with this name and 0 otherwise. A failed query
    ''' also returns 0, so gf_SaveRecord then skips the Delete audit entry. Single quotes are
    ''' doubled for the SQL literal; for example, Bob's becomes 'Bob''s'.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsData As New DataSet
            Dim strSQL As String
            Dim iBatch As Integer
            gf_RetrieveDeleteRecord = 0
            Dim strBatchNameReplaceQuotes As String = sBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_Compare_COA_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & strBatchNameReplaceQuotes & "'"

            dsData = clsConnection.gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iBatch = .Rows(0)("NoOfBatch")
                            If iBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch.Text. With bIsValidatedData True it only reports whether
    ''' the procedure returned any rows. Otherwise it resets the check boxes, sets bBatchValidate,
    ''' copies the header fields from the first result row, ticks the grid rows whose entity appears
    ''' in the result and hides the rest.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
       ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As CheckBox, _
       ByRef sFormName As String, ByRef cboVersion As DrateTix.FMerge_LookUp, _
       Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsData As DataSet
            Dim dt As DataTable

            Dim lVerCode As String

            Dim lGroup_Code As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim lBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            Dim strSP As String = "Finproc_Trx_Compare_COA_Batch_Select"

            Dim drow() As DataRow
            Dim iRow As Integer

            lGroup_Code.Value = GroupId
            lBatchName.Value = cboBatch.Text

            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSP, _
                      {lGroup_Code, lBatchName})

            ' This existence check returns before any control is touched, so callers can test a
            ' batch name without changing the form.
            If bIsValidatedData = True Then

                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then

                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If

                End With
            End If

            With dsData
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dt = dsData.Tables(0)
                        If chkShowAll IsNot Nothing Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False
                        ' bBatchValidate is ByRef, so it tells the caller whether the batch was
                        ' found; it is reset to False when the result is empty.
                        bBatchValidate = True

                    Else
                        If bBatchValidate = True Then
                            bBatchValidate = False
                        End If
                    End If
                Else
                    If bBatchValidate = True Then
                        bBatchValidate = False
                    End If
                End If
            End With

            ' The header fields and ticks are filled only when the grid already holds entity rows,
            ' because the loop matches result rows to existing grid rows.
            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsData.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dsData.Tables(0).Rows(0)("BatchName")
                        txtLocation.Text = IsDBStrNull(dsData.Tables(0).Rows(0)("DefaultDirectory"))

                        lVerCode = IsDBStrNull(Trim(dsData.Tables(0).Rows(0)("Fin_CompareVer_Code")))
                        cboVersion.ReturnID(lVerCode, "Fin_CompareVer_Code")


                        For iLoop As Integer = 0 To .Rows.Count - 1
                            ' The filter compares EntityCode as a number with no quotes; for
                            ' example, entity 15 gives "EntityCode=15". A row's FileName is filled
                            ' from the first matching result row.
                            drow = dsData.Tables(0).Select("EntityCode=" & .Rows(iLoop).Cells("Fin_Entity_Main_Code").Value & "")
                            If drow.Length > 0 Then
                                .Rows(iLoop).Cells("FileName").Value = IsDBStrNull(drow(0)("FileName"))
                                .Rows(iLoop).Cells("Select").Value = True
                            Else
                                .Rows(iLoop).Cells("FileName").Value = ""
                                .Rows(iLoop).Cells("Select").Value = False
                            End If
                        Next iLoop
                    End If
                End If
            End With

            ' Visibility changes only after a found batch, leaving only the batch's entities on
            ' view; when nothing is found, all rows keep their current visibility.
            If dsData.Tables(0).Rows.Count > 0 Then
                For iRow = 0 To (dgvDetail.RowCount - 1)
                    If dgvDetail.Rows(iRow).Cells("Select").Value = False Then
                        dgvDetail.Rows(iRow).Visible = False
                    Else
                        dgvDetail.Rows(iRow).Visible = True
                    End If

                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Imports the file of grid row intRow and reports through that row's Status and Progress
    ''' cells, returning False at the first failing step. An unticked row returns at once with the
    ''' default False. The Progress increments total 89 (10+10+10+15+35+2+3+2+2), and the value is
    ''' then set to 100 on success. Excel is kept open only long enough to find the sheet and its
    ''' last row; the data itself is read through gf_ExcelConnection, after Excel has been closed.
    ''' </summary>
    Public Function gf_ImportCompareCOA(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strDirectory As String, ByRef intRow As Integer, _
        ByRef chkAllowReimport As CheckBox, ByRef sFormName As String, ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean

        Dim excelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim excelbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            With dgvDetail.Rows(intRow)
                If Not CBool(.Cells("Select").Value) Then
                    Exit Function
                End If
            End With

            gf_ImportCompareCOA = True

            Dim excelSheet As Microsoft.Office.Interop.Excel.Worksheet

            Dim lCOAData As New DataSet
            Dim lErrorLog As New DataTable
            Dim lCVData As New DataTable

            Dim strEntityCode As String
            Dim strVerCode As String
            Dim iRow As Integer
            Dim dsCOA As DataSet

            Dim tFileName As New DrateTix.FMerge_TextBox
            Dim strErrorMsg As String = ""


            'Validate Directory
            tFileName.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            strEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            strVerCode = cboVersion.Text("Fin_CompareVer_Code")

            'initial Error Log datatable
            pclsAutomationCOA.gf_BuildDatatable(lErrorLog, "Error")

            gf_BuildImportDataTable(lCVData)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

            'Validate Excel workbook extension
            iRow = 0
            ' IndexOf ignores case and matches anywhere in the name. "Map" becomes "Map.xls",
            ' while "Map.xlsx" and "MAP.XLS" are kept as they are.
            iRow = tFileName.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iRow = -1 Then tFileName.Text = tFileName.Text & ".xls"

            ' When gf_ValidateExcelFileIsOpen returns False, its message in strErrorMsg is shown
            ' and the import stops before any Excel instance is started.
            If clsExtended.gf_ValidateExcelFileIsOpen(tFileName.Text, strErrorMsg) = False Then
                gclsError.gf_ErrorHandler(strErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_ImportCompareCOA = False
                Exit Function
            End If

            'Read data from Excel file to DataSet 

            Dim lExcel As Boolean = False
            excelApp = New Excel.ApplicationClass
            ' IgnoreRemoteRequests makes this Excel instance ignore DDE requests, so other
            ' applications opening workbooks do not attach to it.
            excelApp.IgnoreRemoteRequests = True
            excelbook = excelApp.Workbooks.Open(tFileName.Text)

            ' The loop variable excelSheet keeps the matched sheet, and the following calls to
            ' gf_FindLastRow and gf_DeleteErrorWs work on it.
            For Each excelSheet In excelbook.Worksheets
                If excelSheet.Name.ToLower = strCompareCOAWsName.ToLower Then
                    lExcel = True
                    Exit For
                End If
            Next

            'Check wether Compare COA worksheet not exist or incorrect file imported
            If lExcel = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                ' Excel is closed on this early exit as well; every path that started Excel either
                ' calls gf_KillExcelProcess here or at the line after gf_DeleteErrorWs, or in the
                ' Catch.
                clsExtended.gf_KillExcelProcess(excelApp, excelbook)
                gf_ImportCompareCOA = False
                Exit Function
            End If

            ' iRow is reused: it now holds the last row of the COA sheet and is passed, with
            ' column letter "D", to gf_ExcelConnection below.
            iRow = pclsAutomationCOA.gf_FindLastRow(excelApp, excelbook, excelSheet, strCompareCOAWsName)

            'Delete Error Worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(excelApp, excelbook, excelSheet, tFileName.Text, strErrorWsNme)
            clsExtended.gf_KillExcelProcess(excelApp, excelbook)
            ' Clearing excelApp after closing keeps the Catch from calling gf_KillExcelProcess a
            ' second time on an instance that is already gone.
            excelApp = Nothing

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Comparison COA Mapping transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            ' DoEvents lets the grid repaint the new Status and Progress while the rest of the
            ' import runs on the UI thread.
            Application.DoEvents()

            'Read Data
            If pclsAutomationCOA.gf_ExcelConnection(tFileName.Text, strCompareCOAWsName & "$", lCOAData, iRow, "D") Then
                ' Besides checking the headers, this call renames the columns to AccSource,
                ' Description, AccCode and AccDesc, which is what the validation passes below look
                ' up.
                If gf_ValidateExcelCompareCOAColumnName(lCOAData) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ImportCompareCOA = False
                    Exit Function
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import Comparison COA Mapping Data transaction"
            Application.DoEvents()

            Dim iCount As Integer = 0

            ' iCount is the row count of the first table, or 0 when the read produced no table.
            With lCOAData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iCount = .Rows.Count
                    End With
                End If
            End With

            If iCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareCOA = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            ' The first pass checks only the format of each row; its errors are written into the
            ' workbook beside the COA sheet.
            If pf_ImportCompareCOAExcelValidation(lCOAData, lErrorLog) = False Then
                pclsAutomationCOA.gf_ExportErrorWorkSheet(tFileName.Text, lErrorLog, strCompareCOAWsName, strErrorWsNme, True)
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 15
            Application.DoEvents()

            ' Whether to stop depends on the error log having rows, not on the pass's return
            ' value.
            If lErrorLog.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareCOA = False
                Exit Function
            End If

            ' The log is emptied so the second pass writes only its own errors to the error sheet.
            lErrorLog.Rows.Clear()

            ' If the COA query fails, the error is raised to the handler below and the row's
            ' Status shows it.
            'Validate Excel Table value 
            Call gf_RetrieveCOA(dsCOA)

            ' Besides checking, this pass fills lCVData with every accepted row and its resolved
            ' Fin_COA_Code; the retained-earning check and the save both use that table.
            If gf_ValidatedImportCompareCOA(lCOAData, lErrorLog, lCVData, dsCOA) = False Then
                pclsAutomationCOA.gf_ExportErrorWorkSheet(tFileName.Text, lErrorLog, strCompareCOAWsName, strErrorWsNme, True)
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 35
            Application.DoEvents()

            If lErrorLog.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareCOA = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            lErrorLog.Rows.Clear()

            'Checking Re Mapping
            strErrorMsg = ""
            With lCVData
                If .Rows.Count > 0 Then
                    Dim drow() As DataRow
                    ' At least one imported row must map to the account gRetainedEarning. Rows
                    ' with no account carry Fin_COA_Code "0" and do not meet this, so a file with
                    ' no such row stops here.
                    drow = lCVData.Select("Fin_COA_Code = '" & gRetainedEarning & "'")

                    If drow.Length = 0 Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoREMapRE")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        gf_ImportCompareCOA = False
                        Exit Function
                    End If

                End If
            End With

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 3
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Comparison COA Mapping data transaction"
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            'Validate Re overwrite exiting setup
            If chkAllowReimport.Checked = False Then
                iRow = gf_ValidatedCompareCOAMapping(strVerCode, strEntityCode)
                If iRow > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbCrLf & "Please tick ""Overwrite existing records"" to replace existing record " & vbCrLf & "(Please take note that one entity is only allowed for one " & vbCrLf & "set of transactions per version)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ImportCompareCOA = False
                    Exit Function
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import Comparison COA Mapping data transaction"
            Application.DoEvents()


            'Audittrial: Write Excel file location
            If clsExtended.gf_AuditTrialInsert(sFormName, tFileName.Text, cboVersion.Text, "", "", "", "", "", "", "", "", "", "", "", "Import", False, "") = False Then
                gf_ImportCompareCOA = False
                Exit Function
            End If


            ' This private overload deletes the old mapping for the entity and version and inserts
            ' lCVData within a single transaction.
            If gf_SaveRecord(lCVData, strEntityCode, strVerCode) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareCOA = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set straight to 100 because the increments above reach only 89.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' Excel is closed here only if it is still held. The row's Status shows the exception
            ' message, and its colour is left as it was.
            If excelApp IsNot Nothing Then clsExtended.gf_KillExcelProcess(excelApp, excelbook)
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            gf_ImportCompareCOA = False
        End Try

    End Function

#Region "Compare COA"

    ''' <summary>
    ''' AccSource and Description come from the sheet; Fin_COA_Code holds the resolved account code
    ''' as text, or "0" when the row names no account.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCompareCOA As DataTable)

        With dtblCompareCOA
            .Columns.Add("AccSource", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Fin_COA_Code", GetType(System.String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the first four column captions in order, ignoring case, against code, description,
    ''' accountcode and accountdesc, and renames each matching column. All four are checked even
    ''' after a mismatch. For example, "ACCOUNTCODE" passes, but "Account Code" fails because of the
    ''' space. A sheet with fewer than four columns throws and returns False. A DataSet with no
    ''' table returns True and is caught later by the row count check.
    ''' </summary>
    Private Function gf_ValidateExcelCompareCOAColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelCompareCOAColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If Not (.Columns(0).Caption.ToString.ToLower = "code") Then
                            gf_ValidateExcelCompareCOAColumnName = False
                        Else
                            .Columns(0).ColumnName = "AccSource"
                        End If

                        If Not (.Columns(1).Caption.ToString.ToLower = "description") Then
                            gf_ValidateExcelCompareCOAColumnName = False
                        Else
                            .Columns(1).ColumnName = "Description"
                        End If

                        If Not (.Columns(2).Caption.ToString.ToLower = "accountcode") Then
                            gf_ValidateExcelCompareCOAColumnName = False
                        Else
                            .Columns(2).ColumnName = "AccCode"
                        End If

                        If Not (.Columns(3).Caption.ToString.ToLower = "accountdesc") Then
                            gf_ValidateExcelCompareCOAColumnName = False
                        Else
                            .Columns(3).ColumnName = "AccDesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelCompareCOAColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks every data row and appends one log row per problem, giving the column letter, JLoop +
    ''' 1 as the row number and a message number. Code and Description are checked first; lError
    ''' records whether both passed, and the account pair in columns C and D is examined only when
    ''' they did.
    ''' </summary>
    Private Function pf_ImportCompareCOAExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean

        Dim JLoop As Integer
        Dim aCodechar As String
        Dim aDescchar As String
        Dim lError As Boolean

        Try
            pf_ImportCompareCOAExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For JLoop = 0 To .Rows.Count - 1
                                'Import Validation 
                                lError = True
                                ' Code
                                If IsDBStrNull(.Rows(JLoop)("AccSource")).Length = 0 Then
                                    pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", JLoop + 1, 0, "Code")
                                    pf_ImportCompareCOAExcelValidation = False
                                    lError = False
                                End If

                                If IsDBStrNull(.Rows(JLoop)("AccSource")) <> "" Then
                                    ' A code longer than 20 characters is reported. The
                                    ' leading-space and inner-space checks that follow are
                                    ' exclusive: " AB" gets only the leading-space error, while
                                    ' "AB 12" gets only the inner-space error.
                                    If IsDBStrNull(.Rows(JLoop)("AccSource")).Length > 20 Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", JLoop + 1, 1, "twenty (20)")
                                        pf_ImportCompareCOAExcelValidation = False
                                        lError = False
                                    End If

                                    If IsDBStrNull(.Rows(JLoop)("AccSource")).Length > 0 Then
                                        aCodechar = .Rows(JLoop)("AccSource").ToString.Substring(0, 1)
                                        If aCodechar = " " Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", JLoop + 1, 2, "Code")
                                            pf_ImportCompareCOAExcelValidation = False
                                            lError = False
                                        Else
                                            Dim sWord As String = .Rows(JLoop)("AccSource").ToString
                                            If sWord.Contains(" ") Then
                                                pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", JLoop + 1, 3, clsError.resourcesError.GetString("CodeWithSpace"))
                                                pf_ImportCompareCOAExcelValidation = False
                                                lError = False
                                            End If
                                        End If

                                    End If
                                End If

                                'Description 
                                If IsDBStrNull(.Rows(JLoop)("Description")).Length = 0 Then
                                    pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "B", JLoop + 1, 0, "Description")
                                    pf_ImportCompareCOAExcelValidation = False
                                    lError = False
                                End If

                                If IsDBStrNull(.Rows(JLoop)("Description")) <> "" Then

                                    ' A description longer than 100 characters is reported; 100 is
                                    ' also the size of the @Description parameter used on save.
                                    If IsDBStrNull(.Rows(JLoop)("Description")).Length > 100 Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "B", JLoop + 1, 1, "hundred (100)")
                                        pf_ImportCompareCOAExcelValidation = False
                                        lError = False
                                    End If
                                End If

                                ' The length guard keeps Substring from throwing on an empty
                                ' description, which has already been reported above.
                                If IsDBStrNull(.Rows(JLoop)("Description")).Length > 0 Then
                                    aDescchar = .Rows(JLoop)("Description").ToString.Substring(0, 1)
                                    If aDescchar = " " Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "B", JLoop + 1, 2, "Description")
                                        pf_ImportCompareCOAExcelValidation = False
                                        lError = False
                                    End If
                                End If

                                If lError = True Then

                                    ' AccountCode and AccountDesc are optional, but only together:
                                    ' if either one is filled, both are required. For example,
                                    ' "1000" with a blank AccountDesc produces a single error, in
                                    ' column D.
                                    If IsDBStrNull(.Rows(JLoop)("AccCode")) <> "" Or IsDBStrNull(.Rows(JLoop)("AccDesc")) <> "" Then

                                        If IsDBStrNull(.Rows(JLoop)("AccCode")).Length = 0 Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "C", JLoop + 1, 0, "AccountCode")
                                            pf_ImportCompareCOAExcelValidation = False
                                            lError = False
                                        End If

                                        If IsDBStrNull(.Rows(JLoop)("AccDesc")).Length = 0 Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "D", JLoop + 1, 0, "AccountDesc")
                                            pf_ImportCompareCOAExcelValidation = False
                                            lError = False
                                        End If
                                    End If
                                End If
                            Next JLoop
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportCompareCOAExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Runs only after the first pass found no errors, so every row here has a non-empty code and
    ''' description. Each row is compared with the rows already accepted into tblTable. A repeated
    ''' code with a different description is reported in column A, and so is an exact repeat. A
    ''' filled account pair must then match an account in dsCOA and must not resolve to gCurrentPL
    ''' or gCurrentPLPreAcq. Rows that pass every check are appended to tblTable.
    ''' </summary>
    Private Function gf_ValidatedImportCompareCOA(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
       ByRef tblTable As DataTable, ByRef dsCOA As DataSet) As Boolean
        Try

            gf_ValidatedImportCompareCOA = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then


                            Dim lError As Boolean
                            Dim strFinCode As String
                            Dim strAccSource As String
                            Dim strDesc As String
                            Dim dRow() As DataRow
                            Dim strAccSource1 As String
                            Dim strDesc1 As String
                            Dim dRow1() As DataRow
                            Dim iLoop As Integer
                            For iLoop = 0 To .Rows.Count - 1
                                lError = True
                                ' Rows without an account keep "0" as their Fin_COA_Code, since
                                ' gf_ValidatedCOA is not called for them.
                                strFinCode = "0"

                                If tblTable.Rows.Count > 0 Then
                                    strAccSource = Trim(.Rows(iLoop)("AccSource"))
                                    strAccSource = strAccSource.Replace("'", "''")
                                    strDesc = Trim(.Rows(iLoop)("Description"))
                                    strDesc = strDesc.Replace("'", "''")
                                    ' DataTable.Select compares strings without regard to case by
                                    ' default. So after ("A1", "Cash") has been accepted, ("a1",
                                    ' "CASH") counts as an exact repeat, and ("A1", "Bank") counts
                                    ' as the same code with a different description.
                                    dRow = tblTable.Select("AccSource = '" & strAccSource & "' AND Description <> '" & strDesc & "'")
                                    If dRow.Length > 0 Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iLoop + 1, 4, "")
                                        gf_ValidatedImportCompareCOA = False
                                        lError = False
                                    End If
                                End If

                                If lError = True Then
                                    If tblTable.Rows.Count > 0 Then
                                        strAccSource1 = Trim(.Rows(iLoop)("AccSource"))
                                        strAccSource1 = strAccSource1.Replace("'", "''")
                                        strDesc1 = Trim(.Rows(iLoop)("Description"))
                                        strDesc1 = strDesc1.Replace("'", "''")
                                        dRow1 = tblTable.Select("AccSource = '" & strAccSource1 & "' AND Description = '" & strDesc1 & "'")
                                        If dRow1.Length > 0 Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iLoop + 1, 6, "")
                                            gf_ValidatedImportCompareCOA = False
                                            lError = False
                                        End If
                                    End If
                                End If

                                If lError = True Then
                                    If IsDBStrNull(.Rows(iLoop)("AccCode")) <> "" Or IsDBStrNull(.Rows(iLoop)("AccDesc")) <> "" Then

                                        If lError = True Then
                                            ' On a failed match, both column C and column D are
                                            ' marked with the same message number, because the
                                            ' code and the description are matched as a pair.
                                            If Not gf_ValidatedCOA(dsCOA, Trim(.Rows(iLoop)("AccCode")), Trim(.Rows(iLoop)("AccDesc")), strFinCode) Then
                                                pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "C", iLoop + 1, 7, "")
                                                pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "D", iLoop + 1, 7, "")
                                                gf_ValidatedImportCompareCOA = False
                                                lError = False
                                            End If
                                        End If

                                        If lError = True Then

                                            If strFinCode = gCurrentPL Then
                                                pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "C", iLoop + 1, 8, "")
                                                gf_ValidatedImportCompareCOA = False
                                                lError = False
                                            End If
                                        End If

                                        If lError = True Then

                                            If strFinCode = gCurrentPLPreAcq Then
                                                pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "C", iLoop + 1, 9, "")
                                                gf_ValidatedImportCompareCOA = False
                                                lError = False
                                            End If
                                        End If

                                    End If
                                End If
                                ' Only rows that passed every check are added. A rejected row is
                                ' therefore never compared against, so a later copy of it is
                                ' judged only against accepted rows.
                                If lError = True Then
                                    Dim drowCV As DataRow = tblTable.NewRow
                                    drowCV("AccSource") = Trim(.Rows(iLoop)("AccSource"))
                                    drowCV("Description") = Trim(.Rows(iLoop)("Description"))
                                    drowCV("Fin_COA_Code") = strFinCode
                                    tblTable.Rows.Add(drowCV)
                                End If
                            Next iLoop

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCompareCOA = False
        End Try
    End Function

    ''' <summary>
    ''' The inner joins return only level-four accounts whose chain up to level one is complete; any
    ''' other account cannot be matched by gf_ValidatedCOA. Throw passes a failed query on to the
    ''' Catch in gf_ImportCompareCOA.
    ''' </summary>
    Private Sub gf_RetrieveCOA(ByRef dsCOA As DataSet)
        Dim strSQL As String = ""
        Try
            Dim ds As New DataSet
            strSQL = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                "WHERE A.GroupCode = '" & GroupId & "'"

            dsCOA = clsConnection.gf_ExecuteDataset(strSQL)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Succeeds only when both the code and the description match one account, ignoring case under
    ''' the default DataTable comparison, and then returns that account's Fin_COA_Code through
    ''' sFinCode. If there is no match or dsCOA is empty, it returns False and sFinCode keeps its
    ''' earlier value. When several accounts match, the first is used.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef dsCOA As DataSet, ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Dim strCode1 As String
        Dim strDesc1 As String
        Dim dRow() As DataRow

        Try

            gf_ValidatedCOA = False

            strCode1 = sCode
            strCode1 = strCode1.Replace("'", "''")
            strDesc1 = sDesc
            strDesc1 = strDesc1.Replace("'", "''")

            With dsCOA
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dRow = .Select("COA_Code = '" & strCode1 & "' AND Description = '" & strDesc1 & "'")
                            If dRow.Length > 0 Then
                                sFinCode = dRow(0)("Fin_COA_Code")
                                gf_ValidatedCOA = True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Returns how many import rows already exist for this group, version and entity, or 0 when
    ''' there are none. A failed query returns 1, so the caller treats it as existing and refuses to
    ''' import.
    ''' </summary>
    Private Function gf_ValidatedCompareCOAMapping(ByRef sFin_CompareVer_Code As String, ByRef sEntityCode As String) As Integer
        Dim dsData As New DataSet
        Dim strSQL As String = ""

        Try
            gf_ValidatedCompareCOAMapping = 0

            strSQL = "SELECT * FROM Trx_Compare_COAImport WITH (NOLOCK) " & _
            "WHERE GroupCode = '" & GroupId & "' AND Fin_CompareVer_Code = '" & sFin_CompareVer_Code.Replace("'", "''") & "' AND " & _
            "      EntityCode = '" & sEntityCode.Replace("'", "''") & "'"

            dsData = clsConnection.gf_ExecuteDataset(strSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return .Rows.Count
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Makes the save all or nothing for one entity and version: it deletes the existing rows,
    ''' inserts the import rows, then inserts the map rows, rolling back when any step returns
    ''' False. Each step catches its own exceptions and returns False, which is how a failed
    ''' procedure call reaches the rollback.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblCompareCOA As DataTable, ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String) As Boolean

        Try

            gf_SaveRecord = True
            clsConnection.gf_BeginTrans()

            'Delete Transaction Import Compare COA 
            If gf_DeleteRecord(sEntityCode, sFin_CompareVer_Code) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If gf_SaveCOAMappingRecord(dtblCompareCOA, sEntityCode, sFin_CompareVer_Code) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If gf_SaveCOAMapRecord(dtblCompareCOA, sEntityCode, sFin_CompareVer_Code) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the map rows first and the import rows second, reusing the same three parameters for
    ''' both calls. A non-numeric sEntityCode fails when it is converted for the Int parameter, and
    ''' the call then returns False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String) As Boolean
        Try

            Dim lGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            Dim strSP As String

            lGroupCode.Value = GroupId
            lEntityCode.Value = sEntityCode
            lFin_CompareVer_Code.Value = sFin_CompareVer_Code

            strSP = "Finproc_Trx_Compare_COAMapDelete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                    {lGroupCode, lEntityCode, lFin_CompareVer_Code})

            strSP = "Finproc_Trx_Compare_COAImportDelete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                    {lGroupCode, lEntityCode, lFin_CompareVer_Code})

            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Calls Finproc_Trx_Compare_COAImportInsert once per row, reusing the parameter objects and
    ''' changing only AccSource and Description each time. An empty table inserts nothing and still
    ''' returns True.
    ''' </summary>
    Public Function gf_SaveCOAMappingRecord(ByRef dtblCompareCOA As DataTable, ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String) As Boolean
        Try

            gf_SaveCOAMappingRecord = True

            Dim strSP As String = "Finproc_Trx_Compare_COAImportInsert"

            Dim lGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim lDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim lFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            lGroupCode.Value = GroupId
            lEntityCode.Value = sEntityCode
            lFin_CompareVer_Code.Value = sFin_CompareVer_Code

            With dtblCompareCOA
                For iLoop As Integer = 0 To .Rows.Count - 1
                    lAccSource.Value = Trim(IsDBStrNull(.Rows(iLoop)("AccSource")))
                    lDescription.Value = Trim(IsDBStrNull(.Rows(iLoop)("Description")))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                                  {lGroupCode, lEntityCode, lAccSource, lDescription, lFin_CompareVer_Code})

                Next iLoop

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveCOAMappingRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Like gf_SaveCOAMappingRecord but sends each row's Fin_COA_Code; rows with no account send
    ''' "0", which becomes 0 in the Int parameter.
    ''' </summary>
    Private Function gf_SaveCOAMapRecord(ByRef dtblCompareCOA As DataTable, ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String) As Boolean
        Try

            gf_SaveCOAMapRecord = True

            Dim strSP As String = "Finproc_Trx_Compare_COAMapInsert"

            Dim lGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim lFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim lFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            lGroupCode.Value = GroupId
            lEntityCode.Value = sEntityCode
            lFin_CompareVer_Code.Value = sFin_CompareVer_Code

            With dtblCompareCOA
                For iLoop As Integer = 0 To .Rows.Count - 1
                    lAccSource.Value = Trim(IsDBStrNull(.Rows(iLoop)("AccSource")))
                    lFin_COA_Code.Value = Trim(IsDBStrNull(.Rows(iLoop)("Fin_COA_Code")))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                                  {lGroupCode, lEntityCode, lAccSource, lFin_COA_Code, lFin_CompareVer_Code})
                Next iLoop

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveCOAMapRecord = False
        End Try
    End Function

#End Region

    'Export Template
    Private Sub gf_ClearDatatable()
        ' The rows and columns of both export tables are cleared and the columns re-added, so each
        ' export starts from the same layout, whatever an earlier export left behind.
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()

            With dtExportMain

                ' These are the same four columns, in the same order, that the import reads by
                ' position from the COA sheet.
                .Columns.Add("AccSource", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))
            End With

            With dtExportCOAList

                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))

            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds one template workbook for the entity in grid row intRow. It fills lDSExport, renders
    ''' it to strLocation\name.xls through gf_ExecuteExcel, and then reopens that file in the Excel
    ''' instance created here. There it deletes column E, formats the data area as text, renames and
    ''' tints the first sheet, turns the second into a titled account list, shows gridlines, freezes
    ''' panes, saves and closes. It ends with an audit entry. Failures return False, with the reason
    ''' in sErrorMsg.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strLocation As String, _
        ByRef intRow As Integer, ByRef chkAllowReimport As CheckBox, ByRef cboVersion As DrateTix.FMerge_LookUp, ByRef sFormName As String, ByRef sErrorMsg As String) As Boolean
        Dim Excel As New Excel.ApplicationClass
        Dim Workbook As Microsoft.Office.Interop.Excel.Workbook
        Dim Worksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim oRange As Microsoft.Office.Interop.Excel.Range
        Dim reportViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim strReportName, strRptFilename, strEntityShortDesc, strEntityCode, strVerCode, strFileName, strDrillDowns As String

        Dim lShortFilename As String
        Try
            gf_ExportTemplate = True
            strDrillDowns = ""
            'Intialize
            reportViewer = New Microsoft.Reporting.WinForms.ReportViewer
            strRptFilename = "Comparison_COA.rdlc"
            strReportName = "DS_Temp_Rpt_QuanliyingSummary"

            Dim rptName As String = "TemplateReport"
            Dim subRptName As String = "ABC"


            strEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            strVerCode = cboVersion.Text("Fin_CompareVer_Code")

            ' Must run before gf_InitializeExcel, because it rebuilds the columns that
            ' gf_InitializeExcel writes into.
            gf_ClearDatatable()

            'Retrieve export data
            If gf_InitializeExcel(strVerCode, strEntityCode, sErrorMsg) = False Then
                Excel.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(Excel, Workbook)
                gf_ExportTemplate = False
                Exit Function
            End If

            'Retrieve From Exist Transaction
            strFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            lShortFilename = ""
            strEntityShortDesc = pclsCommon.gf_RetrieveEntityShortDesc(strEntityCode)
            ' With no file name in the grid, the default name is built from the entity short
            ' description, the version's display text, CurrentYear and CurrentPeriod.
            If strFileName = "" Then
                lShortFilename = "Comparison COA Mapping - " & strEntityShortDesc & " - " & cboVersion.Text & "_" & CurrentYear & "_" & CurrentPeriod
                strFileName = "Comparison COA Mapping - " & strEntityShortDesc & " - " & cboVersion.Text & "_" & CurrentYear & "_" & CurrentPeriod
            Else
                ' Strips an .xlsx or .xls ending, ignoring case. For example, "Map.XLSX" becomes
                ' "Map", while "Map.xlsx.xls" becomes "Map.xlsx", because only the second pattern
                ' matches its ending.
                lShortFilename = Regex.Replace(strFileName, "\.xlsx$", "", RegexOptions.IgnoreCase)
                lShortFilename = Regex.Replace(lShortFilename, "\.xls$", "", RegexOptions.IgnoreCase)
                strFileName = lShortFilename
            End If

            ' The cleaned name is used for the existence check, the rendered file, the reopen and
            ' the audit entry, so all of them refer to the same file.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' ".xls" is appended for the check because that is the path reopened after rendering.
            ' An existing file is overwritten only when chkAllowReimport is ticked.
            If System.IO.File.Exists(strLocation & "\" & strFileName & ".xls") Then
                If chkAllowReimport.Checked = False Then
                    sErrorMsg = clsError.resourcesError.GetString("NoOverWriteExcel")
                    Excel.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(Excel, Workbook)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, reportViewer, lDSExport, rptName, strReportName, strRptFilename, strFileName, subRptName, strDrillDowns, strLocation)

            Workbook = Excel.Workbooks.Open(strLocation & "\" & strFileName & ".xls")
            Dim lTemplateWorsheet As Excel.Worksheet
            Dim lSubTemplateWorsheet As Excel.Worksheet

            ' The rendered workbook's sheets are opened by their default names Sheet1 and Sheet2
            ' before they are renamed below.
            lTemplateWorsheet = Workbook.Sheets.Item("Sheet1")
            oRange = lTemplateWorsheet.Columns("E")

            oRange.Select()
            oRange.Delete()
            lTemplateWorsheet.Range("A1", "A1").Select()

            ' The text format makes values typed into rows 2 to 10000 of columns A to D stay as
            ' text; for example, a code typed as 00123 keeps its leading zeros.
            lTemplateWorsheet.Range("A2", "D10000").NumberFormat = "@"

            ' Renaming this sheet to strCompareCOAWsName is what lets gf_ImportCompareCOA find it
            ' when the filled template comes back.
            lTemplateWorsheet.Name = strCompareCOAWsName
            lTemplateWorsheet.Tab.ColorIndex = 6

            'Movement Worksheets
            lSubTemplateWorsheet = Workbook.Sheets.Item("Sheet2")

            With lSubTemplateWorsheet
                ' Tracing the rows: deleting row 1 moves old row 2 up to row 1. The first insert
                ' pushes it back to row 2 and the title goes into A1, and the second insert leaves
                ' row 2 blank, so old row 2 ends up as row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With


            'Show Grid Line
            For Each Worksheet In Workbook.Worksheets
                ' DisplayGridlines belongs to the window and applies to the active sheet, so each
                ' sheet is activated in turn before it is set.
                Worksheet.Activate()
                Excel.ActiveWindow.DisplayGridlines = True
            Next

            'Freeze Pane
            clsExtended.gf_FreezePanel("C2", lTemplateWorsheet, Excel, Workbook)

            ' The COA sheet is selected again after the loop has left the last sheet active, so
            ' the saved workbook opens on the sheet to be filled in.
            lTemplateWorsheet.Select(Missing.Value)

            Workbook.Save()

            clsExtended.gf_KillExcelProcess(Excel, Workbook)

            'Audittrial: Write Excel file location
            If clsExtended.gf_AuditTrialInsert(sFormName, strFileName, cboVersion.Text, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            sErrorMsg = ex.Message
            ' The file-in-use message is replaced with a shorter one. Workbook may still be
            ' Nothing when gf_KillExcelProcess is called from here.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gf_ExportTemplate = False
            Excel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(Excel, Workbook)
        End Try
    End Function

    ''' <summary>
    ''' Requires Movement_Compare_COA_Export to return exactly two tables. The first supplies the
    ''' mapping rows for the COA sheet and the second the level-four accounts for the list sheet,
    ''' and both are copied into lDSExport's tables. Any other table count sets sErrorMsg and
    ''' returns False. An exception also returns False but leaves sErrorMsg unchanged.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef sFin_CompareVer_Code As String, ByRef sEntityCode As String, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeExcel = True

            Dim lDataSet As New DataSet
            Dim dt_Export_COA_List As New DataTable
            Dim dt_Export_COA As New DataTable
            Dim dtCompareCOA As New DataTable
            Dim dtCOALevel4_List As New DataTable

            With lDSExport
                If .Tables.Count > 0 Then
                    ' Both tables exist from the field initializers, so these lookups by name find
                    ' the same DataTable objects that gf_ExecuteExcel later receives inside
                    ' lDSExport.
                    dt_Export_COA = .Tables(.Tables.IndexOf("dtExportMain"))
                    dt_Export_COA_List = .Tables(.Tables.IndexOf("dtExportCOAList"))
                End If
            End With

            dt_Export_COA.Rows.Clear()
            dt_Export_COA_List.Rows.Clear()
            dtCompareCOA.Rows.Clear()

            Dim lGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            lGroupCode.Value = GroupId
            lEntityCode.Value = sEntityCode
            lFin_CompareVer_Code.Value = sFin_CompareVer_Code

            'Retrieve Export EXCEL data
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Compare_COA_Export", {lGroupCode, lEntityCode, lFin_CompareVer_Code})

            With lDataSet
                If .Tables.Count > 0 Then
                    ' The result tables are named by position so the loops below can fetch them by
                    ' name.
                    If .Tables.Count = 2 Then
                        'Rename the table
                        For iLoop As Integer = 0 To .Tables.Count - 1
                            If iLoop = 0 Then .Tables(iLoop).TableName = "CompareCOA"
                            If iLoop = 1 Then .Tables(iLoop).TableName = "COALevel4"
                        Next iLoop
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        Return False
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    Return False
                End If
            End With

            'Region Main worksheet
            With lDataSet
                If .Tables.Count > 0 Then
                    dtCompareCOA = .Tables(.Tables.IndexOf("CompareCOA"))
                    With dtCompareCOA
                        If .Rows.Count > 0 Then
                            For iLoop As Integer = 0 To dtCompareCOA.Rows.Count - 1
                                Dim drowNew As DataRow = dt_Export_COA.NewRow
                                ' The copy is by column name, so the procedure's first table must
                                ' supply AccSource, Description, AccCode and AccDesc.
                                drowNew("AccSource") = dtCompareCOA.Rows(iLoop)("AccSource")
                                drowNew("Description") = dtCompareCOA.Rows(iLoop)("Description")
                                drowNew("AccCode") = dtCompareCOA.Rows(iLoop)("AccCode")
                                drowNew("AccDesc") = dtCompareCOA.Rows(iLoop)("AccDesc")

                                dt_Export_COA.Rows.Add(drowNew)
                            Next
                        End If
                    End With
                    dtCompareCOA = Nothing
                End If
            End With

            With lDataSet
                If .Tables.Count > 0 Then
                    dtCOALevel4_List = .Tables(.Tables.IndexOf("COALevel4"))
                    If dtCOALevel4_List.Rows.Count > 0 Then
                        For jLoop As Integer = 0 To dtCOALevel4_List.Rows.Count - 1
                            Dim dcoa As DataRow = dt_Export_COA_List.NewRow
                            ' COA_Code and Description from the second table become AccCode and
                            ' AccDesc, the two columns of the list sheet.
                            dcoa("AccCode") = dtCOALevel4_List.Rows(jLoop)("COA_Code")
                            dcoa("AccDesc") = dtCOALevel4_List.Rows(jLoop)("Description")
                            dt_Export_COA_List.Rows.Add(dcoa)

                        Next jLoop
                    End If
                    dtCOALevel4_List = Nothing
                End If
            End With
        Catch ex As Exception
            gf_InitializeExcel = False
        End Try
    End Function


End Class
