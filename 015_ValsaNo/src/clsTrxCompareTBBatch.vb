' Imports per-entity comparison data from Excel workbooks for a named batch, and exports stored
' comparison rows back to workbooks. The work is driven from a grid of entity rows on a form.
' gf_IntializeForm wires the lookups and the public gf_Validate checks the form. A batch is its
' name, version, folder and the ticked entities with their file names; gf_SaveRecord saves it and
' gf_RetrieveRecord reloads it. For each grid row, gf_ImportCompareTBTrans reads the "TB" sheet
' and runs two validation passes that write problems to an "ErrorList" sheet. It then nets amounts
' per code and replaces the stored rows in one transaction. gf_ExportTemplate fills the shared
' dtExportMain through gf_InitializeExcel and renders a workbook whose sheet is renamed "TB", so
' the exported file can be imported again.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports RalviRel
Imports System.Text
Imports System.io
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports Microsoft.ReportingServices.RdlExpressions.ExpressionHostObjectModel

''' <summary>
''' Inherits clsData, so GroupId, TransactionYearType, CurrentYear and CurrentPeriod, which every
''' query and file name here uses, are read from that base class.
''' </summary>
Public Class clsTrxCompareTBBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' The helper instances are created with the object and reused by every call. pclsAutomationCOA
    ''' builds the error table, reads the sheet through gf_ExcelConnection, and writes or removes
    ''' the error worksheet. pclsTrxCompareBatchCommon checks the location and adds the per-cell
    ''' error rows. pclsTrxAdvIntercoStockImportBatch renders the export report. pclsCommon looks up
    ''' entity short descriptions.
    ''' </summary>
    Private pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Private pclsTrxCompareBatchCommon As New ValsaNo.clsTrxCompareBatchCommon
    Private pclsTrxAdvIntercoStockImportBatch As New ValsaNo.clsTrxAdvIntercoStockImportBatch
    Private pclsCommon As New FMergeBusiness.clsCommon

    ''' <summary>
    ''' Set from clsData.TransactionYearType when the form is initialized, and shown in the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Name of the sheet that validation errors are written to inside the imported workbook. Any
    ''' earlier copy is removed before each read, so errors from a previous run do not stay in the
    ''' file.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Sheet name shared by import and export. gf_ImportCompareTBTrans only accepts workbooks that
    ''' contain a sheet with this name, compared case-insensitively. gf_ExportTemplate renames the
    ''' exported sheet to this name, so an exported file can be filled in and imported again.
    ''' </summary>
    Private strCompareTBWsName As String = "TB"

    ''' <summary>
    ''' Dataset handed to the report renderer during export. Its single table is created once per
    ''' instance and rebuilt by gf_ClearDatatable before every export. gf_InitializeExcel then fills
    ''' it, finding the table by the name dtExportMain.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")

#Region "Implementation of Abstract functions"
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

#Region "Form initialization"
    ''' <summary>
    ''' Points the period, version and batch lookups at the current group's data and puts the
    ''' transaction year type into the period label. Errors are passed to gclsError with True as its
    ''' second argument.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, ByRef cboVersion As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            lblPeriod.Text = pgTransactionYearType

            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            With cboVersion
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Versions are limited to the current GroupId and the box shows Description.
                ' Fin_CompareVer_Code from the same row is later read back by column name in
                ' gf_SaveRecord, gf_ImportCompareTBTrans and gf_ExportTemplate.
                .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
            With cboBatch
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Batch names come from the batch main table of the current group. The sort order
                ' is carried inside the where clause, as no OrderBy is set for this lookup.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_Compare_TBImport_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                ' Text validation is turned off for the batch box. Its typed text is what
                ' gf_Validate checks and what gf_RetrieveRecord looks up.
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Validation"
    ''' <summary>
    ''' Checks the form before a save, import or process step, chosen by sType: "Save", "Import" or
    ''' "Process". Checks run in a fixed order and stop at the first failure, which ErrorProvider
    ''' shows on the offending control. The order is: batch name (Save only), period, year lock
    ''' (Import only), location, version, at least one ticked grid row, and finally file names when
    ''' processing with the import option.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider _
                                , ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                , ByRef cboBatch As DrateTix.FMerge_LookUp _
                                , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                , ByRef rbtnImport As System.Windows.Forms.RadioButton _
                                , ByRef cboVersion As DrateTix.FMerge_LookUp _
                                , ByRef txtLocation As DrateTix.FMerge_TextBox _
                                , Optional ByVal sType As String = "Save") As Boolean

        Dim iCount As Integer = 0
        Try
            gf_Validate = True
            ' Clearing first removes markers left by an earlier run, so only the failure found now
            ' is shown.
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The 255-character limit matches the size of the @BatchName parameter used when
                ' the batch is saved and looked up.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, FMergeBusiness.clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            If sType = "Import" Then
                ' The year lock check runs only when sType is "Import". gf_ValidateYearLock is
                ' given the ErrorProvider and the period box to report through.
                If Not FMergeBusiness.clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The location text box is checked by the shared batch helper, which is handed the
            ' same ErrorProvider.
            If Not pclsTrxCompareBatchCommon.gf_Validate(ErrorProvider, txtLocation) Then
                gf_Validate = False
                Exit Function
            End If
            If cboVersion.Text.Trim = "" Then
                ErrorProvider.SetError(cboVersion, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            Dim iRowCount As Integer
            iRowCount = 0
            ' The loop stops at the first ticked row. iCount therefore ends as 0 or 1 and only
            ' tells whether any row is ticked.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        If CBool(.Rows(iRowCount).Cells("Select").Value) = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' File names are required only when processing with the import option. An export can
            ' proceed with blank names because gf_ExportTemplate then builds a default name.
            If sType = "Process" And rbtnImport.Checked = True Then
                If Not gf_Validate(dgvDetail) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Checks ticked rows for a file name and stops at the first blank one, putting an error text
    ''' on that FileName cell. Ticked rows passed before it have their error text cleared, so a cell
    ''' fixed since the last run loses its mark. Rows after the failing one keep whatever error text
    ''' they already had.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iCount As Integer
            gf_Validate = True
            If dgvDetail.Rows.Count > 0 Then
                For iCount = 0 To dgvDetail.Rows.Count - 1
                    If CBool(dgvDetail.Rows(iCount).Cells("Select").Value) = True Then
                        ' A cell holding Nothing compares equal to "" in Visual Basic, so an
                        ' untouched cell also counts as blank.
                        If dgvDetail.Rows(iCount).Cells("FileName").Value = "" Then
                            dgvDetail.Rows(iCount).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                            gf_Validate = False
                            Exit Function
                        Else
                            dgvDetail.Rows(iCount).Cells("FileName").ErrorText = ""
                        End If
                    End If
                Next
            End If
            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function
#End Region

#Region "Save Record"
    ''' <summary>
    ''' Replaces a batch definition inside one transaction. The batch with this name is first
    ''' deleted for the group, with a Delete audit entry if it existed. Then, if any grid row is
    ''' ticked, it writes an Insert audit entry, a main row, and one detail row per ticked entity. A
    ''' failing audit call or any exception rolls everything back. With no ticked row, the
    ''' transaction commits after the delete, so the batch simply disappears.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sFormName As String, ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean
        Dim iCount As Integer = 0
        Dim paramReturnCode As System.Data.SqlClient.SqlParameter
        Dim paramGroupCode As System.Data.SqlClient.SqlParameter
        Dim paramBatchName As System.Data.SqlClient.SqlParameter
        Dim paramDefaultDirectory As System.Data.SqlClient.SqlParameter
        Dim paramVersion As System.Data.SqlClient.SqlParameter

        Dim strSP As String
        Try
            '-----------Begin Insert ------------------
            paramGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramBatchName = New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            paramVersion = New System.Data.SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            paramDefaultDirectory = New System.Data.SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            ' Output parameter that receives the key of the new main row. That key is then sent as
            ' @Fin_Compare_TBImport_Batch_Code with every detail insert.
            paramReturnCode = New System.Data.SqlClient.SqlParameter("@Fin_Compare_TBImport_Batch_ReturnCode", SqlDbType.Int)
            strSP = "Finproc_Trx_Compare_TBImport_Batch_Delete"

            ' Everything from here to gf_CommitTrans runs in the connection's shared transaction.
            ' Each failure branch rolls it back before leaving.
            clsConnection.gf_BeginTrans()
            ' Advanced Compare TB Data is not filter by EntityCode.

            paramGroupCode.Value = clsData.GroupId
            paramBatchName.Value = strBatchName
            ' gf_RetrieveDeleteRecord returns 1 when a batch with this name already exists, so a
            ' Delete audit entry is written only for a real replacement. The delete procedure
            ' below runs either way.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If
            ' The old batch is removed before the new rows go in, so saving under an existing name
            ' overwrites it rather than adding a second copy.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, paramGroupCode, paramBatchName)

            Dim lRowCount As Integer
            Dim iRowCount As Integer = 0
            lRowCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        ' Only needs to know whether any row is ticked, so the loop stops at the
                        ' first one.
                        If .Rows(iRowCount).Cells("Select").Value = True Then
                            lRowCount = lRowCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If lRowCount <> 0 Then
                ' The Insert audit entry is written before the main row. If it fails, the rollback
                ' also undoes the delete above, so the old batch survives.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = True Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                strSP = "Finproc_Trx_Compare_TBImport_Batch_MainInsert"
                paramDefaultDirectory.Value = Trim(txtLocation.Text)
                ' The version key is read from the selected lookup row by column name, not from
                ' the description the box shows.
                paramVersion.Value = cboVersion.Text("Fin_CompareVer_Code")
                paramReturnCode.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, paramGroupCode, paramBatchName, paramVersion, paramDefaultDirectory, paramReturnCode)


                Dim paramMasterCode As System.Data.SqlClient.SqlParameter
                Dim paramEntityCode As System.Data.SqlClient.SqlParameter
                Dim paramFileName As System.Data.SqlClient.SqlParameter

                paramMasterCode = New System.Data.SqlClient.SqlParameter("@Fin_Compare_TBImport_Batch_Code", SqlDbType.Int)
                paramEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                paramFileName = New System.Data.SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                strSP = "Finproc_Trx_Compare_TBImport_Batch_DetailInsert"
                ' Read after the main insert has run, so it holds the new batch key. The same
                ' parameter objects are reused for every detail row, with only their values
                ' changed.
                paramMasterCode.Value = paramReturnCode.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iCount = 0 To .Rows.Count - 1
                            If .Rows(iCount).Cells("Select").Value = True Then
                                paramEntityCode.Value = .Rows(iCount).Cells("Fin_Entity_Main_Code").Value
                                ' The entity key comes from the Fin_Entity_Main_Code cell, and the
                                ' file name cell is passed through IsDBStrNull before it is sent.
                                paramFileName.Value = clsExtended.IsDBStrNull(.Rows(iCount).Cells("FileName").Value)

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, paramMasterCode, paramEntityCode, paramFileName)
                            End If
                        Next
                    End If
                End With
            End If
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Retrieve Record"
    ''' <summary>
    ''' Counts batches with this name in the current group and returns 1 if any exist, else 0.
    ''' Single quotes in the name are doubled because it goes into the SQL text as a literal; for
    ''' example Q1'A becomes Q1''A. An error, or a result with no table or row, yields 0, so a
    ''' failed check is treated as a new batch.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim iFailRecord As Integer
        Dim NoOfRecord As Integer
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim strBatchName As String

        Try
            dsTmp = New DataSet
            iFailRecord = 0
            strBatchName = sBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_Compare_TBImport_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & strBatchName & "'"

            dsTmp = clsConnection.gf_ExecuteDataset(strSQL)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            NoOfRecord = .Rows(0).Item("NoOfBatch")
                            If NoOfRecord > 0 Then
                                iFailRecord = 1
                            Else
                                iFailRecord = 0
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            iFailRecord = 0
        End Try

        Return iFailRecord
    End Function
    ''' <summary>
    ''' Loads the batch named in cboBatch and shows it on the grid. With bIsValidatedData True, it
    ''' only reports whether the batch exists and changes no control. Otherwise bBatchValidate is
    ''' set True when the batch is found and False when it is not, and the select-all boxes are
    ''' cleared. The header fields are filled from the result, each grid row is ticked when its
    ''' entity appears in the batch, and unticked rows are hidden.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                      , ByRef cboBatch As DrateTix.FMerge_LookUp _
                                      , ByRef txtLocation As DrateTix.FMerge_TextBox _
                                      , ByRef chkAll As System.Windows.Forms.CheckBox _
                                      , ByRef sFormName As String, ByRef cboVersion As DrateTix.FMerge_LookUp _
                                      , Optional ByRef bBatchValidate As Boolean = False _
                                      , Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing _
                                      , Optional ByRef bIsValidatedData As Boolean = False) As Boolean


        Dim dtblListing As DataTable


        Try
            Dim paramGroupCode As System.Data.SqlClient.SqlParameter
            Dim paramBatchName As System.Data.SqlClient.SqlParameter

            Dim strSP As String
            Dim lDS As DataSet

            paramGroupCode = New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            paramBatchName = New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            strSP = "Finproc_Trx_Compare_TBImport_Batch_Select"

            paramGroupCode.Value = clsData.GroupId
            ' The batch name is sent exactly as typed, without trimming.
            paramBatchName.Value = cboBatch.Text()

            lDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSP, paramGroupCode, paramBatchName)

            Dim strTemp As String
            Dim drTemp() As DataRow
            Dim lRowCount As Integer


            If bIsValidatedData = True Then
                With lDS
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            gf_RetrieveRecord = True
                            Exit Function
                        Else
                            gf_RetrieveRecord = False
                            Exit Function
                        End If
                    Else
                        gf_RetrieveRecord = False
                        Exit Function
                    End If
                End With
            End If

            With lDS
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtblListing = lDS.Tables(0)
                        ' chkShowAll is optional; when it is given, it is unticked together with
                        ' chkAll so the grid starts from the batch's own selection.
                        If Not chkShowAll Is Nothing Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        ' A batch that is not found clears the flag, so the caller can tell no
                        ' batch is loaded.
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

            With dgvDetail
                If .Rows.Count > 0 Then
                    If lDS.Tables(0).Rows.Count > 0 Then
                        ' Header values come only from result row 0; those fields on later rows
                        ' are not read.
                        cboBatch.Text = lDS.Tables(0).Rows(0)("BatchName")
                        txtLocation.Text = clsExtended.IsDBStrNull(lDS.Tables(0).Rows(0)("DefaultDirectory"))
                        strTemp = clsExtended.IsDBStrNull(Trim(lDS.Tables(0).Rows(0)("Fin_CompareVer_Code")))
                        ' The version box is set by key rather than by description, using the
                        ' Fin_CompareVer_Code stored with the batch.
                        cboVersion.ReturnID(strTemp, "Fin_CompareVer_Code")

                        For lRowCount = 0 To .Rows.Count - 1
                            ' The entity key is placed unquoted in the filter, so EntityCode is
                            ' compared as a number. For example, a grid row with key 12 builds the
                            ' filter "EntityCode=12".
                            drTemp = lDS.Tables(0).Select("EntityCode=" & .Rows(lRowCount).Cells("Fin_Entity_Main_Code").Value & "")

                            If drTemp.Length > 0 Then
                                .Rows(lRowCount).Cells("FileName").Value = clsExtended.IsDBStrNull(drTemp(0)("FileName"))
                                .Rows(lRowCount).Cells("Select").Value = True
                            Else
                                ' Entities not in the batch are unticked and their file name
                                ' blanked, so nothing from an earlier batch stays on the grid.
                                .Rows(lRowCount).Cells("FileName").Value = ""
                                .Rows(lRowCount).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' When the batch was found, only its entities stay visible. Each row's visibility
            ' follows its Select cell, which the loop above has just set.
            If lDS.Tables(0).Rows.Count > 0 Then
                For lRowCount = 0 To CInt(dgvDetail.RowCount - 1)
                    If dgvDetail.Rows(lRowCount).Cells("Select").Value = False Then
                        dgvDetail.Rows(lRowCount).Visible = False
                    Else
                        dgvDetail.Rows(lRowCount).Visible = True
                    End If
                Next

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Import Compare TB Data File Selected"
    ''' <summary>
    ''' Imports the workbook of one grid row (intRow) for the chosen period and version, reporting
    ''' progress in that row's Progress and Status cells. It checks the file, confirms a TB sheet,
    ''' finds its last used row and removes the old error sheet. It then reads columns A to D,
    ''' checks the headers, and runs the cell checks and then the code/description check, writing
    ''' errors to the error sheet. Finally it nets amounts per code, refuses existing data unless
    ''' overwrite is ticked, writes an Import audit entry and replaces the stored rows. Returns
    ''' False for an unticked row or any failed step.
    ''' </summary>
    Public Function gf_ImportCompareTBTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                 , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                 , ByRef strDirectory As String, ByRef intRow As Integer _
                                 , ByRef chkAllowReimport As System.Windows.Forms.CheckBox _
                                 , ByRef sFormName As String, ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean


        Dim blnSheetExists As Boolean

        Dim tblCompareTB As DataTable
        Dim tblCompareTBErrorLog As DataTable
        Dim tblCompareTBDistinct As DataTable

        Dim iExcelRowCount As Integer
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorksheet As Excel.Worksheet

        Dim sEntityCode As String
        Dim sFin_CompareVer_Code As String
        Dim sFinPeriodCode As String
        Dim sErrorMessage As String
        Dim tbForFileName As DrateTix.FMerge_TextBox
        Dim iDataRecCount As Integer
        Dim lImportSnapshot As DataSet

        Dim xlApp As Excel.Application
        Dim iExisitDataCount As Integer

        Try
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            ' From here the result is True unless a later step sets it to False.
            gf_ImportCompareTBTrans = True

            tbForFileName = New DrateTix.FMerge_TextBox()
            lImportSnapshot = New DataSet
            tblCompareTBErrorLog = New DataTable
            tblCompareTB = New DataTable
            tblCompareTBDistinct = New DataTable
            sErrorMessage = ""

            ' The file path is the batch directory joined with the FileName cell; a missing
            ' extension is added below.
            tbForFileName.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            ' The version and period keys are read from the lookups by column name and kept as
            ' strings. They are reused for the existence check and for the save.
            sFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")

            sFinPeriodCode = cboPeriod.Text("Fin_Period_Code")

            ''Build Error Table
            pclsAutomationCOA.gf_BuildDatatable(tblCompareTBErrorLog, "Error")

            ' Both working tables get the same four-column schema. The error table is built
            ' separately by gf_BuildDatatable.
            gf_BuildImportDataTable(tblCompareTB, tblCompareTBDistinct)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Over a full run the Progress increments add up to 96 (10+10+10+15+35+2+10+2+2)
            ' before the final step sets 100. A row that fails keeps the total it had reached.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Dim sCheckFileExtension As Integer = 0
            ' IndexOf finds ".xls" anywhere in the path, so both .xls and .xlsx names pass
            ' unchanged. A name without it gets ".xls" appended; for example, "Entity1" becomes
            ' "Entity1.xls".
            sCheckFileExtension = tbForFileName.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase) ''Check both .xls and .xlsx
            If sCheckFileExtension = -1 Then
                tbForFileName.Text = tbForFileName.Text & ".xls"
            End If

            ' When gf_ValidateExcelFileIsOpen returns False, its message in sErrorMessage is shown
            ' in a message box and the import stops before Excel is started.
            If clsExtended.gf_ValidateExcelFileIsOpen(tbForFileName.Text, sErrorMessage) = False Then
                gclsError.gf_ErrorHandler(sErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            blnSheetExists = False
            ' A separate Excel instance is started only to inspect the workbook, and
            ' IgnoreRemoteRequests keeps it from answering requests from other applications. Every
            ' exit while it is open goes through gf_KillExcelProcess.
            xlApp = New Excel.ApplicationClass
            xlApp.IgnoreRemoteRequests = True
            xlWorkBook = xlApp.Workbooks.Open(tbForFileName.Text)

            ' Sheet names are compared in lower case, so "tb" or "Tb" are accepted as well.
            For Each xlWorksheet In xlWorkBook.Worksheets
                Select Case xlWorksheet.Name.ToLower
                    Case strCompareTBWsName.ToLower
                        blnSheetExists = True
                        Exit For
                End Select
            Next

            ' Without a matching sheet, the file is reported as incorrect and Excel is closed
            ' before leaving.
            If blnSheetExists = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            ' Last used row across columns A to D. It is passed with column D to
            ' gf_ExcelConnection to bound the read, and comes back as 0 for an empty sheet or on
            ' error.
            iExcelRowCount = gf_FindLastRowWithRangeMaxZ(xlApp, xlWorkBook, xlWorksheet, strCompareTBWsName, "D")
            ' Export template cannot be revised and export further to error list.

            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorksheet, tbForFileName.Text, strErrorWsNme)
            ' After any earlier error sheet has been removed, Excel is closed and xlApp cleared.
            ' gf_ExcelConnection below is given only the file path. Clearing xlApp also keeps the
            ' error handler from closing Excel a second time.
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            xlApp = Nothing

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Comparison TB Data transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            ' DoEvents lets the form repaint the updated Status and Progress cells before the next
            ' step runs on the same thread.
            Application.DoEvents()
            ' The range name is the sheet name with a trailing "$", as used by the Excel data
            ' provider, bounded by the last row found above and column D.
            If pclsAutomationCOA.gf_ExcelConnection(tbForFileName.Text, strCompareTBWsName & "$", lImportSnapshot, iExcelRowCount, "D") Then
                ' The header check also renames the columns to Code, Description, Debit and
                ' Credit, which every later step reads by name.
                If Not gf_ValidateExcelCompareTBColumnName(lImportSnapshot) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ImportCompareTBTrans = False
                    Exit Function
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import Comparison TB Data transaction"
            Application.DoEvents()
            With lImportSnapshot
                iDataRecCount = 0

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iDataRecCount = .Rows.Count
                    End With
                End If
            End With

            ' A sheet without data rows stops here with the NoData message, before any validation
            ' or save.
            If iDataRecCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareTBTrans = False
                Exit Function
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()
            ' First pass: per-cell checks. Failures are written into the workbook's error sheet
            ' next to the TB sheet, and the non-empty error log then stops the import below.
            If Not pf_ImportCompareTBExcelValidation(lImportSnapshot, tblCompareTBErrorLog) Then
                pclsAutomationCOA.gf_ExportErrorWorkSheet(tbForFileName.Text, tblCompareTBErrorLog, strCompareTBWsName, strErrorWsNme, True)
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 15
            Application.DoEvents()

            ' Stops if the first pass logged anything; those errors are already in the error sheet
            ' for the user to correct.
            If tblCompareTBErrorLog.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            ' The log is reset before the second pass, so that only the second pass's own findings
            ' decide the next stop.
            tblCompareTBErrorLog.Rows.Clear()

            ' Second pass: copies the rows into tblCompareTB with trimmed text, rejecting any Code
            ' that reappears with a different Description.
            If Not gf_ValidatedImportCompareTBExcel(lImportSnapshot, tblCompareTBErrorLog, tblCompareTB) Then
                pclsAutomationCOA.gf_ExportErrorWorkSheet(tbForFileName.Text, tblCompareTBErrorLog, strCompareTBWsName, strErrorWsNme, True)
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 35
            Application.DoEvents()
            ' The second pass stops the import in the same way, so no data is saved while any
            ' error row remains.
            If tblCompareTBErrorLog.Rows.Count > 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()
            tblCompareTBErrorLog.Rows.Clear()

            sErrorMessage = ""

            ' Nets the rows into one per code and rounds the amounts. sErrorMessage is reset just
            ' above, so the default text is shown when this step fails.
            If Not gf_InitializeDistintSumRoundCompareTB(tblCompareTB, tblCompareTBDistinct) Then
                If sErrorMessage = "" Then
                    sErrorMessage = "An error occurs while import Comparison TB Data transaction"
                End If
                dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMessage
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Comparison TB data transaction"
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            ' Without the overwrite tick, any stored row for this entity, version and period
            ' blocks the import. A failed lookup also counts as existing data in
            ' gf_ValidatedCompareTB and blocks it. With the tick the check is skipped, and the
            ' save replaces the stored rows.
            If chkAllowReimport.Checked = False Then
                iExisitDataCount = gf_ValidatedCompareTB(sFin_CompareVer_Code, sEntityCode, sFinPeriodCode)
                If iExisitDataCount > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbNewLine & _
                                                                   "Please tick ""Overwrite existing records"" to replace existing record " & vbNewLine & _
                                                                   "(Please take note that one entity is only allowed for one " & vbNewLine & _
                                                                   "set of transactions per period and per version)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ImportCompareTBTrans = False
                    Exit Function
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import Comparison TB data transaction"

            Application.DoEvents()
            Dim sYear As String = ""
            Dim sPeriod As String = ""
            ' Year and period are derived from the period key only for the audit entry.
            Call FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)

            ' The Import audit entry is written before the data. If it cannot be written, nothing
            ' is saved and the row's status stays at the previous step.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, tbForFileName.Text, cboVersion.Text, "", "", "", "", "", "", "", "", sYear, sPeriod, "", "Import", False, "") Then
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            ' Deletes and reinserts the rows of this entity, version and period inside one
            ' transaction. If either step fails, the transaction is rolled back.
            If Not gf_SaveRecord(tblCompareTBDistinct, sEntityCode, sFin_CompareVer_Code, sFinPeriodCode) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportCompareTBTrans = False
                Exit Function
            End If

            ' Success sets Progress straight to 100 and colours the status green; the failures
            ' above use light yellow.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
        Catch ecp As Exception
            ' Any unexpected error is shown as text in the row's Status cell. Excel is closed here
            ' only if xlApp is still set, since it is cleared after the first close.
            dgvDetail.Rows(intRow).Cells("Status").Value = ecp.Message.ToString
            If Not xlApp Is Nothing Then
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            End If
            gf_ImportCompareTBTrans = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Gives the raw table and the netted table the same four string columns, so values can be
    ''' copied between them by column name.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCompareTB As DataTable, ByRef dtblCompareTBDistinct As DataTable)

        ' Invoke Function to build table
        gf_BuildImportTBTbl(dtblCompareTB)
        gf_BuildImportTBTbl(dtblCompareTBDistinct)

    End Sub

    ''' <summary>
    ''' Debit and Credit are String columns, so numbers written into them later are held as text and
    ''' read back through IsDBNumberNull.
    ''' </summary>
    Private Sub gf_BuildImportTBTbl(ByRef dtblCompareTB As DataTable)

        With dtblCompareTB
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Debit", GetType(String))
            .Columns.Add("Credit", GetType(String))
        End With

    End Sub
    ''' <summary>
    ''' Returns the last used row over columns A to sLastColumn. For each column it takes the row
    ''' reached by Range.End from the sheet's bottom cell and keeps the largest; for example, last
    ''' entries at rows 40, 42, 41 and 39 in columns A to D give 42. Columns are walked by character
    ''' code, so sLastColumn must be a single letter, and Asc reads only its first character. A
    ''' sheet where CountA is 0, or any error, gives 0. The worksheet is fetched again by name and
    ''' handed back through xlWorkSheet.
    ''' </summary>
    Private Function gf_FindLastRowWithRangeMaxZ(ByRef xlApp As Microsoft.Office.Interop.Excel.Application, ByRef xlWorkBook As Microsoft.Office.Interop.Excel.Workbook, ByRef xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef strWorksheetName As String, ByRef sLastColumn As String) As Integer
        Dim intcolcounter As Integer
        Dim straddress As String
        Dim lLastRow As Integer
        Dim lLastRowInCol As Integer

        Try
            xlWorkSheet = xlWorkBook.Sheets(strWorksheetName)
            With xlWorkSheet
                If xlApp.WorksheetFunction.CountA(.Cells) <> 0 Then

                    For intcolcounter = Asc("A") To Asc(sLastColumn)
                        If intcolcounter = Asc("A") Then
                            lLastRow = .Cells(.Rows.Count, "A").End(-4162).row
                        Else
                            straddress = Chr(intcolcounter)
                            lLastRowInCol = .Cells(.Rows.Count, straddress).End(-4162).row
                            If lLastRowInCol > lLastRow Then
                                lLastRow = lLastRowInCol
                            End If
                        End If
                    Next
                    Return lLastRow
                Else
                    Return 0
                End If
            End With
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Checks that the first four column captions are code, description, debit and credit, in any
    ''' case, and renames each matching column to that exact spelling. For example, a header
    ''' "CREDIT" becomes "Credit". All four columns are checked even after a mismatch. A sheet with
    ''' fewer than four columns raises an error that is turned into False. A dataset with no table
    ''' returns True.
    ''' </summary>
    Private Function gf_ValidateExcelCompareTBColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelCompareTBColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelCompareTBColumnName = False
                        Else
                            .Columns(0).ColumnName = "Code"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "description" Then
                            gf_ValidateExcelCompareTBColumnName = False
                        Else
                            .Columns(1).ColumnName = "Description"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "debit" Then
                            gf_ValidateExcelCompareTBColumnName = False
                        Else
                            .Columns(2).ColumnName = "Debit"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "credit" Then
                            gf_ValidateExcelCompareTBColumnName = False
                        Else
                            .Columns(3).ColumnName = "Credit"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelCompareTBColumnName = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' First-pass cell checks for every sheet row. Each failed rule adds one error row through
    ''' ps_ImportCompareCommonExcelValidation, with the column letter and the data row number
    ''' (iRecordCount + 1, so the first data row is 1). Code must be present, at most 20 characters
    ''' and contain no space. Description must be present, at most 100 characters and not start with
    ''' a space. Debit and Credit are checked only when the text columns passed: a non-blank amount
    ''' must be numeric with no more than two decimals.
    ''' </summary>
    Private Function pf_ImportCompareTBExcelValidation(ByRef lExcelDataset As DataSet, _
                                                       ByRef tblErrorLog As DataTable) As Boolean

        Dim iRecordCount As Integer
        Dim blnValid As Boolean
        Dim sCodeSpaceCheck As String
        Dim sDescSpaceCheck As String

        Try

            pf_ImportCompareTBExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRecordCount = 0 To .Rows.Count - 1
                                blnValid = True

                                ' start to check ColumnA "Code"
                                'to check whether user enter the value for "Code"
                                If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Code")).Length = 0 Then
                                    pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iRecordCount + 1, 0, "Code")
                                    pf_ImportCompareTBExcelValidation = False
                                    blnValid = False
                                End If

                                'to check the length for "Code"
                                If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Code")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Code")).Length > 20 Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iRecordCount + 1, 1, "twenty (20)")
                                        pf_ImportCompareTBExcelValidation = False
                                        blnValid = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Code")).Length > 0 Then
                                        ' The leading-space check reads the raw cell text. A
                                        ' leading space and an inner space are reported
                                        ' separately: " AB" gives only the leading-space error,
                                        ' while "AB 12" gives the inner-space error.
                                        sCodeSpaceCheck = .Rows(iRecordCount).Item("Code").ToString.Substring(0, 1)
                                        If sCodeSpaceCheck = " " Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iRecordCount + 1, 2, "Code")
                                            pf_ImportCompareTBExcelValidation = False
                                            blnValid = False
                                        Else
                                            Dim value As String = .Rows(iRecordCount).Item("Code").ToString
                                            If value.Contains(" ") Then
                                                Call pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iRecordCount + 1, 3, clsError.resourcesError.GetString("CodeWithSpace"))
                                                pf_ImportCompareTBExcelValidation = False
                                                blnValid = False
                                            End If
                                        End If

                                    End If
                                End If


                                ' start to check ColumnB "Description"
                                'to check whether user enter the value for "Description"
                                If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Description")).Length = 0 Then
                                    pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "B", iRecordCount + 1, 0, "Description")
                                    pf_ImportCompareTBExcelValidation = False
                                    blnValid = False
                                End If

                                'to check the length for "Description"
                                If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Description")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Description")).Length > 100 Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "B", iRecordCount + 1, 1, "hundred (100)")
                                        pf_ImportCompareTBExcelValidation = False
                                        blnValid = False
                                    End If
                                End If

                                If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Description")).Length > 0 Then
                                    sDescSpaceCheck = .Rows(iRecordCount).Item("Description").ToString.Substring(0, 1)
                                    If sDescSpaceCheck = " " Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "B", iRecordCount + 1, 2, "Description")
                                        pf_ImportCompareTBExcelValidation = False
                                        blnValid = False
                                    End If
                                End If

                                ' Amount checks are skipped on rows whose Code or Description
                                ' already failed, so such a row reports only its text errors
                                ' first.
                                If blnValid = True Then
                                    ' start to check ColumnC "Debit"
                                    If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Debit")) <> "" Then
                                        If Not IsNumeric(.Rows(iRecordCount).Item("Debit")) Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "C", iRecordCount + 1, 10, "")
                                            pf_ImportCompareTBExcelValidation = False
                                        Else
                                            Dim aNum() As String
                                            ' Decimal places are counted from the text after the
                                            ' first dot. "12.345" splits into "12" and "345",
                                            ' three digits, which fails; "12.3" and "12" pass.
                                            aNum = Trim(clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Debit"))).Split(".")
                                            If aNum.Length > 1 Then
                                                If aNum(1).Length > 2 Then
                                                    pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "C", iRecordCount + 1, 11, "")
                                                    pf_ImportCompareTBExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' start to check ColumnD "Credit"
                                    If clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Credit")) <> "" Then
                                        If Not IsNumeric(.Rows(iRecordCount).Item("Credit")) Then
                                            pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "D", iRecordCount + 1, 10, "")
                                            pf_ImportCompareTBExcelValidation = False
                                        Else
                                            Dim aNum() As String
                                            aNum = Trim(clsExtended.IsDBStrNull(.Rows(iRecordCount).Item("Credit"))).Split(".")
                                            If aNum.Length > 1 Then
                                                If aNum(1).Length > 2 Then
                                                    pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "D", iRecordCount + 1, 11, "")
                                                    pf_ImportCompareTBExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportCompareTBExcelValidation = False
        End Try
    End Function
    ''' <summary>
    ''' Second pass: copies rows into tblTable with Code and Description trimmed and the amounts
    ''' passed through IsDBNumberNull. A row is refused, and logged against column A, when a Code
    ''' already added carries a different Description. For example, ("100", "Cash") followed by
    ''' ("100", "Bank") rejects the second row. The first row is always accepted, since the check
    ''' runs only once the table holds rows. Refused rows are not added, so later rows are compared
    ''' only with accepted ones.
    ''' </summary>
    Private Function gf_ValidatedImportCompareTBExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef tblTable As DataTable) As Boolean
        Dim iRecordCount As Integer
        Dim blnValid As Boolean
        Dim sDebit As String
        Dim sCredit As String

        Try
            gf_ValidatedImportCompareTBExcel = True

            'Move all data from table to datatable for later processing

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRecordCount = 0 To .Rows.Count - 1
                                Dim strCode As String
                                Dim strDesc As String
                                Dim drCheck() As DataRow
                                Dim drCompareTB As DataRow

                                blnValid = True

                                sCredit = ""
                                sDebit = ""
                                If tblTable.Rows.Count > 0 Then
                                    strCode = Trim(.Rows(iRecordCount)("Code"))
                                    ' Single quotes are doubled because the values are placed
                                    ' inside quoted literals of the Select filter.
                                    strCode = strCode.Replace("'", "''")
                                    strDesc = Trim(.Rows(iRecordCount)("Description"))
                                    strDesc = strDesc.Replace("'", "''")

                                    ' DataTable.Select compares text case-insensitively by
                                    ' default, so ("100", "CASH") after ("100", "Cash") is treated
                                    ' as the same description and kept.
                                    drCheck = tblTable.Select("Code = '" & strCode & "' AND Description <> '" & strDesc & "'")
                                    If drCheck.Length > 0 Then
                                        pclsTrxCompareBatchCommon.ps_ImportCompareCommonExcelValidation(tblErrorLog, "A", iRecordCount + 1, 4, "")
                                        gf_ValidatedImportCompareTBExcel = False
                                        blnValid = False
                                    End If
                                End If
                                sDebit = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Debit"))
                                sCredit = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Credit"))

                                If blnValid = True Then
                                    drCompareTB = tblTable.NewRow

                                    drCompareTB("Code") = Trim(.Rows(iRecordCount)("Code"))
                                    drCompareTB("Description") = Trim(.Rows(iRecordCount)("Description"))
                                    drCompareTB("Debit") = sDebit
                                    drCompareTB("Credit") = sCredit

                                    tblTable.Rows.Add(drCompareTB)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCompareTBExcel = False
        End Try
    End Function
    ''' <summary>
    ''' Nets the rows of dtblCompareTB into one row per Code in dtblCompareTBDistinct, keeping the
    ''' first Description seen, then rounds each net to a whole amount. Each net (debit minus
    ''' credit) is stored on one side only: zero or positive as Debit, negative as Credit with the
    ''' sign removed. For example, code 100 with debit 100.40 and then credit 250.70 gives 100.40,
    ''' then 100.40 - 250.70 = -150.30. That is stored as Credit 150.30, which rounding turns into
    ''' Credit 150.
    ''' </summary>
    Private Function gf_InitializeDistintSumRoundCompareTB(ByRef dtblCompareTB As DataTable, _
                                                           ByVal dtblCompareTBDistinct As DataTable) As Boolean

        Dim iRecordCount As Integer
        Dim dTotalAmount As Double
        Dim drCheckRecord() As DataRow
        Dim sCode As String
        Dim drCompareTBDistinct As DataRow

        Try
            gf_InitializeDistintSumRoundCompareTB = True

            ' Pick up unique record and summation the amount.
            With dtblCompareTB
                If .Rows.Count > 0 Then
                    For iRecordCount = 0 To .Rows.Count - 1
                        ' Check if Account Code existed already.
                        sCode = CStr(.Rows(iRecordCount)("Code"))
                        ' Quotes are doubled for the Select filter; the stored Code itself is
                        ' taken untouched from the source row.
                        sCode = sCode.Replace("'", "''")

                        drCheckRecord = dtblCompareTBDistinct.Select("Code = '" & sCode & "'")
                        If drCheckRecord.Length = 0 Then

                            drCompareTBDistinct = dtblCompareTBDistinct.NewRow

                            drCompareTBDistinct("Code") = Trim(.Rows(iRecordCount)("Code"))
                            drCompareTBDistinct("Description") = Trim(.Rows(iRecordCount)("Description"))

                            dTotalAmount = 0

                            dTotalAmount = CDbl(clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Debit")) - clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Credit")))

                            If dTotalAmount >= 0 Then
                                drCompareTBDistinct("Debit") = dTotalAmount
                                drCompareTBDistinct("Credit") = 0
                            Else
                                drCompareTBDistinct("Debit") = 0
                                drCompareTBDistinct("Credit") = dTotalAmount * -1
                            End If

                            dtblCompareTBDistinct.Rows.Add(drCompareTBDistinct)
                        Else
                            dTotalAmount = 0

                            ' Running total for a repeated code: the stored net of the existing
                            ' distinct row (Debit - Credit) plus this row's own net.
                            dTotalAmount = CDbl(clsExtended.IsDBNumberNull(drCheckRecord(0)("Debit"))) - CDbl(clsExtended.IsDBNumberNull(drCheckRecord(0)("Credit"))) + (CDbl(clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Debit"))) - CDbl(clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Credit"))))

                            If dTotalAmount >= 0 Then
                                drCheckRecord(0)("Debit") = dTotalAmount
                                drCheckRecord(0)("Credit") = 0
                            Else
                                drCheckRecord(0)("Debit") = 0
                                drCheckRecord(0)("Credit") = dTotalAmount * -1
                            End If

                        End If
                    Next
                End If
            End With

            With dtblCompareTBDistinct
                If .Rows.Count > 0 Then
                    For iRecordCount = 0 To .Rows.Count - 1
                        dTotalAmount = 0
                        ' Each distinct row is rebuilt from its own net. The Round call below uses
                        ' the default to-even rule for halves, so a net of 2.5 becomes 2, and -3.5
                        ' becomes -4, stored as Credit 4.
                        dTotalAmount = clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Debit")) - clsExtended.IsDBNumberNull(.Rows(iRecordCount)("Credit"))
                        'Round the value
                        dTotalAmount = System.Math.Round(dTotalAmount, 0)
                        If dTotalAmount >= 0 Then
                            .Rows(iRecordCount)("Debit") = dTotalAmount
                            .Rows(iRecordCount)("Credit") = 0
                        Else
                            .Rows(iRecordCount)("Debit") = 0
                            .Rows(iRecordCount)("Credit") = dTotalAmount * -1
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeDistintSumRoundCompareTB = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Counts stored rows for this group, entity, period and version by fetching them all; quotes
    ''' are doubled for the SQL literals. An error returns 1, so a failed check is treated as
    ''' existing data and the import stops unless overwrite is ticked.
    ''' </summary>
    Private Function gf_ValidatedCompareTB(ByRef sFin_CompareVer_Code As String, ByRef sEntityCode As String, ByRef sFinPeriodCode As String) As Integer
        Dim lRecordCount As Integer
        Dim sSQL As String
        Dim lDS As DataSet

        Try
            lRecordCount = 0
            sSQL = ""
            lDS = New DataSet

            sSQL = "SELECT * FROM Trx_Compare_TBImport WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                "AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' " & _
                "AND       Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "' " & _
                "AND Fin_CompareVer_Code = '" & Replace(sFin_CompareVer_Code, "'", "''") & "'"

            lDS = clsConnection.gf_ExecuteDataset(sSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            lRecordCount = .Rows.Count
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            lRecordCount = 1
        End Try
        Return lRecordCount
    End Function

    ''' <summary>
    ''' Replaces the stored rows of one entity, version and period. gf_DeleteRecord and
    ''' gf_SaveTBRecord run inside one transaction, and either one returning False rolls it back.
    ''' Both catch their own errors and report them through gclsError, so a database error reaches
    ''' this method as a False result.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblCompareTBDistinct As DataTable, ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String, ByRef sFinPeriodCode As String) As Boolean
        Try
            gf_SaveRecord = True

            clsConnection.gf_BeginTrans()
            If Not gf_DeleteRecord(sEntityCode, sFin_CompareVer_Code, sFinPeriodCode) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            If Not gf_SaveTBRecord(dtblCompareTBDistinct, sEntityCode, sFin_CompareVer_Code, sFinPeriodCode) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Calls the delete procedure for the group, entity, version and period. The string keys go
    ''' into Int parameters and are converted when the command runs. Returns False after reporting
    ''' any error.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String, ByRef sFinPeriodCode As String) As Boolean
        'Delete record
        Dim paramGroupCode As System.Data.SqlClient.SqlParameter
        Dim paramEntityCode As System.Data.SqlClient.SqlParameter
        Dim paramFin_CompareVer_Code As System.Data.SqlClient.SqlParameter
        Dim paramFin_Period_Code As System.Data.SqlClient.SqlParameter
        Dim strSP As String

        Try
            paramGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            paramFin_CompareVer_Code = New System.Data.SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            paramFin_Period_Code = New System.Data.SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            paramGroupCode.Value = clsData.GroupId
            paramEntityCode.Value = sEntityCode
            paramFin_CompareVer_Code.Value = sFin_CompareVer_Code
            paramFin_Period_Code.Value = sFinPeriodCode

            strSP = "Finproc_Trx_Compare_TBImportDelete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, paramGroupCode, paramEntityCode, paramFin_CompareVer_Code, paramFin_Period_Code)

            gf_DeleteRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one row per distinct code, together with the group, version, entity and period keys.
    ''' The parameter objects are created once, and only their values change on each pass. Any error
    ''' stops the loop, is reported, and returns False so the caller rolls back.
    ''' </summary>
    Private Function gf_SaveTBRecord(ByRef dtblCompareTBDistinct As DataTable, ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String, ByRef sFinPeriodCode As String) As Boolean

        Dim strSP As String

        Dim paramGroupCode As System.Data.SqlClient.SqlParameter
        Dim paramVersion As System.Data.SqlClient.SqlParameter
        Dim paramEntityCode As System.Data.SqlClient.SqlParameter
        Dim paramFinPeriodCode As System.Data.SqlClient.SqlParameter

        Dim paramAccSource As System.Data.SqlClient.SqlParameter
        Dim paramDescription As System.Data.SqlClient.SqlParameter
        Dim paramDebit As System.Data.SqlClient.SqlParameter
        Dim paramCredit As System.Data.SqlClient.SqlParameter

        Dim lRow As Integer

        Try
            gf_SaveTBRecord = True
            strSP = "Finproc_Trx_Compare_TBImportInsert"

            paramGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramVersion = New System.Data.SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            paramEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New System.Data.SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            paramAccSource = New System.Data.SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            paramDescription = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            ' Amounts reaching these parameters are already whole numbers after the rounding pass
            ' in gf_InitializeDistintSumRoundCompareTB.
            paramDebit = New System.Data.SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            paramCredit = New System.Data.SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)


            paramGroupCode.Value = clsData.GroupId
            paramEntityCode.Value = sEntityCode
            paramVersion.Value = sFin_CompareVer_Code
            paramFinPeriodCode.Value = sFinPeriodCode


            With dtblCompareTBDistinct
                For lRow = 0 To .Rows.Count - 1
                    ' Code is sent as @AccSource; the export procedure returns the same field
                    ' under the name AccSource.
                    paramAccSource.Value = Trim(clsExtended.IsDBStrNull(.Rows(lRow).Item("Code")))
                    paramDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(lRow).Item("Description")))
                    paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(lRow).Item("Debit"))
                    paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(lRow).Item("Credit"))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, paramGroupCode, paramVersion, paramEntityCode, paramFinPeriodCode, paramAccSource, paramDescription, paramDebit, paramCredit)
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveTBRecord = False
            Exit Function
        End Try
    End Function

#End Region

#Region "Export"
    ''' <summary>
    ''' Empties dtExportMain and recreates its four columns, with Debit and Credit as Decimal. The
    ''' column names match the fields gf_InitializeExcel copies from the export procedure. Errors
    ''' are ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()

        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            With dtExportMain
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Decimal))
                .Columns.Add("Credit", GetType(Decimal))
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Exports the stored comparison rows of one grid row's entity, for the chosen period and
    ''' version, to an .xls in strLocation, and prepares that file for re-import. Data comes from
    ''' gf_InitializeExcel. The file name is the FileName cell without its .xls/.xlsx extension, or
    ''' a default built from entity, version, year and period. An existing file blocks the export
    ''' unless chkAllowReimport is ticked. Failures leave a message in sErrorMsg.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                , ByRef strLocation As String, ByRef intRow As Integer _
                                , ByRef cboVersion As DrateTix.FMerge_LookUp _
                                , ByRef sFormName As String, ByRef chkAllowReimport As System.Windows.Forms.CheckBox _
                                , ByRef sErrorMsg As String) As Boolean

        ' Excel is started as soon as the function runs, so each early exit below closes it
        ' through gf_KillExcelProcess, even before any workbook is open.
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlRange As Microsoft.Office.Interop.Excel.Range

        Dim rvw As Microsoft.Reporting.WinForms.ReportViewer
        Dim sReportfile As String
        Dim sDataSetName As String
        Dim sExportFileName As String
        Dim mRdlcLocation As String
        Dim sEntityCode As String
        Dim sFin_CompareVer_Code As String
        Dim sRangeName As String
        Dim strEntityCodeShortDesc As String
        Dim xlWorkSheet As Excel.Worksheet
        Dim strFileName As String

        Try
            gf_ExportTemplate = True
            sExportFileName = ""
            rvw = New Microsoft.Reporting.WinForms.ReportViewer()
            ' Report file, dataset name, folder and range name are passed unchanged to
            ' gf_ExecuteExcel.
            sReportfile = "Comparison_TB.rdlc"
            sDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            mRdlcLocation = "TemplateReport"
            sRangeName = "ABC"


            sEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            sFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")

            ' Rebuilt before the data is loaded, so rows and columns from an earlier export do not
            ' carry over.
            gf_ClearDatatable()

            If Not gf_InitializeExcel(sFin_CompareVer_Code, cboPeriod, sEntityCode, sErrorMsg) Then
                If sErrorMsg = "" Then
                    sErrorMsg = "Error occur while rerieve export data"
                End If
                ' DisplayAlerts is turned off so that Excel shows no prompts while it is being
                ' closed.
                xlApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ExportTemplate = False
                Exit Function
            End If

            ' An empty FileName cell leads to the default name below.
            strFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            strEntityCodeShortDesc = ""

            strEntityCodeShortDesc = pclsCommon.gf_RetrieveEntityShortDesc(sEntityCode)

            If strFileName = "" Then
                ' Default name: short description E1, version V1, year Y and period P give
                ' "Comparison TB - E1 - V1_Y_P".
                strFileName = "Comparison TB - " & strEntityCodeShortDesc & " - " & cboVersion.Text & "_" & clsData.CurrentYear & "_" & clsData.CurrentPeriod
            Else
                strFileName = strFileName
                ' The .xlsx ending is removed first, then .xls, both case-insensitively and only
                ' at the end of the name. So "Data.XLSX" and "Data.xls" both become "Data",
                ' because the export always writes .xls.
                strFileName = System.Text.RegularExpressions.Regex.Replace(strFileName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = System.Text.RegularExpressions.Regex.Replace(strFileName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = strFileName
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)
            ' Only the .xls path is checked, as that is the extension the export writes and
            ' reopens below.
            If System.IO.File.Exists(strLocation & "\" & strFileName & ".xls") Then
                If Not chkAllowReimport.Checked Then
                    sErrorMsg = clsError.resourcesError.GetString("NoOverWriteExcel")
                    xlApp.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                    gf_ExportTemplate = False
                    Exit Function

                End If


            End If
            ' Renders lDSExport through the report file into strLocation under strFileName. The
            ' next step opens strLocation\strFileName.xls and its sheet "Comparison_TB", so that
            ' file and sheet must exist after this call.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rvw, lDSExport, mRdlcLocation, sDataSetName, sReportfile, strFileName, sRangeName, sExportFileName, strLocation)

            xlWorkBook = xlApp.Workbooks.Open(strLocation & "\" & strFileName & ".xls")

            xlWorkSheet = xlWorkBook.Sheets.Item("Comparison_TB")

            ' Column E of the rendered sheet is deleted, leaving the four columns A to D that the
            ' import reads.
            xlRange = xlWorkSheet.Columns("E")
            xlRange.Select()
            xlRange.Delete()

            'Reset the range back to A1
            xlWorkSheet.Range("A1", "A1").Select()

            'To reset the format to <Text>
            xlWorkSheet.Range("A2", "B10000").NumberFormat = "@"
            ' Code and Description cells are set to text, and Debit and Credit to a two-decimal
            ' number format, for rows 2 to 10000. Codes typed there with leading zeros therefore
            ' stay as text.
            xlWorkSheet.Range("C2", "D10000").NumberFormat = "###,###,###,###,###,##0.00"


            ' Renaming the sheet to strCompareTBWsName is what makes the export importable,
            ' because gf_ImportCompareTBTrans looks for exactly this sheet name.
            xlWorkSheet.Name = strCompareTBWsName
            xlWorkSheet.Tab.ColorIndex = 6

            ' Each sheet is activated in turn because DisplayGridlines belongs to the active
            ' window, not to the sheet.
            For Each xlSheet In xlWorkBook.Worksheets
                xlSheet.Activate()
                'Set Gridline - Show
                xlApp.ActiveWindow.DisplayGridlines = True
            Next
            'Freeze Pane
            Call clsExtended.gf_FreezePanel("C2", xlWorkSheet, xlApp, xlWorkBook)
            ' The TB sheet is selected again before saving, so the file opens on it.
            xlWorkSheet.Select()
            xlWorkBook.Save()
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook) ' To close Excel Application (in Background still open)

            ' The audit entry is written after the file is saved. If it fails, the result is False
            ' but the file stays on disk.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strFileName, cboVersion.Text, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' The file-sharing error raised when the target file is already open is replaced by a
            ' shorter message. Any other message is passed back as it is.
            sErrorMsg = ex.Message
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gf_ExportTemplate = False
            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Loads the comparison rows of one entity, period and version from the export procedure into
    ''' dtExportMain. The procedure must return exactly one table, which is renamed CompareTB; zero
    ''' or several tables set the error message and return False. AccSource, Description, Debit and
    ''' Credit are copied row by row. Any error returns False with sErrorMsg untouched, so
    ''' gf_ExportTemplate supplies its own text.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef sFin_CompareVer_Code As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, ByRef sErrorMsg As String) As Boolean

        Dim dsResult As DataSet
        Dim tblExport As DataTable
        Dim iRowCount As Integer
        Dim drNewTBRow As DataRow


        Try
            gf_InitializeExcel = True
            dsResult = New DataSet()
            tblExport = New DataTable

            With lDSExport
                If .Tables.Count > 0 Then
                    ' dtExportMain is found by name in lDSExport, so the rows below land in the
                    ' table the report renders.
                    tblExport = .Tables(.Tables.IndexOf("dtExportMain"))
                End If
            End With
            ' Cleared again here, so the table starts empty even when this method is reached
            ' without gf_ClearDatatable.
            tblExport.Rows.Clear()

            ' Before dsResult is being filled with data, drop all value in Datatable
            Dim paramGroupCode As System.Data.SqlClient.SqlParameter
            Dim paramEntityCode As System.Data.SqlClient.SqlParameter
            Dim paramFinPeriodCode As System.Data.SqlClient.SqlParameter
            Dim paramVersionCode As System.Data.SqlClient.SqlParameter

            Dim strSP As String

            paramGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New System.Data.SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            paramVersionCode = New System.Data.SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            paramGroupCode.Value = clsData.GroupId

            paramEntityCode.Value = sEntityCode
            ' The period key is read from the period lookup by column name, as in the import.
            paramFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paramVersionCode.Value = sFin_CompareVer_Code

            strSP = "Movement_Compare_TB_Export"

            dsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSP, paramGroupCode, paramEntityCode, paramFinPeriodCode, paramVersionCode)

            With dsResult
                If .Tables.Count > 0 Then
                    If .Tables.Count = 1 Then
                        ' With exactly one table, this loop runs once and names it CompareTB for
                        ' the lookup below.
                        For iRowCount = 0 To .Tables.Count - 1
                            If iRowCount = 0 Then
                                .Tables(iRowCount).TableName = "CompareTB"
                            End If
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    gf_InitializeExcel = False
                    Exit Function
                End If
            End With

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("CompareTB"))

                        If .Rows.Count > 0 Then
                            For iRowCount = 0 To .Rows.Count - 1
                                drNewTBRow = tblExport.NewRow

                                drNewTBRow("AccSource") = .Rows(iRowCount).Item("AccSource")
                                drNewTBRow("Description") = .Rows(iRowCount).Item("Description")
                                drNewTBRow("Debit") = .Rows(iRowCount).Item("Debit")
                                drNewTBRow("Credit") = .Rows(iRowCount).Item("Credit")

                                tblExport.Rows.Add(drNewTBRow)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_InitializeExcel = False
            Exit Function
        End Try
    End Function
#End Region

End Class
