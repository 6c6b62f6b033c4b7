' Manages comparison-expected-results batches for a group. It saves and reloads a batch of
' selected entities with their file names, writes an Excel template per entity from database data,
' and imports a filled template back into the database. Export refills the six shared tables in
' lDSExport, hands them to gf_ExecuteExcel, then reopens the written .xls to rename and format its
' six sheets. Import finds the three result sheets by name and checks headings, mandatory fields,
' numbers and chart-of-accounts codes. It then nets and rounds amounts per code and saves them in
' one transaction, reporting progress in the grid's Status and Progress cells.
Imports System.IO
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient
Imports RalviRel
Imports FMergeBusiness.clsError

Public Class clsTrxCompareExpectedBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Receives the import's gf_FindLastRow, gf_DeleteErrorWs and gf_ExcelConnection calls, which
    ''' measure, clean and read the workbook being imported.
    ''' </summary>
    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA
    ''' <summary>
    ''' One connection object behind every query and stored procedure in this class. gf_BeginTrans,
    ''' the executes and gf_CommitTrans or gf_RollbackTrans are all called on this same instance, so
    ''' a save's statements run between its begin and its commit or rollback.
    ''' </summary>
    Dim pclsConnection As New clsConnection
    ''' <summary>
    ''' Only gf_ExecuteExcel is called on it. That call is expected to leave an .xls at the target
    ''' path, because the export opens that file right after it.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Provides gf_BuildErrorDatatable, which gives dtblErrorLog its columns, and
    ''' gf_ExportErrorWorkSheet. The import calls the latter with the file path, the logged errors
    ''' and the ErrorList name whenever a validation stage fails.
    ''' </summary>
    Dim pclsAutomationCFTemplate As New clsAutomationCFTemplate
    ''' <summary>
    ''' Its gf_Validate checks the location text box as one step of the screen validation.
    ''' </summary>
    Dim pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon
    ''' <summary>
    ''' Used once, to fetch the entity short description that goes into a default export file name.
    ''' </summary>
    Dim pclsCommon As New FMergeBusiness.clsCommon
    ''' <summary>
    ''' Filled from clsData.TransactionYearType by the screen initializer and copied onto the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Sheet name used for the error list. The import deletes any sheet of this name before reading
    ''' the file, and writes the failed-validation rows into it.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The three result sheet names are given to Sheet1, Sheet2 and Sheet3 by the export and looked
    ''' up by the import, ignoring case, so changing one changes both sides. The import also reads
    ''' each sheet through gf_ExcelConnection as the name plus "$".
    ''' </summary>
    Private strExpectedL2WsName As String = "L2_Results"
    Private strExpectedL3WsName As String = "L3_Results"
    Private strExpectedL4WsName As String = "L4_Results"
    ''' <summary>
    ''' Names given to Sheet4, Sheet5 and Sheet6 on export; the import never looks for or reads
    ''' these sheets.
    ''' </summary>
    Private strCOAL2WsName As String = "L2_Code"
    Private strCOAL3WsName As String = "L3_Code"
    Private strCOAL4WsName As String = "L4_Code"

    ''' <summary>
    ''' Export data set created once per instance and reused by every export. gf_ClearDatatable
    ''' rebuilds the columns and gf_InitializeExcel refills the rows before each export, and the
    ''' whole set is passed to gf_ExecuteExcel.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The table names given here are the keys gf_InitializeExcel passes to Tables.IndexOf, so the
    ''' two sets of strings must stay identical.
    ''' </summary>
    Dim dtExportExpectedL2 As DataTable = lDSExport.Tables.Add("dtExportExpectedL2")
    Dim dtExportExpectedL3 As DataTable = lDSExport.Tables.Add("dtExportExpectedL3")
    Dim dtExportExpectedL4 As DataTable = lDSExport.Tables.Add("dtExportExpectedL4")
    Dim dtExportCOAL2List As DataTable = lDSExport.Tables.Add("dtExportCOAL2List")
    Dim dtExportCOAL3List As DataTable = lDSExport.Tables.Add("dtExportCOAL3List")
    Dim dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")

    ''' <summary>
    ''' Empty base-class override that returns False. The deletion used by the import is the
    ''' three-argument overload further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'Do Nothing
    End Function

    ''' <summary>
    ''' Empty override returning False; the screen uses the overload that takes the period, version
    ''' and batch controls.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean
        'Do Nothing
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'Do Nothing
        gf_RetrieveRecord = Nothing
    End Function

    ''' <summary>
    ''' Empty override; the batch save and the import save are the two gf_SaveRecord overloads
    ''' below.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean
        'Do Nothing
    End Function

    ''' <summary>
    ''' Empty override; screen checks are done by the two gf_Validate overloads below.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
        'Do Nothing
    End Function

    ''' <summary>
    ''' Prepares the screen. It shows the transaction year type on the label, loads the period
    ''' lookup, and sets up the version and batch lookups with queries limited to the current
    ''' GroupId. Any exception goes to gf_ErrorHandler with True.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean

        Try
            '---------------------------------------------------------
            'Purpose: To initialize the screen
            '----------------------------------------------------------

            pgTransactionYearType = clsData.TransactionYearType
            ' The label shows the same value kept in pgTransactionYearType.
            lblPeriod.Text = pgTransactionYearType

            gf_retrieveLookUpPeriod(cboPeriod, "")

            ' The version lookup lists the group's versions ordered by Code, with Description as
            ' ReturnValue. Save, export and import read its Fin_CompareVer_Code column, so that
            ' column must stay in the SELECT.
            With cboVersion
                .ConnectionString = pclsConnection.strConnection
                .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"

            End With

            ' The batch lookup lists the group's saved batch names. Here the ORDER BY sits inside
            ' WhereClause instead of OrderBy, so the two clauses must be edited together.
            With cboBatch
                .ConnectionString = pclsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_Compare_Expected_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With

        Catch ex As Exception

            ' Reports the exception through the shared handler; none of the lookups set before the
            ' failure are undone.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the screen before the action named by sType, which defaults to "Save" and is also
    ''' compared with "Import" and "Process". It stops at the first problem and sets that problem's
    ''' message on the ErrorProvider. Checks run in this order: batch name (Save only), period, year
    ''' lock (Import only), location, version, at least one ticked grid row, then file names of
    ''' ticked rows (Process with the import option chosen). It returns True only when every check
    ''' that applies passes; an exception gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef rbtnImport As RadioButton, _
                                ByRef cboVersion As FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                Optional ByVal sType As String = "Save") As Boolean
        Try

            gf_Validate = True
            ' Clearing first means that only the first failure of this run is marked on the form.
            ErrorProvider.Clear()

            If sType = "Save" Then
                ' The batch name is trimmed for the blank test, so a name of spaces only is
                ' rejected.
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function

                End If
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If sType = "Import" Then
                'Validate Year Lock
                If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            End If


            ' ErrorProvider is passed along so that this check can mark txtLocation itself.
            If pclsTrxCompareBatchCommon.gf_Validate(ErrorProvider, txtLocation) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' The version must be chosen for every action type, because all later steps read its
            ' Fin_CompareVer_Code.
            If cboVersion.Text.Trim = "" Then
                ErrorProvider.SetError(cboVersion, resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            'Validate Data Grid View must has min one record selected
            Dim intRow As Integer = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        ' The Select cell is used directly as a condition; an unticked or empty
                        ' cell counts as not selected.
                        If .Rows(intIndex).Cells("Select").Value Then
                            intRow = intRow + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intRow = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' The per-row file-name check runs only when processing with the import option chosen;
            ' every other combination skips it.
            If sType = "Process" And rbtnImport.Checked = True Then
                'Validate Screen Information
                If Me.gf_Validate(dgvDetail) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' Reaching this point means no check set the value to False.
            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

#Region "gf_Validate"
    ''' <summary>
    ''' Used by the screen validation for the Process-with-import case: every ticked row must have a
    ''' non-empty FileName. The first empty one gets an error text on its FileName cell and ends the
    ''' check with False. Ticked rows checked before it have any old error text cleared, while
    ''' unticked rows are left as they are.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean


        Try

            gf_Validate = True

            If dgvDetail.Rows.Count > 0 Then
                'Validate Entity
                For intRowIndex As Integer = 0 To dgvDetail.Rows.Count - 1
                    If dgvDetail.Rows(intRowIndex).Cells("Select").Value Then

                        'Validate FS
                        If dgvDetail.Rows(intRowIndex).Cells("FileName").Value = "" Then
                            dgvDetail.Rows(intRowIndex).Cells("FileName").ErrorText = resourcesError.GetString("FileNotExits")
                            gf_Validate = False
                            Exit Function
                        Else
                            dgvDetail.Rows(intRowIndex).Cells("FileName").ErrorText = ""
                        End If

                    End If


                Next
            End If

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Replaces the batch named strBatchName inside one transaction. It always runs the batch
    ''' delete procedure and logs a Delete audit only when the batch already existed. If any grid
    ''' row is ticked, it then logs an Insert audit, inserts the batch header, and inserts one
    ''' detail row per ticked entity with its file name. Every exit after gf_BeginTrans ends in a
    ''' commit or a rollback, and a failed audit or an exception rolls back everything, including
    ''' the delete.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String, _
                                  ByRef cboVersion As FMerge_LookUp) As Boolean
        Try

            'Open Transaction

            Dim parameterGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The sizes 255 of the batch name and directory are the same limits the screen
            ' validation enforces on the batch name.
            Dim parameterBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim parameterVersionCode As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim parameterDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim parameterFin_Compare_Expected_Batch_ReturnCode As New SqlParameter("@Fin_Compare_Expected_Batch_ReturnCode", SqlDbType.Int)

            ' The same variable holds the three procedure names in turn: batch delete, header
            ' insert, detail insert.
            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_Batch_Delete"
            ' The existence query, the audits and all three procedures run after this begin, on
            ' the same connection object.
            pclsConnection.gf_BeginTrans()

            parameterGroupCode.Value = clsData.GroupId
            parameterBatchName.Value = strBatchName

            ' The existence check runs before the delete, so the Delete audit reflects whether a
            ' batch of this name existed when the save started.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then

                '-----------------------------------------------------------------------
                'Create Audit Trial Log

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", _
                                                   "", "", "", "", "", "", _
                                                   "Delete", True, "") = False Then
                    ' A failed audit undoes the transaction before anything has been deleted,
                    ' leaving the old batch as it was.
                    pclsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            '-----------------------------------------------------------------------
            pclsConnection.gf_ExecuteStoredProcedure(True, _
                    CommandType.StoredProcedure, _
                    sStoredProcedure, _
                    parameterGroupCode, _
                    parameterBatchName)


            'Retrieve Grid to insert
            Dim intRecord As Integer = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        If .Rows(intIndex).Cells("Select").Value = True Then
                            intRecord = intRecord + 1
                            Exit For

                        End If
                    Next
                End If
            End With


            ' With no ticked row the header and detail inserts are skipped, but the delete above
            ' is still committed, so the batch is simply removed.
            If intRecord <> 0 Then
                'InsertAudit Trail
                'Create Audit Trial Log
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", _
                                                   "", "", "", "", "", "", _
                                                   "Insert", True, "") = False Then
                    ' A failed Insert audit rolls back the delete as well, so the old batch
                    ' survives.
                    pclsConnection.gf_RollbackTrans()
                    Return False
                End If

                sStoredProcedure = "Finproc_Trx_Compare_Expected_Batch_MainInsert"
                parameterDefaultDirectory.Value = Trim(txtLocation.Text)
                ' The version code is read from the lookup's Fin_CompareVer_Code column, not from
                ' the description shown in it.
                parameterVersionCode.Value = cboVersion.Text("Fin_CompareVer_Code")
                ' The header procedure returns the new batch key through this output parameter,
                ' and the detail inserts below read it after this call.
                parameterFin_Compare_Expected_Batch_ReturnCode.Direction = ParameterDirection.Output


                pclsConnection.gf_ExecuteStoredProcedure(True, _
                        CommandType.StoredProcedure, _
                        sStoredProcedure, _
                        parameterGroupCode, _
                        parameterBatchName, _
                        parameterVersionCode, _
                        parameterDefaultDirectory, _
                        parameterFin_Compare_Expected_Batch_ReturnCode)

                'Insert detail

                Dim parameterFin_Compare_Expected_Batch_Code As New SqlParameter("@Fin_Compare_Expected_Batch_Code", SqlDbType.Int)
                Dim parameterEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim parameterFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                sStoredProcedure = "Finproc_Trx_Compare_Expected_Batch_DetailInsert"
                ' Every detail row of this save carries the key returned by the header insert, so
                ' the header must be inserted first.
                parameterFin_Compare_Expected_Batch_Code.Value = parameterFin_Compare_Expected_Batch_ReturnCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intIndex As Integer = 0 To .Rows.Count - 1
                            If .Rows(intIndex).Cells("Select").Value = True Then
                                ' The same three parameter objects are refilled for each ticked
                                ' row, so only their values change between calls; unticked rows
                                ' are not stored.
                                parameterEntityCode.Value = .Rows(intIndex).Cells("Fin_Entity_Main_Code").Value
                                parameterFileName.Value = clsExtended.IsDBStrNull(.Rows(intIndex).Cells("FileName").Value)

                                pclsConnection.gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                        sStoredProcedure, _
                                        parameterFin_Compare_Expected_Batch_Code, _
                                        parameterEntityCode, _
                                        parameterFileName)

                            End If
                        Next
                    End If
                End With


            End If

            ' Commit happens only after the delete and, when rows were ticked, every header and
            ' detail insert have run.
            pclsConnection.gf_CommitTrans()

            Return True
        Catch ex As Exception
            ' Rolls back the delete and any inserts done so far, then reports the exception with
            ' True and returns False.
            pclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

#Region "Retrieve Delete Record"
    ''' <summary>
    ''' Tells whether a batch with this name exists for the current group: 1 when the count is above
    ''' zero, otherwise 0. Single quotes are doubled before the name goes into the SQL text, so Q1's
    ''' becomes Q1''s inside the literal. A missing table or row, or any exception, also gives 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try

            Dim lDS As New DataSet
            Dim strSQL As String
            gf_RetrieveDeleteRecord = 0
            Dim intSummationCount As Integer
            Dim snewBatchDesc As String
            snewBatchDesc = sBatchName.Replace("'", "''")

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_Compare_Expected_Batch_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & snewBatchDesc & "'"

            lDS = pclsConnection.gf_ExecuteDataset(strSQL)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The count arrives as the single NoOfBatch column of the first row.
                            intSummationCount = .Rows(0).Item("NoOfBatch")
                            If intSummationCount > 0 Then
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

#End Region

    ''' <summary>
    ''' Loads the batch named in cboBatch for the current group and shows it. When bIsValidatedData
    ''' is True, it only reports whether the batch has rows and changes no control. Otherwise,
    ''' bBatchValidate is set to whether rows were found. Found rows clear the check boxes, fill
    ''' batch name, location and version from the first row, tick each grid entity in the batch and
    ''' untick the rest, and hide unticked rows.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                      ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                      ByRef chkAll As CheckBox, _
                                      ByRef sFormName As String, _
                                      ByRef cboVersion As FMerge_LookUp, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try

            Dim lDSResult As DataSet
            Dim lDTblBatch As DataTable
            Dim sFinCode As String

            Dim parameterGroup_Code As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim parameterBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_Batch_Select"

            parameterGroup_Code.Value = clsData.GroupId
            ' The name is sent exactly as typed, untrimmed and with quotes kept, because it goes
            ' through a parameter.
            parameterBatchName.Value = cboBatch.Text


            '--------------*   
            lDSResult = pclsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                        sStoredProcedure, _
                        parameterGroup_Code, _
                        parameterBatchName)

            ' Existence-only mode returns before any control or flag is changed.
            If bIsValidatedData = True Then
                With lDSResult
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

            '========================================

            With lDSResult
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then

                        lDTblBatch = lDSResult.Tables(0)
                        ' chkShowAll is optional, so it is cleared only when the caller passed
                        ' one.
                        If Not chkShowAll Is Nothing Then
                            chkShowAll.Checked = False
                        End If


                        ' Both check boxes are cleared before the grid is refilled from the batch.
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else

                        ' The test changes nothing in effect: when no row is found, bBatchValidate
                        ' ends False either way.
                        If bBatchValidate Then
                            bBatchValidate = False
                        End If

                    End If
                Else
                    If bBatchValidate Then
                        bBatchValidate = False
                    End If

                End If
            End With

            ' Grid filling needs both grid rows and batch rows. These steps read Tables(0)
            ' directly, so a result with no table at all ends in the Catch.
            With dgvDetail
                If .Rows.Count > 0 Then

                    Dim lDRows() As DataRow

                    If lDSResult.Tables(0).Rows.Count > 0 Then

                        ' Batch name, location and version come from the first row only; the other
                        ' rows are only used for their entity codes and file names.
                        cboBatch.Text = lDSResult.Tables(0).Rows(0).Item("BatchName")
                        txtLocation.Text = clsExtended.IsDBStrNull(lDSResult.Tables(0).Rows(0).Item("DefaultDirectory"))

                        ' The version is chosen by its code through ReturnID, not by matching
                        ' stored text.
                        sFinCode = clsExtended.IsDBStrNull(Trim(lDSResult.Tables(0).Rows(0).Item("Fin_CompareVer_Code")))
                        cboVersion.ReturnID(sFinCode, "Fin_CompareVer_Code")

                        For intIndex As Integer = 0 To .Rows.Count - 1
                            ' The filter is a numeric comparison; for example, entity 12 gives
                            ' "EntityCode=12". Only the first matching batch row is used for the
                            ' file name.
                            lDRows = lDSResult.Tables(0).Select("EntityCode=" & .Rows(intIndex).Cells("Fin_Entity_Main_Code").Value & "")

                            If lDRows.Length > 0 Then
                                .Rows(intIndex).Cells("FileName").Value = clsExtended.IsDBStrNull(lDRows(0).Item("FileName"))
                                .Rows(intIndex).Cells("Select").Value = True
                            Else
                                ' Entities not in the batch have their file name blanked as well
                                ' as being unticked, so nothing from an earlier load remains.
                                .Rows(intIndex).Cells("FileName").Value = ""
                                .Rows(intIndex).Cells("Select").Value = False
                            End If

                        Next
                    End If
                End If
            End With

            ' Rows are hidden only when the batch has rows, so a name with no saved batch leaves
            ' the whole grid visible.
            If lDSResult.Tables(0).Rows.Count > 0 Then

                For intIndex As Integer = 0 To dgvDetail.RowCount - 1

                    If dgvDetail.Rows(intIndex).Cells("Select").Value = False Then
                        dgvDetail.Rows(intIndex).Visible = False
                    Else
                        dgvDetail.Rows(intIndex).Visible = True
                    End If

                Next
            End If

            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#Region "Export Template"

#Region "Initialize"

    ''' <summary>
    ''' Clears the rows and columns of the six export tables and recreates their columns. The three
    ''' result tables get code, Description, Debit and Credit, and the three chart-of-accounts lists
    ''' get code and Description. It must run before gf_InitializeExcel, which fills rows by these
    ''' column names. Exceptions are swallowed, leaving the tables in whatever state they reached.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try

            dtExportExpectedL2.Rows.Clear()
            dtExportExpectedL2.Columns.Clear()
            dtExportExpectedL3.Rows.Clear()
            dtExportExpectedL3.Columns.Clear()
            dtExportExpectedL4.Rows.Clear()
            dtExportExpectedL4.Columns.Clear()
            dtExportCOAL2List.Rows.Clear()
            dtExportCOAL2List.Columns.Clear()
            dtExportCOAL3List.Rows.Clear()
            dtExportCOAL3List.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()

            'Add Datatable Column for dtExportExpectedL2
            With dtExportExpectedL2
                .Columns.Add("COA_LevelTwo_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                ' Debit and Credit are Decimal here, unlike the String columns of the import
                ' tables built by gf_BuildImportDataTable.
                .Columns.Add("Debit", Type.GetType("System.Decimal"))
                .Columns.Add("Credit", Type.GetType("System.Decimal"))
            End With

            'Add Datatable Column for dtExportExpectedL3
            With dtExportExpectedL3
                .Columns.Add("COA_LevelThree_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("Debit", Type.GetType("System.Decimal"))
                .Columns.Add("Credit", Type.GetType("System.Decimal"))
            End With

            'Add Datatable Column for dtExportExpectedL4
            With dtExportExpectedL4
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("Debit", Type.GetType("System.Decimal"))
                .Columns.Add("Credit", Type.GetType("System.Decimal"))
            End With

            'Add Datatable Column for dtExportCOAL2List
            With dtExportCOAL2List
                ' The three list tables reuse the code column names of the matching result tables,
                ' so the lists and the result sheets share one key name per level.
                .Columns.Add("COA_LevelTwo_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            'Add Datatable Column for dtExportCOAL3List
            With dtExportCOAL3List
                .Columns.Add("COA_LevelThree_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            'Add Datatable Column for dtExportCOAList
            With dtExportCOAList
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Writes the template for grid row intRow. It refreshes the export tables, builds or cleans
    ''' the file name, and refuses to overwrite an existing file unless chkAllowReimport is ticked.
    ''' It then has gf_ExecuteExcel write the .xls, reopens it in Excel to rename, format and freeze
    ''' the sheets, saves it, and logs an Export audit. Failures return False with the reason in
    ''' sErrorMsg; an exception's message is passed back as is, except for the file-in-use message,
    ''' which is reworded.
    ''' </summary>
    Public Function gf_ExportExpectedTemplate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef strLocation As String, _
                                      ByRef intRow As Integer, _
                                      ByRef chkAllowReimport As CheckBox, _
                                      ByRef cboVersion As FMerge_LookUp, _
                                      ByRef sFormName As String, _
                                      ByRef sErrorMsg As String) As Boolean

        ' Created before the Try, so the early-exit paths below can hand it to
        ' gf_KillExcelProcess; on those paths lExcelWb is still Nothing.
        Dim lExcelApp As New Excel.Application

        Try
            gf_ExportExpectedTemplate = True

            Dim lExcelWb As Excel.Workbook
            Dim lExcelworksheet As Excel.Worksheet
            Dim lExcelworksheet2 As Excel.Worksheet
            Dim lExcelworksheet3 As Excel.Worksheet
            Dim lExcelworksheet4 As Excel.Worksheet
            Dim lExcelworksheet5 As Excel.Worksheet
            Dim lExcelworksheet6 As Excel.Worksheet
            Dim lExcelWsLoop As Excel.Worksheet
            Dim lrngFormatHeading As Excel.Range

            Dim sReturnValue As String = ""
            ' The report viewer and the RDLC, data-set, table and database names are only passed
            ' through to gf_ExecuteExcel.
            Dim lRptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim strRptRDLCName As String = "Comparison_Expected.rdlc"
            Dim strDSName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strDTtableign As String = "TemplateReport"
            Dim strDBName As String = "ABC"
            Dim strEntityShortDesc As String
            Dim strFileName As String
            Dim strEntityCode As String
            Dim sFinCompareVerCode As String

            ' The entity code comes from the requested grid row; the row's Select cell is not
            ' checked here.
            strEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            sFinCompareVerCode = cboVersion.Text("Fin_CompareVer_Code")

            'Initialize Excel
            gf_ClearDatatable()
            If gf_InitializeExcel(sFinCompareVerCode, cboPeriod, strEntityCode, sErrorMsg) = False Then
                ' A failure without its own message gets this generic one before the method
                ' returns.
                If sErrorMsg = "" Then sErrorMsg = "Error occur while rerieve export data"
                lExcelApp.DisplayAlerts = False
                gf_KillExcelProcess(lExcelApp, lExcelWb)
                gf_ExportExpectedTemplate = False
                Exit Function
            End If
            strFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)

            strEntityShortDesc = ""

            ' The short description is needed only for the default name, but it is fetched on
            ' every export.
            strEntityShortDesc = pclsCommon.gf_RetrieveEntityShortDesc(strEntityCode)

            If strFileName = "" Then
                ' Default name example: entity short description ENT1 and version V1 give
                ' "Comparison Expected Results - ENT1 - V1_<year>_<period>". The year and period
                ' come from clsData.CurrentYear and CurrentPeriod, not from the period chosen on
                ' screen.
                strFileName = "Comparison Expected Results - " & strEntityShortDesc & " - " & cboVersion.Text & "_" & _
                                      clsData.CurrentYear & "_" & _
                                      clsData.CurrentPeriod
            Else
                'remove .xls/.xlsx from the 'expected template' filename
                strFileName = System.Text.RegularExpressions.Regex.Replace(strFileName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Both patterns are anchored at the end, so their order matters for double
                ' extensions. "Plan.xls.xlsx" becomes "Plan.xls" and then "Plan", while the
                ' reverse order would stop at "Plan.xls". Either way, ".xls" is added back when
                ' the path is built.
                strFileName = System.Text.RegularExpressions.Regex.Replace(strFileName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If


            ' Applied after the extension is stripped and before the name is used in any path or
            ' in the audit entry.
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The written file is always .xls, so this check and the later Open use the same path
            ' of strLocation, a backslash and the name plus ".xls".
            If File.Exists(strLocation & "\" & strFileName & ".xls") Then


                ' The same check box that allows re-import also allows replacing an existing
                ' template.
                If Not chkAllowReimport.Checked Then 'Not Overwrite
                    sErrorMsg = resourcesError.GetString("NoOverWriteExcel")
                    lExcelApp.DisplayAlerts = False
                    gf_KillExcelProcess(lExcelApp, lExcelWb)
                    gf_ExportExpectedTemplate = False
                    Exit Function
                End If

            End If

            ' The generated workbook must contain sheets named Sheet1 to Sheet6, because each is
            ' fetched by that name next; a missing sheet raises an exception that the Catch turns
            ' into sErrorMsg.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, lRptViewer, lDSExport, strDTtableign, strDSName, strRptRDLCName, strFileName, strDBName, sReturnValue, strLocation)


            'Excel Process 
            lExcelWb = lExcelApp.Workbooks.Open(strLocation & "\" & strFileName & ".xls")
            'Sheet1
            lExcelworksheet = lExcelWb.Sheets.Item("Sheet1")
            ' Sheet1 loses column E but keeps row 1, while Sheet2 and Sheet3 lose row 1 instead.
            ' The layout that remains must carry the headings that the import's column-name checks
            ' compare against.
            lrngFormatHeading = lExcelworksheet.Columns("E")
            lrngFormatHeading.Select()
            lrngFormatHeading.Delete()
            lExcelworksheet.Range("A1", "A1").Select()
            ' The "@" text format covers codes and descriptions, and a thousands-separated
            ' two-decimal format covers Debit and Credit, so 1234.5 shows as 1,234.50. Both
            ' formats stop at row 10000.
            lExcelworksheet.Range("A2", "B10000").NumberFormat = "@"
            lExcelworksheet.Range("C2", "D10000").NumberFormat = "###,###,###,###,###,##0.00"
            lExcelworksheet.Name = strExpectedL2WsName
            ' The same tab colour index is given to all three result sheets, setting them apart
            ' from the listing sheets.
            lExcelworksheet.Tab.ColorIndex = 6


            'Sheet2
            lExcelworksheet2 = lExcelWb.Sheets.Item("Sheet2")
            With lExcelworksheet2
                .Range("A1", "A1").EntireRow.Delete()
                ' Renaming to the shared result names is what lets the import find these sheets
                ' later.
                .Name = strExpectedL3WsName
                .Range("A2", "B10000").NumberFormat = "@"
                .Range("C2", "D10000").NumberFormat = "###,###,###,###,###,##0.00"
                .Tab.ColorIndex = 6
            End With

            'Sheet3
            lExcelworksheet3 = lExcelWb.Sheets.Item("Sheet3")
            With lExcelworksheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strExpectedL4WsName
                .Range("A2", "B10000").NumberFormat = "@"
                .Range("C2", "D10000").NumberFormat = "###,###,###,###,###,##0.00"
                .Tab.ColorIndex = 6
            End With


            'Sheet4
            lExcelworksheet4 = lExcelWb.Sheets.Item("Sheet4")
            With lExcelworksheet4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL2WsName
                ' Each listing sheet gets a bold title in a new row 1 above a new blank row 2,
                ' which pushes the listing itself down by two rows after its first row was
                ' deleted.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Two Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            'Sheet5
            lExcelworksheet5 = lExcelWb.Sheets.Item("Sheet5")
            With lExcelworksheet5
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL3WsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Three Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            'Sheet6
            lExcelworksheet6 = lExcelWb.Sheets.Item("Sheet6")
            With lExcelworksheet6
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL4WsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Four Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With



            ' Gridlines are a window setting, so each sheet must be activated before ActiveWindow
            ' is changed.
            For Each lExcelWsLoop In lExcelWb.Worksheets
                lExcelWsLoop.Activate()
                lExcelApp.ActiveWindow.DisplayGridlines = True
            Next

            'Freeze Panel
            gf_FreezePanel("C2", lExcelworksheet, lExcelApp, lExcelWb)
            gf_FreezePanel("C2", lExcelworksheet2, lExcelApp, lExcelWb)
            gf_FreezePanel("C2", lExcelworksheet3, lExcelApp, lExcelWb)

            ' Sheet1, now named L2_Results, is selected so that the workbook is saved with it
            ' active.
            lExcelworksheet.Select()

            lExcelWb.Save()

            ' Excel is handed off before the audit insert, so a failed audit still leaves the
            ' saved file in place while the method returns False.
            gf_KillExcelProcess(lExcelApp, lExcelWb)

            If clsExtended.gf_AuditTrialInsert(sFormName, strFileName, cboVersion.Text, "", "", "", "", "", "", _
                                               "", "", "", "", "", _
                                               "Export", False, "") = False Then
                gf_ExportExpectedTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            sErrorMsg = ex.Message
            'Reformat Error Message
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gf_ExportExpectedTemplate = False

        End Try

    End Function

#End Region

#Region "Retrieve Export Data"
    ''' <summary>
    ''' Fills the six export tables for one entity, period and version. The
    ''' Movement_Compare_Expected_Export procedure must return exactly six tables. They are taken by
    ''' position as L2, L3 and L4 results, followed by the level two, three and four listings; any
    ''' other count sets sErrorMsg and returns False. Rows are then copied by column name into the
    ''' lDSExport tables, which therefore need their columns from gf_ClearDatatable first. An
    ''' exception returns False without a message.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef sFin_CompareVer_Code As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, ByRef sErrorMsg As String) As Boolean
        Try

            gf_InitializeExcel = True

            Dim lDS As New DataSet
            Dim dtblExpectedL2 As New DataTable
            Dim dtblExpectedL3 As New DataTable
            Dim dtblExpectedL4 As New DataTable
            Dim dtblCOAL2 As New DataTable
            Dim dtblCOAL3 As New DataTable
            Dim dtblCOAL4 As New DataTable


            'Instantial datatable for import
            With lDSExport
                If .Tables.Count > 0 Then
                    ' The locals point at the shared lDSExport tables, so rows added below land in
                    ' the data set that is later passed to gf_ExecuteExcel.
                    dtblExpectedL2 = .Tables(.Tables.IndexOf("dtExportExpectedL2"))
                    dtblExpectedL3 = .Tables(.Tables.IndexOf("dtExportExpectedL3"))
                    dtblExpectedL4 = .Tables(.Tables.IndexOf("dtExportExpectedL4"))
                    dtblCOAL2 = .Tables(.Tables.IndexOf("dtExportCOAL2List"))
                    dtblCOAL3 = .Tables(.Tables.IndexOf("dtExportCOAL3List"))
                    dtblCOAL4 = .Tables(.Tables.IndexOf("dtExportCOAList"))

                End If
            End With

            ' Rows are cleared again, so repeated exports never stack rows from an earlier entity.
            dtblExpectedL2.Rows.Clear()
            dtblExpectedL3.Rows.Clear()
            dtblExpectedL4.Rows.Clear()
            dtblCOAL2.Rows.Clear()
            dtblCOAL3.Rows.Clear()
            dtblCOAL4.Rows.Clear()

            'Parameter
            Dim parameterGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parameterEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parameterPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim parameterVersionCode As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            parameterGroupCode.Value = clsData.GroupId
            parameterEntityCode.Value = sEntityCode
            ' The period code is read from the period lookup's Fin_Period_Code column; entity and
            ' version arrive as strings and are sent as Int parameters.
            parameterPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            parameterVersionCode.Value = sFin_CompareVer_Code


            lDS = pclsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                        "Movement_Compare_Expected_Export", _
                        parameterGroupCode, _
                        parameterEntityCode, _
                        parameterPeriodCode, _
                        parameterVersionCode)

            With lDS
                If .Tables.Count > 0 Then
                    ' Names are assigned by position, so the procedure's result order decides
                    ' which rows go to which sheet.
                    If .Tables.Count = 6 Then
                        For intIndex As Integer = 0 To .Tables.Count - 1
                            If intIndex = 0 Then .Tables(intIndex).TableName = "ExpectedL2"
                            If intIndex = 1 Then .Tables(intIndex).TableName = "ExpectedL3"
                            If intIndex = 2 Then .Tables(intIndex).TableName = "ExpectedL4"
                            If intIndex = 3 Then .Tables(intIndex).TableName = "COAL2"
                            If intIndex = 4 Then .Tables(intIndex).TableName = "COAL3"
                            If intIndex = 5 Then .Tables(intIndex).TableName = "COAL4"
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        Return False
                    End If

                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    Return False
                End If
            End With

            'Compare Expected Result Crede L2

            Dim lDTbl As DataTable
            Dim lDRow As DataRow
            With lDS
                If .Tables.Count > 0 Then
                    ' Each source column is copied by name, so the procedure's column names must
                    ' match those created in gf_ClearDatatable.
                    lDTbl = .Tables(.Tables.IndexOf("ExpectedL2"))
                    If lDTbl.Rows.Count > 0 Then
                        For intIndex As Integer = 0 To lDTbl.Rows.Count - 1
                            lDRow = dtblExpectedL2.NewRow
                            lDRow.Item("COA_LevelTwo_Code") = lDTbl.Rows(intIndex).Item("COA_LevelTwo_Code")
                            lDRow.Item("Description") = lDTbl.Rows(intIndex).Item("Description")
                            lDRow.Item("Debit") = lDTbl.Rows(intIndex).Item("Debit")
                            lDRow.Item("Credit") = lDTbl.Rows(intIndex).Item("Credit")
                            dtblExpectedL2.Rows.Add(lDRow)
                        Next
                    End If
                    ' An empty result table simply leaves its export table empty, and the sheet is
                    ' still written.
                    lDTbl = Nothing
                End If
            End With

            'Compare Expected Result Crede L3
            With lDS
                If .Tables.Count > 0 Then
                    Dim lDTblL3 As DataTable = .Tables(.Tables.IndexOf("ExpectedL3"))
                    If lDTblL3.Rows.Count > 0 Then
                        For intIndex As Integer = 0 To lDTblL3.Rows.Count - 1
                            lDRow = dtblExpectedL3.NewRow
                            lDRow.Item("COA_LevelThree_Code") = lDTblL3.Rows(intIndex).Item("COA_LevelThree_Code")
                            lDRow.Item("Description") = lDTblL3.Rows(intIndex).Item("Description")
                            lDRow.Item("Debit") = lDTblL3.Rows(intIndex).Item("Debit")
                            lDRow.Item("Credit") = lDTblL3.Rows(intIndex).Item("Credit")
                            dtblExpectedL3.Rows.Add(lDRow)
                        Next
                    End If
                    lDTblL3 = Nothing
                End If
            End With

            'Compare Expected Result Crede L4
            With lDS
                If .Tables.Count > 0 Then
                    Dim lDTblL4 As DataTable = .Tables(.Tables.IndexOf("ExpectedL4"))
                    If lDTblL4.Rows.Count > 0 Then
                        For intIndex As Integer = 0 To lDTblL4.Rows.Count - 1
                            lDRow = dtblExpectedL4.NewRow
                            lDRow.Item("COA_Code") = lDTblL4.Rows(intIndex).Item("COA_Code")
                            lDRow.Item("Description") = lDTblL4.Rows(intIndex).Item("Description")
                            lDRow.Item("Debit") = lDTblL4.Rows(intIndex).Item("Debit")
                            lDRow.Item("Credit") = lDTblL4.Rows(intIndex).Item("Credit")
                            dtblExpectedL4.Rows.Add(lDRow)
                        Next
                    End If
                    lDTblL4 = Nothing
                End If
            End With

            'COA Level Two
            With lDS
                If .Tables.Count > 0 Then
                    ' The listing copies keep only code and Description; the listing sheets carry
                    ' no amounts.
                    Dim lDTblL2COA As DataTable = .Tables(.Tables.IndexOf("COAL2"))
                    If lDTblL2COA.Rows.Count > 0 Then
                        For intIndex As Integer = 0 To lDTblL2COA.Rows.Count - 1
                            lDRow = dtblCOAL2.NewRow
                            lDRow.Item("COA_LevelTwo_Code") = lDTblL2COA.Rows(intIndex).Item("COA_LevelTwo_Code")
                            lDRow.Item("Description") = lDTblL2COA.Rows(intIndex).Item("Description")
                            dtblCOAL2.Rows.Add(lDRow)
                        Next
                    End If
                    lDTblL2COA = Nothing
                End If
            End With

            'COA Level Three
            With lDS
                If .Tables.Count > 0 Then
                    Dim lDTblL3COA As DataTable = .Tables(.Tables.IndexOf("COAL3"))
                    If lDTblL3COA.Rows.Count > 0 Then
                        For intIndex As Integer = 0 To lDTblL3COA.Rows.Count - 1
                            lDRow = dtblCOAL3.NewRow
                            lDRow.Item("COA_LevelThree_Code") = lDTblL3COA.Rows(intIndex).Item("COA_LevelThree_Code")
                            lDRow.Item("Description") = lDTblL3COA.Rows(intIndex).Item("Description")
                            dtblCOAL3.Rows.Add(lDRow)
                        Next
                    End If
                    lDTblL3COA = Nothing
                End If
            End With

            'COA Level Four
            With lDS
                If .Tables.Count > 0 Then
                    Dim lDTblL4COA As DataTable = .Tables(.Tables.IndexOf("COAL4"))
                    If lDTblL4COA.Rows.Count > 0 Then
                        For intIndex As Integer = 0 To lDTblL4COA.Rows.Count - 1
                            lDRow = dtblCOAL4.NewRow
                            lDRow.Item("COA_Code") = lDTblL4COA.Rows(intIndex).Item("COA_Code")
                            lDRow.Item("Description") = lDTblL4COA.Rows(intIndex).Item("Description")
                            dtblCOAL4.Rows.Add(lDRow)
                        Next
                    End If
                    lDTblL4COA = Nothing
                End If
            End With

        Catch ex As Exception
            gf_InitializeExcel = False

        End Try

    End Function
#End Region

#Region "Validate Import File"

    ''' <summary>
    ''' Imports the file of grid row intRow for the chosen period and version. Each stage can end
    ''' the import with False and a Status message. In order, the stages are: file open check, the
    ''' three result sheets, headings, at least one data row, mandatory and number checks,
    ''' chart-of-accounts lookup, netting per code, an existing-data check unless chkAllowReimport
    ''' is ticked, audit, and save. Validation failures write an ErrorList sheet into the file.
    ''' Progress rises in steps through the stages and is set to 100 with a green Status on success.
    ''' </summary>
    Public Function gf_ImportCompareExpected(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                             ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                             ByRef strDirectory As String, _
                                             ByRef intRow As Integer, _
                                             ByRef chkAllowReimport As CheckBox, _
                                             ByRef sFormName As String, _
                                             ByRef cboVersion As FMerge_LookUp) As Boolean
        Dim objExcelApp As Excel.Application
        Dim objExcelWb As Excel.Workbook
        Try

            'Expected Result Wrkshet Work Variable
            Dim bExpectedL2Exists As Boolean
            Dim bExpectedL3Exists As Boolean
            Dim bExpectedL4Exists As Boolean

            'Expected Result WS Last Col No
            Dim iLastColNoExpectedL2 As Integer
            Dim iLastColNoExpectedL3 As Integer
            Dim iLastColNoExpectedL4 As Integer

            'Expected Result WS Last Row No
            Dim iLastRowNoExpectedL2 As Integer
            Dim iLastRowNoExpectedL3 As Integer
            Dim iLastRowNoExpectedL4 As Integer

            'Datatable from excel file
            Dim lExcelDatasetExpectedL2 As DataSet
            Dim lExcelDatasetExpectedL3 As DataSet
            Dim lExcelDatasetExpectedL4 As DataSet

            'Error Datatable
            Dim dtblErrorLog As DataTable

            'Excel Retrieve Datatable
            Dim dtblCompareExpectedL2 As DataTable
            Dim dtblCompareExpectedL3 As DataTable
            Dim dtblCompareExpectedL4 As DataTable

            'Summary Datatable
            Dim dtblCompareExpectedL2Sum As DataTable
            Dim dtblCompareExpectedL3Sum As DataTable
            Dim dtblCompareExpectedL4Sum As DataTable

            'Retrieve Group Code from excel
            Dim strGroupCodeExpectedL2 As String
            Dim strGroupCodeExpectedL3 As String
            Dim strGroupCodeExpectedL4 As String

            'Retrieve Mapping Code from excel
            Dim strEntMapGroupCodeExpectedL2 As String
            Dim strEntMapGroupCodeExpectedL3 As String
            Dim strEntMapGroupCodeExpectedL4 As String

            Dim objWs As Excel.Worksheet

            Dim sErrorMsg As String
            Dim strFileName As FMerge_TextBox
            Dim lDRow As DataRow

            Dim strEntityCode As String
            Dim sFin_CompareVer_Code As String
            Dim sFin_PeriodCode As String
            Dim sYear As String
            Dim sPeriod As String

            'Retrieve Selected Record from Gridview
            If CType(dgvDetail.Rows(intRow).Cells("Select").Value, Boolean) = False Then
                gf_ImportCompareExpected = False
                Exit Try
            End If

            gf_ImportCompareExpected = True

            ' A text box object is used only to carry the full path string through the method.
            strFileName = New FMerge_TextBox


            'Initialise Datatable
            lExcelDatasetExpectedL2 = New DataSet
            lExcelDatasetExpectedL3 = New DataSet
            lExcelDatasetExpectedL4 = New DataSet

            dtblErrorLog = New DataTable

            dtblCompareExpectedL2 = New DataTable
            dtblCompareExpectedL3 = New DataTable
            dtblCompareExpectedL4 = New DataTable

            dtblCompareExpectedL2Sum = New DataTable
            dtblCompareExpectedL3Sum = New DataTable
            dtblCompareExpectedL4Sum = New DataTable

            sErrorMsg = ""

            'Set Params
            strFileName.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            strEntityCode = CType(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value, String)
            sFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")
            ' Version and period codes are read once here and used for the existing-data check and
            ' the save.
            sFin_PeriodCode = cboPeriod.Text("Fin_Period_Code")

            'Initialise Error Datatable
            pclsAutomationCFTemplate.gf_BuildErrorDatatable(dtblErrorLog)

            'Initialise import Datatable
            gf_BuildImportDataTable(dtblCompareExpectedL2, dtblCompareExpectedL3, dtblCompareExpectedL4)

            'Initialise summary Datatable
            gf_BuildImportDataTable(dtblCompareExpectedL2Sum, dtblCompareExpectedL3Sum, dtblCompareExpectedL4Sum)

            ' By this point the error, detail and summary tables have their columns; the detail
            ' and summary tables share one layout but are filled separately.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress is added to, not set, so the steps from here to the save add 85 in total to
            ' whatever the cell held.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Dim intCount As Integer = 0

            ' ".xls" is searched as text, so "Plan" becomes "Plan.xls" while "Plan.xlsx" is kept
            ' as it is. The search ignores case, so "Plan.XLS" is also kept as it is.
            intCount = strFileName.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            'Add .xls file extension if user key in filename without file extension

            If intCount = -1 Then
                strFileName.Text = strFileName.Text & ".xls"
            End If

            ' An open-file failure shows a message box through the error handler instead of only
            ' writing Status.
            If gf_ValidateExcelFileIsOpen(strFileName.Text, sErrorMsg) = False Then
                gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_ImportCompareExpected = False
                Exit Try
            End If

            bExpectedL2Exists = False
            bExpectedL3Exists = False
            bExpectedL4Exists = False

            'Initial Excel
            objExcelApp = New Excel.ApplicationClass
            ' Remote requests are ignored, so files opened elsewhere during the import are not
            ' routed into this instance.
            objExcelApp.IgnoreRemoteRequests = True

            'Open Excel Workbook
            objExcelWb = objExcelApp.Workbooks.Open(strFileName.Text)


            ' Sheet names are compared in lower case, so a sheet named "l2_results" also counts.
            For Each objWs In objExcelWb.Worksheets
                'Expected
                If objWs.Name.ToLower = strExpectedL2WsName.ToLower Then bExpectedL2Exists = True
                If objWs.Name.ToLower = strExpectedL3WsName.ToLower Then bExpectedL3Exists = True
                If objWs.Name.ToLower = strExpectedL4WsName.ToLower Then bExpectedL4Exists = True
            Next


            'Check mandatory worksheet exists
            If Not bExpectedL2Exists Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow

                gf_KillExcelProcess(objExcelApp, objExcelWb)
                gf_ImportCompareExpected = False
                Exit Try
            ElseIf Not bExpectedL3Exists Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow

                gf_KillExcelProcess(objExcelApp, objExcelWb)
                gf_ImportCompareExpected = False
                Exit Try
            ElseIf Not bExpectedL4Exists Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow

                gf_KillExcelProcess(objExcelApp, objExcelWb)
                gf_ImportCompareExpected = False
                Exit Try
            End If

            'Defined error-worksheet last column & row no

            iLastRowNoExpectedL2 = pclsAutomationCOA.gf_FindLastRow(objExcelApp, objExcelWb, objWs, strExpectedL2WsName)
            iLastRowNoExpectedL3 = pclsAutomationCOA.gf_FindLastRow(objExcelApp, objExcelWb, objWs, strExpectedL3WsName)
            iLastRowNoExpectedL4 = pclsAutomationCOA.gf_FindLastRow(objExcelApp, objExcelWb, objWs, strExpectedL4WsName)

            'Delete error worksheet if existed
            pclsAutomationCOA.gf_DeleteErrorWs(objExcelApp, objExcelWb, objWs, strFileName.Text, strErrorWsNme)

            ' Excel is handed off before the sheets are read through gf_ExcelConnection, which is
            ' given the file path rather than the open workbook.
            gf_KillExcelProcess(objExcelApp, objExcelWb)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Comparison Expected Results Data transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            ' DoEvents lets the grid repaint the new Status and Progress during this long chain of
            ' calls.
            Application.DoEvents()


            'Retrieve Excel data
            If pclsAutomationCOA.gf_ExcelConnection(strFileName.Text, strExpectedL2WsName & "$", lExcelDatasetExpectedL2, iLastRowNoExpectedL2, "D") Then
                If Not gf_ValidateExcelExpectedL2ColumnName(lExcelDatasetExpectedL2) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                    gf_ImportCompareExpected = False
                    Exit Try
                End If
            Else
                ' A read failure, as opposed to wrong headings, gets its own status text so the
                ' two cases can be told apart.
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on retrive comparison expected results"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            End If

            ' The L3 sheet goes through the same read and heading check, with level-three heading
            ' names.
            If pclsAutomationCOA.gf_ExcelConnection(strFileName.Text, strExpectedL3WsName & "$", lExcelDatasetExpectedL3, iLastRowNoExpectedL3, "D") Then
                If Not gf_ValidateExcelExpectedL3ColumnName(lExcelDatasetExpectedL3) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                    gf_ImportCompareExpected = False
                    Exit Try
                End If
            Else
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on retrive comparison expected results"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            End If

            ' The L4 sheet goes through the same read and heading check, with level-four heading
            ' names.
            If pclsAutomationCOA.gf_ExcelConnection(strFileName.Text, strExpectedL4WsName & "$", lExcelDatasetExpectedL4, iLastRowNoExpectedL4, "D") Then
                If Not gf_ValidateExcelExpectedL4ColumnName(lExcelDatasetExpectedL4) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                    gf_ImportCompareExpected = False
                    Exit Try
                End If
            Else
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on retrive comparison expected results"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            End If

            'Validate record exists

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import Comparison Expected Results Data transaction"
            Application.DoEvents()

            '========================================================================================
            'Retrieve trx template data

            Dim lintTrxExpectedL2Cnt As Integer = 0
            Dim lintTrxExpectedL3Cnt As Integer = 0
            Dim lintTrxExpectedL4Cnt As Integer = 0

            ' A missing table counts as zero rows for that sheet.
            With lExcelDatasetExpectedL2
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lintTrxExpectedL2Cnt = .Rows.Count
                    End With
                End If
            End With

            With lExcelDatasetExpectedL3
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lintTrxExpectedL3Cnt = .Rows.Count
                    End With
                End If
            End With

            With lExcelDatasetExpectedL4
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lintTrxExpectedL4Cnt = .Rows.Count
                    End With
                End If
            End With

            ' The import fails only when all three sheets are empty; one or two empty sheets are
            ' allowed and save nothing for their levels.
            If lintTrxExpectedL2Cnt = 0 And lintTrxExpectedL3Cnt = 0 And lintTrxExpectedL4Cnt = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            '=========================================================================================
            'Validate Excel
            Dim bImportExpectedL2 As Boolean = True
            Dim bImportExpectedL3 As Boolean = True
            Dim bImportExpectedL4 As Boolean = True

            'Validate Mandatory

            bImportExpectedL2 = pf_ImportCompareExpectedL2ExcelValidation(lExcelDatasetExpectedL2, dtblErrorLog, strExpectedL2WsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            bImportExpectedL3 = pf_ImportCompareExpectedL3ExcelValidation(lExcelDatasetExpectedL3, dtblErrorLog, strExpectedL3WsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            bImportExpectedL4 = pf_ImportCompareExpectedL4ExcelValidation(lExcelDatasetExpectedL4, dtblErrorLog, strExpectedL4WsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            ' A failure in any of the three sends all collected errors to the ErrorList sheet of
            ' the same file.
            If Not bImportExpectedL2 Or Not bImportExpectedL3 Or Not bImportExpectedL4 Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strFileName.Text, dtblErrorLog, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            Else
                dtblErrorLog.Rows.Clear()
                bImportExpectedL2 = True
                bImportExpectedL3 = True
                bImportExpectedL4 = True
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            '========================================================================================
            'Validation - COA Code

            bImportExpectedL2 = gf_ValidatedImportCompareExpectedL2Excel(lExcelDatasetExpectedL2, dtblErrorLog, dtblCompareExpectedL2, strExpectedL2WsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            bImportExpectedL3 = gf_ValidatedImportCompareExpectedL3Excel(lExcelDatasetExpectedL3, dtblErrorLog, dtblCompareExpectedL3, strExpectedL3WsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            bImportExpectedL4 = gf_ValidatedImportCompareExpectedL4Excel(lExcelDatasetExpectedL4, dtblErrorLog, dtblCompareExpectedL4, strExpectedL4WsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            ' As in the previous stage, any failed lookup writes the collected errors to the sheet
            ' and saves nothing.
            If Not bImportExpectedL2 Or Not bImportExpectedL3 Or Not bImportExpectedL4 Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(strFileName.Text, dtblErrorLog, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            Else
                dtblErrorLog.Rows.Clear()
                bImportExpectedL2 = True
                bImportExpectedL3 = True
                bImportExpectedL4 = True
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            '=========================================================================================
            'Initialise DistintSum of Round
            'Expected L2
            sErrorMsg = ""
            ' sErrorMsg is reset but not passed to the call, so on failure the generic message
            ' below is shown.
            If gf_InitializeDistintSumRoundCompareExpected(dtblCompareExpectedL2, dtblCompareExpectedL3, dtblCompareExpectedL4, _
                                                           dtblCompareExpectedL2Sum, dtblCompareExpectedL3Sum, dtblCompareExpectedL4Sum) = False Then
                If sErrorMsg = "" Then sErrorMsg = "An error occurs while import Comparison Expected Results Data transaction"
                dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            End If


            '=========================================================================================
            'Validate Compare Expected Result
            'Validate record exists
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Comparison Expected Result data transaction"
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()
            ' Without overwrite, any existing main record for this group, entity, period and
            ' version stops the import; with overwrite, the save's delete removes that record
            ' first. A failed lookup returns 1 and therefore also stops the import.
            If Not chkAllowReimport.Checked Then
                If gf_ValidatedCompareExpectedResult(sFin_CompareVer_Code, strEntityCode, sFin_PeriodCode) > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & Chr(13) & Chr(10) & _
                           "Please tick ""Overwrite existing records"" to replace existing record " & Chr(13) & Chr(10) & _
                           "(Please take note that one entity is only allowed for one " & Chr(13) & Chr(10) & _
                           "set of transactions per period and per version)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                    gf_ImportCompareExpected = False
                    Exit Try
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            '=========================================================================================
            'Save Record 
            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import Comparison TB data transaction"
            Application.DoEvents()


            sYear = ""
            sPeriod = ""
            ' The year and period for the audit entry are derived from the chosen period's code.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)

            '-----------------------------------------------------------------------
            'Create Audit Trial Log

            If clsExtended.gf_AuditTrialInsert(sFormName, strFileName.Text, cboVersion.Text, "", "", "", "", "", "", _
                                               "", "", sYear, sPeriod, "", _
                                               "Import", False, "") = False Then

                gf_ImportCompareExpected = False
                Exit Try
            End If

            ' Only the summary tables are saved, one row per code with whole-number amounts.
            If gf_SaveRecord(dtblCompareExpectedL2Sum, dtblCompareExpectedL3Sum, dtblCompareExpectedL4Sum, _
                              strEntityCode, sFin_CompareVer_Code, sFin_PeriodCode) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LightGoldenrodYellow
                gf_ImportCompareExpected = False
                Exit Try
            End If

            'Set Status  
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Success sets Progress to 100 outright, whatever the additions had reached.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Drawing.Color.LimeGreen

        Catch ex As Exception
            ' Excel is handed off only when the exception came after it was created; the message
            ' goes to Status, not to a message box.
            If objExcelApp IsNot Nothing Then gf_KillExcelProcess(objExcelApp, objExcelWb)
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            gf_ImportCompareExpected = False
        End Try

    End Function

    ''' <summary>
    ''' Adds a Fin code column plus Debit and Credit columns to each of the three tables, all typed
    ''' String. Amounts written as numbers are stored as text and are read back through
    ''' IsDBNumberNull by the netting and the save. The same layout serves both the detail and the
    ''' summary tables.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCompareExpectedL2 As DataTable, ByRef dtblCompareExpectedL3 As DataTable, _
                                        ByRef dtblCompareExpectedL4 As DataTable)


        With dtblCompareExpectedL2
            .Columns.Add("Fin_COA_LevelTwo_Code", Type.GetType("System.String"))
            .Columns.Add("Debit", Type.GetType("System.String"))
            .Columns.Add("Credit", Type.GetType("System.String"))
        End With

        With dtblCompareExpectedL3
            .Columns.Add("Fin_COA_LevelThree_Code", Type.GetType("System.String"))
            .Columns.Add("Debit", Type.GetType("System.String"))
            .Columns.Add("Credit", Type.GetType("System.String"))
        End With

        With dtblCompareExpectedL4
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("Debit", Type.GetType("System.String"))
            .Columns.Add("Credit", Type.GetType("System.String"))

        End With


    End Sub

    ''' <summary>
    ''' Checks the four L2 headings, ignoring case, and renames matching columns to
    ''' COA_LevelTwo_Code, Description, Debit and Credit for the later checks. Every heading is
    ''' checked even after a mismatch, so some columns may already be renamed when the result is
    ''' False. A sheet with no table or no data rows passes without renaming. An exception, such as
    ''' from fewer than four columns, gives False.
    ''' </summary>
    Private Function gf_ValidateExcelExpectedL2ColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelExpectedL2ColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then 'Worksheet data row count >0
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Caption holds the heading as read, so "Chart of Accounts Level Two
                            ' Code" matches once lowered.
                            If .Columns(0).Caption.ToString.ToLower <> "chart of accounts level two code" Then
                                gf_ValidateExcelExpectedL2ColumnName = False
                            Else
                                .Columns(0).ColumnName = "COA_LevelTwo_Code"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "chart of accounts level two description" Then
                                gf_ValidateExcelExpectedL2ColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "debit" Then
                                gf_ValidateExcelExpectedL2ColumnName = False
                            Else
                                .Columns(2).ColumnName = "Debit"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "credit" Then
                                gf_ValidateExcelExpectedL2ColumnName = False
                            Else
                                .Columns(3).ColumnName = "Credit"
                            End If


                        End If
                    End With


                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelExpectedL2ColumnName = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Same checks as the L2 version, for the level-three headings, renaming to
    ''' COA_LevelThree_Code, Description, Debit and Credit.
    ''' </summary>
    Private Function gf_ValidateExcelExpectedL3ColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelExpectedL3ColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then 'Worksheet data row count >0
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Columns(0).Caption.ToString.ToLower <> "chart of accounts level three code" Then
                                gf_ValidateExcelExpectedL3ColumnName = False
                            Else
                                .Columns(0).ColumnName = "COA_LevelThree_Code"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "chart of accounts level three description" Then
                                gf_ValidateExcelExpectedL3ColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "debit" Then
                                gf_ValidateExcelExpectedL3ColumnName = False
                            Else
                                .Columns(2).ColumnName = "Debit"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "credit" Then
                                gf_ValidateExcelExpectedL3ColumnName = False
                            Else
                                .Columns(3).ColumnName = "Credit"
                            End If


                        End If
                    End With


                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelExpectedL3ColumnName = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Same checks as the L2 version, for the level-four headings, renaming the first column to
    ''' COA_Code.
    ''' </summary>
    Private Function gf_ValidateExcelExpectedL4ColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelExpectedL4ColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then 'Worksheet data row count >0
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Columns(0).Caption.ToString.ToLower <> "chart of accounts level four code" Then
                                gf_ValidateExcelExpectedL4ColumnName = False
                            Else
                                .Columns(0).ColumnName = "COA_Code"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "chart of accounts level four description" Then
                                gf_ValidateExcelExpectedL4ColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "debit" Then
                                gf_ValidateExcelExpectedL4ColumnName = False
                            Else
                                .Columns(2).ColumnName = "Debit"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "credit" Then
                                gf_ValidateExcelExpectedL4ColumnName = False
                            Else
                                .Columns(3).ColumnName = "Credit"
                            End If


                        End If
                    End With


                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelExpectedL4ColumnName = False
        Finally

        End Try

    End Function

#Region "  Compare Expected Results Mandatory Check  "

    ''' <summary>
    ''' Checks each L2 row. Code and description must be non-empty, logged as error type 0 in
    ''' columns A and B. Only when both are present are Debit and Credit checked: when not blank,
    ''' each must be numeric (type 1) with at most two decimals (type 2), in columns C and D. Every
    ''' row is checked, all errors go to tblErrorLog, and the result is False if any error was
    ''' found. Row numbers are 1-based data rows.
    ''' </summary>
    Private Function pf_ImportCompareExpectedL2ExcelValidation(ByRef lExcelDataset As DataSet, _
                                              ByRef tblErrorLog As DataTable, _
                                              ByRef sOrWorksheetName As String) As Boolean

        Try
            pf_ImportCompareExpectedL2ExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then 'Worksheet data row count >0
                    With .Tables(0)
                        Dim bImportL2 As Boolean
                        For intRowIndex As Integer = 0 To .Rows.Count - 1
                            bImportL2 = True

                            'Validate Code
                            If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("COA_LevelTwo_Code")).Length = 0 Then
                                ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 0, "Chart of Accounts Level Two Code", sOrWorksheetName)
                                pf_ImportCompareExpectedL2ExcelValidation = False
                                bImportL2 = False
                            End If

                            If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Description")).Length = 0 Then
                                ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "B", intRowIndex + 1, 0, "Chart of Accounts Level Two Description", sOrWorksheetName)
                                pf_ImportCompareExpectedL2ExcelValidation = False
                                bImportL2 = False
                            End If


                            ' Amounts are skipped on a row that already failed on code or
                            ' description, so that row reports only the missing fields.
                            If bImportL2 Then

                                If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Debit")) <> "" Then
                                    If Not IsNumeric(.Rows(intRowIndex).Item("Debit")) Then
                                        ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "C", intRowIndex + 1, 1, "", sOrWorksheetName)
                                        pf_ImportCompareExpectedL2ExcelValidation = False

                                    Else

                                        ' Decimals are counted on the trimmed text. "12.345"
                                        ' splits into "12" and "345", three digits, giving a type
                                        ' 2 error. "12.30" passes, and a value with no dot has one
                                        ' part and is accepted.
                                        Dim sValue As String = Trim(clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Debit")))

                                        Dim resultString() As String
                                        Dim s As Char = "."
                                        resultString = sValue.Split(s)
                                        If resultString.Length > 1 Then
                                            If resultString(1).Length > 2 Then
                                                ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "C", intRowIndex + 1, 2, "", sOrWorksheetName)
                                                pf_ImportCompareExpectedL2ExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Credit")) <> "" Then
                                    If Not IsNumeric(.Rows(intRowIndex).Item("Credit")) Then
                                        ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "D", intRowIndex + 1, 1, "", sOrWorksheetName)
                                        pf_ImportCompareExpectedL2ExcelValidation = False
                                    Else

                                        Dim sValue As String = Trim(clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Credit")))

                                        Dim resultString() As String
                                        Dim s As Char = "."
                                        resultString = sValue.Split(s)
                                        If resultString.Length > 1 Then
                                            If resultString(1).Length > 2 Then
                                                ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "D", intRowIndex + 1, 2, "", sOrWorksheetName)
                                                pf_ImportCompareExpectedL2ExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If


                            End If

                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportCompareExpectedL2ExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Applies the same rules as the L2 check to the level-three sheet and its COA_LevelThree_Code
    ''' column.
    ''' </summary>
    Private Function pf_ImportCompareExpectedL3ExcelValidation(ByRef lExcelDataset As DataSet, _
                                              ByRef tblErrorLog As DataTable, _
                                              ByRef sOrWorksheetName As String) As Boolean

        Try
            pf_ImportCompareExpectedL3ExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim bImportL3 As Boolean
                            For intRowIndex As Integer = 0 To .Rows.Count - 1

                                bImportL3 = True

                                ''Validate Code
                                If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("COA_LevelThree_Code")).Length = 0 Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 0, "Chart of Accounts Level Three Code", sOrWorksheetName)
                                    pf_ImportCompareExpectedL3ExcelValidation = False
                                    bImportL3 = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Description")).Length = 0 Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "B", intRowIndex + 1, 0, "Chart of Accounts Level Three Description", sOrWorksheetName)
                                    pf_ImportCompareExpectedL3ExcelValidation = False
                                    bImportL3 = False
                                End If


                                If bImportL3 Then


                                    If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Debit")) <> "" Then
                                        If Not IsNumeric(.Rows(intRowIndex).Item("Debit")) Then
                                            ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "C", intRowIndex + 1, 1, "", sOrWorksheetName)
                                            pf_ImportCompareExpectedL3ExcelValidation = False

                                        Else
                                            Dim sValue As String = Trim(clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Debit")))

                                            Dim resultString() As String
                                            Dim s As Char = "."
                                            resultString = sValue.Split(s)
                                            If resultString.Length > 1 Then
                                                If resultString(1).Length > 2 Then
                                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "C", intRowIndex + 1, 2, "", sOrWorksheetName)
                                                    pf_ImportCompareExpectedL3ExcelValidation = False
                                                End If
                                            End If


                                        End If
                                    End If


                                    If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Credit")) <> "" Then
                                        If Not IsNumeric(.Rows(intRowIndex).Item("Credit")) Then
                                            ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "D", intRowIndex + 1, 1, "", sOrWorksheetName)
                                            pf_ImportCompareExpectedL3ExcelValidation = False
                                        Else

                                            Dim sValue As String = Trim(clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Credit")))

                                            Dim resultString() As String
                                            Dim s As Char = "."
                                            resultString = sValue.Split(s)
                                            If resultString.Length > 1 Then
                                                If resultString(1).Length > 2 Then
                                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "D", intRowIndex + 1, 2, "", sOrWorksheetName)
                                                    pf_ImportCompareExpectedL3ExcelValidation = False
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
            pf_ImportCompareExpectedL3ExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Applies the same rules as the L2 check to the level-four sheet and its COA_Code column.
    ''' </summary>
    Private Function pf_ImportCompareExpectedL4ExcelValidation(ByRef lExcelDataset As DataSet, _
                                              ByRef tblErrorLog As DataTable, _
                                              ByRef sOrWorksheetName As String) As Boolean

        Try
            pf_ImportCompareExpectedL4ExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim bImportL4 As Boolean
                            For intRowIndex As Integer = 0 To .Rows.Count - 1

                                bImportL4 = True

                                ''Validate Code
                                If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("COA_Code")).Length = 0 Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 0, "Chart of Accounts Level Four Code", sOrWorksheetName)
                                    pf_ImportCompareExpectedL4ExcelValidation = False
                                    bImportL4 = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Description")).Length = 0 Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "B", intRowIndex + 1, 0, "Chart of Accounts Level Four Description", sOrWorksheetName)
                                    pf_ImportCompareExpectedL4ExcelValidation = False
                                    bImportL4 = False
                                End If


                                If bImportL4 Then

                                    If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Debit")) <> "" Then
                                        If Not IsNumeric(.Rows(intRowIndex).Item("Debit")) Then
                                            ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "C", intRowIndex + 1, 1, "", sOrWorksheetName)
                                            pf_ImportCompareExpectedL4ExcelValidation = False
                                        Else
                                            Dim sValue As String = Trim(clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Debit")))

                                            Dim resultString() As String
                                            Dim s As Char = "."
                                            resultString = sValue.Split(s)
                                            If resultString.Length > 1 Then
                                                If resultString(1).Length > 2 Then
                                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "C", intRowIndex + 1, 2, "", sOrWorksheetName)
                                                    pf_ImportCompareExpectedL4ExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If


                                    If clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Credit")) <> "" Then
                                        If Not IsNumeric(.Rows(intRowIndex).Item("Credit")) Then
                                            ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "D", intRowIndex + 1, 1, "", sOrWorksheetName)
                                            pf_ImportCompareExpectedL4ExcelValidation = False
                                        Else
                                            Dim sValue As String = Trim(clsExtended.IsDBStrNull(.Rows(intRowIndex).Item("Credit")))

                                            Dim resultString() As String
                                            Dim s As Char = "."
                                            resultString = sValue.Split(s)
                                            If resultString.Length > 1 Then
                                                If resultString(1).Length > 2 Then
                                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "D", intRowIndex + 1, 2, "", sOrWorksheetName)
                                                    pf_ImportCompareExpectedL4ExcelValidation = False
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

            pf_ImportCompareExpectedL4ExcelValidation = False
        End Try

    End Function


    ''' <summary>
    ''' Appends one row to tblErrorLog with the sheet name, the column letter, the row number and a
    ''' message chosen by iErrorType. Type 0 builds "&lt;name&gt; is missing", 1 the numeric
    ''' message, 2 the decimal-place message, 4 the not-in-system message around sErrorMsgPassIn,
    ''' and 5 the profit/loss message; any other type leaves the message empty. The table must
    ''' already have the OriWorkSheetName, ColumnIndex, RowCode and ErrorMsg columns, and exceptions
    ''' are swallowed.
    ''' </summary>
    Private Sub ps_ImportCompareExpectedExcelValidation_Error(ByRef tblErrorLog As DataTable, _
                                               ByRef sColumnIndex As String, _
                                               ByRef sRowCode As String, _
                                               ByRef iErrorType As String, _
                                               ByRef sErrorMsgPassIn As String, _
                                               ByRef SOriWorksheetName As String)
        Dim irowindex As Integer
        Dim sErrorMsg As String
        Try


            With tblErrorLog
                .Rows.Add()
                irowindex = tblErrorLog.Rows.Count - 1
                .Rows(irowindex).Item("OriWorkSheetName") = SOriWorksheetName

                .Rows(irowindex).Item("ColumnIndex") = sColumnIndex
                .Rows(irowindex).Item("RowCode") = sRowCode
                sErrorMsg = ""
                ' iErrorType is a String compared against integer cases and converted by VB, so
                ' callers pass plain numbers.
                Select Case iErrorType

                    Case 0 'Missing data
                        sErrorMsg = sErrorMsgPassIn & " is missing"

                    Case 1 'This field must be numeric
                        sErrorMsg = "This field must be numeric"

                    Case 2 'You are just allow define max 2 decimal place only
                        sErrorMsg = "You are just allow ro define maximun 2 decimal place only"

                    Case 4 'This code or description doesn’t exists in the system
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system."
                    Case 5
                        sErrorMsg = "You are not allowed to import Current Profit/Loss account code."
                End Select

                .Rows(irowindex).Item("ErrorMsg") = sErrorMsg

            End With
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "  Compare Expected Results L2 Excel COA Validation  "

    ''' <summary>
    ''' Looks up each L2 row's code and description through gf_ValidatedCOA. A miss is logged as
    ''' type 4, and a match whose level-one code is "52" is logged as type 5. Other matches are
    ''' added to dtblCompareExpectedL2 with the found Fin code and the amounts. Every row is
    ''' processed, so the log collects all failures. An exception goes to gf_ErrorHandler with False
    ''' and returns False.
    ''' </summary>
    Private Function gf_ValidatedImportCompareExpectedL2Excel(ByRef lExcelDataset As DataSet, _
                                                              ByRef tblErrorLog As DataTable, _
                                                              ByRef dtblCompareExpectedL2 As DataTable, _
                                                              ByRef sOrWorksheetName As String) As Boolean
        Try
            gf_ValidatedImportCompareExpectedL2Excel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intRowIndex As Integer
                            Dim bImportExpectedL2 As Boolean
                            Dim sFinCode As String
                            Dim sDebit As String
                            Dim sCredit As String
                            Dim sCOALevel As String
                            Dim lDR As DataRow

                            For intRowIndex = 0 To .Rows.Count - 1
                                bImportExpectedL2 = True
                                sFinCode = ""
                                sCOALevel = ""
                                sDebit = ""
                                sCredit = ""


                                ' Trim on these cells relies on the mandatory check having passed,
                                ' so code and description are filled here.
                                If Not gf_ValidatedCOA(2, Trim(.Rows(intRowIndex).Item("COA_LevelTwo_Code")), Trim(.Rows(intRowIndex).Item("Description")), sFinCode, sCOALevel) Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 4, "Chart of Accounts Level Two", sOrWorksheetName)
                                    gf_ValidatedImportCompareExpectedL2Excel = False
                                    bImportExpectedL2 = False
                                End If


                                If bImportExpectedL2 Then
                                    ' The level-one code comes from the lookup and is compared as
                                    ' text; it is only tested when the lookup succeeded.
                                    If sCOALevel = "52" Then
                                        ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 5, "", sOrWorksheetName)
                                        gf_ValidatedImportCompareExpectedL2Excel = False
                                        bImportExpectedL2 = False
                                    End If
                                End If

                                ' Amounts are read for every row but kept only for rows that
                                ' passed both checks.
                                sDebit = clsExtended.IsDBNumberNull(.Rows(intRowIndex).Item("Debit"))
                                sCredit = clsExtended.IsDBNumberNull(.Rows(intRowIndex).Item("Credit"))

                                'Add record into Datatable
                                If bImportExpectedL2 Then
                                    lDR = dtblCompareExpectedL2.NewRow
                                    lDR.Item("Fin_COA_LevelTwo_Code") = sFinCode
                                    lDR.Item("Debit") = sDebit
                                    lDR.Item("Credit") = sCredit
                                    dtblCompareExpectedL2.Rows.Add(lDR)
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCompareExpectedL2Excel = False
        End Try

    End Function

#End Region

#Region "  Compare Expected Results L3 Excel COA Validation  "

    ''' <summary>
    ''' Same lookup and "52" rule as the L2 version, against level three, filling
    ''' dtblCompareExpectedL3 with Fin_COA_LevelThree_Code.
    ''' </summary>
    Private Function gf_ValidatedImportCompareExpectedL3Excel(ByRef lExcelDataset As DataSet, _
                                                              ByRef tblErrorLog As DataTable, _
                                                              ByRef dtblCompareExpectedL3 As DataTable, _
                                                              ByRef sOrWorksheetName As String) As Boolean

        Try
            gf_ValidatedImportCompareExpectedL3Excel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intRowIndex As Integer
                            Dim bImportExpectedL3 As Boolean
                            Dim sFinCode As String
                            Dim sDebit As String
                            Dim sCredit As String
                            Dim sCOALevel As String
                            Dim lDR As DataRow

                            For intRowIndex = 0 To .Rows.Count - 1
                                bImportExpectedL3 = True
                                sFinCode = ""
                                sCOALevel = ""
                                sDebit = ""
                                sCredit = ""


                                If Not gf_ValidatedCOA(3, Trim(.Rows(intRowIndex).Item("COA_LevelThree_Code")), Trim(.Rows(intRowIndex).Item("Description")), sFinCode, sCOALevel) Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 4, "Chart of Accounts Level Three", sOrWorksheetName)
                                    gf_ValidatedImportCompareExpectedL3Excel = False
                                    bImportExpectedL3 = False
                                End If


                                If bImportExpectedL3 Then
                                    If sCOALevel = "52" Then
                                        ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 5, "", sOrWorksheetName)
                                        gf_ValidatedImportCompareExpectedL3Excel = False
                                        bImportExpectedL3 = False
                                    End If
                                End If

                                sDebit = clsExtended.IsDBNumberNull(.Rows(intRowIndex).Item("Debit"))
                                sCredit = clsExtended.IsDBNumberNull(.Rows(intRowIndex).Item("Credit"))

                                'Add record into Datatable
                                If bImportExpectedL3 Then
                                    lDR = dtblCompareExpectedL3.NewRow
                                    lDR.Item("Fin_COA_LevelThree_Code") = sFinCode
                                    lDR.Item("Debit") = sDebit
                                    lDR.Item("Credit") = sCredit
                                    dtblCompareExpectedL3.Rows.Add(lDR)
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCompareExpectedL3Excel = False
        End Try

    End Function
#End Region

#Region "  Compare Expected Results L4 Excel COA Validation  "

    ''' <summary>
    ''' Same lookup and "52" rule as the L2 version, against level four, filling
    ''' dtblCompareExpectedL4 with Fin_COA_Code.
    ''' </summary>
    Private Function gf_ValidatedImportCompareExpectedL4Excel(ByRef lExcelDataset As DataSet, _
                                                              ByRef tblErrorLog As DataTable, _
                                                              ByRef dtblCompareExpectedL4 As DataTable, _
                                                              ByRef sOrWorksheetName As String) As Boolean

        Try
            gf_ValidatedImportCompareExpectedL4Excel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intRowIndex As Integer
                            Dim bImportExpectedL4 As Boolean
                            Dim sFinCode As String
                            Dim sDebit As String
                            Dim sCredit As String
                            Dim sCOALevel As String
                            Dim lDR As DataRow

                            For intRowIndex = 0 To .Rows.Count - 1
                                bImportExpectedL4 = True
                                sFinCode = ""
                                sCOALevel = ""
                                sDebit = ""
                                sCredit = ""


                                If Not gf_ValidatedCOA(4, Trim(.Rows(intRowIndex).Item("COA_Code")), Trim(.Rows(intRowIndex).Item("Description")), sFinCode, sCOALevel) Then
                                    ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 4, "Chart of Accounts Level Four", sOrWorksheetName)
                                    gf_ValidatedImportCompareExpectedL4Excel = False
                                    bImportExpectedL4 = False
                                End If


                                If bImportExpectedL4 Then
                                    If sCOALevel = "52" Then
                                        ps_ImportCompareExpectedExcelValidation_Error(tblErrorLog, "A", intRowIndex + 1, 5, "", sOrWorksheetName)
                                        gf_ValidatedImportCompareExpectedL4Excel = False
                                        bImportExpectedL4 = False
                                    End If
                                End If

                                sDebit = clsExtended.IsDBNumberNull(.Rows(intRowIndex).Item("Debit"))
                                sCredit = clsExtended.IsDBNumberNull(.Rows(intRowIndex).Item("Credit"))

                                'Add record into Datatable
                                If bImportExpectedL4 Then
                                    lDR = dtblCompareExpectedL4.NewRow
                                    lDR.Item("Fin_COA_Code") = sFinCode
                                    lDR.Item("Debit") = sDebit
                                    lDR.Item("Credit") = sCredit
                                    dtblCompareExpectedL4.Rows.Add(lDR)
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCompareExpectedL4Excel = False
        End Try

    End Function
#End Region

#Region "  Validate COA  "

    ''' <summary>
    ''' Finds a chart-of-accounts entry of level iType (2, 3 or 4) in the current group whose code
    ''' and description both match. It joins up to level one, returns that level-one code in
    ''' sCOA_LevelOne_Code and the entry's own key in sFinCode. It returns True only when a row is
    ''' found, using the first row if several match. Quotes are doubled before the values enter the
    ''' SQL text. Any other iType builds no query, and any exception gives False.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef iType As Integer, _
                                     ByRef sCode As String, _
                                     ByRef sDesc As String, _
                                     ByRef sFinCode As String, _
                                     ByRef sCOA_LevelOne_Code As String) As Boolean

        Try
            gf_ValidatedCOA = False
            Dim strSql As String = ""
            Dim lDS As New DataSet
            Dim sNewCode As String = sCode
            sNewCode = sNewCode.Replace("'", "''")

            Dim sNewDesc As String = sDesc
            sNewDesc = sNewDesc.Replace("'", "''")

            Select Case iType
                ' Level two joins straight to level one; levels three and four add one join for
                ' each level in between.
                Case 2
                    strSql = "SELECT Fin_COA_LevelTwo_Code, COA_LevelOne_Code " & _
                                                            "FROM M_COA_LevelTwo A WITH (NOLOCK) " & _
                                                            "INNER JOIN M_COA_LevelOne B WITH (NOLOCK) ON " & _
                                                            "     A.Fin_COA_LevelOne_Code = B.Fin_COA_LevelOne_Code " & _
                                                            "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                                            "AND COA_LevelTwo_Code = '" & sNewCode & "' " & _
                                                            "AND       A.Description = '" & sNewDesc & "'"

                Case 3
                    strSql = "SELECT Fin_COA_LevelThree_Code, COA_LevelOne_Code " & _
                                                            "FROM M_COA_LevelThree A WITH (NOLOCK) " & _
                                                            "INNER JOIN M_COA_LevelTwo B WITH (NOLOCK) ON " & _
                                                            "     A.Fin_COA_LevelTwo_Code = B.Fin_COA_LevelTwo_Code " & _
                                                            "     INNER JOIN M_COA_LevelOne C WITH (NOLOCK) " & _
                                                            "ON B.Fin_COA_LevelOne_Code = C.Fin_COA_LevelOne_Code " & _
                                                            "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                                            "AND COA_LevelThree_Code = '" & sNewCode & "' " & _
                                                            "AND       A.Description = '" & sNewDesc & "'"

                Case 4
                    strSql = "SELECT Fin_COA_Code, COA_LevelOne_Code " & _
                                                            "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                                                            "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                                            "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                                            "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) " & _
                                                            "ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                                            "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) " & _
                                                            "ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                                                            "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                                            "AND       COA_Code = '" & sNewCode & "' " & _
                                                            "AND A.Description = '" & sNewDesc & "'"

            End Select

            ' Description is matched exactly as well as the code, so a renamed description in the
            ' file fails the lookup.
            lDS = pclsConnection.gf_ExecuteDataset(strSql)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Select Case iType
                                Case 2
                                    sFinCode = .Rows(0).Item("Fin_COA_LevelTwo_Code")
                                Case 3
                                    sFinCode = .Rows(0).Item("Fin_COA_LevelThree_Code")
                                Case 4
                                    sFinCode = .Rows(0).Item("Fin_COA_Code")
                            End Select

                            ' Both outputs are set only on a found row, so callers should read
                            ' them only after True.
                            sCOA_LevelOne_Code = .Rows(0).Item("COA_LevelOne_Code")
                            gf_ValidatedCOA = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCOA = False

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Nets each detail table into its summary table per Fin code. For each detail row, debit minus
    ''' credit is added to that code's running net, and the net is stored as a debit when zero or
    ''' positive and as a credit otherwise. Rounding to whole numbers happens once per code after
    ''' all rows are summed, not per row. The three levels are handled the same way, and an
    ''' exception returns False.
    ''' </summary>
    Private Function gf_InitializeDistintSumRoundCompareExpected(ByRef dtblCompareExpectedL2 As DataTable, _
                                                                 ByRef dtblCompareExpectedL3 As DataTable, _
                                                                 ByRef dtblCompareExpectedL4 As DataTable, _
                                                                 ByRef dtblCompareExpectedL2Sum As DataTable, _
                                                                 ByRef dtblCompareExpectedL3Sum As DataTable, _
                                                                 ByRef dtblCompareExpectedL4Sum As DataTable) As Boolean

        'Initialise Compare Expected L2 sum of Debit & Credit, add into Datatable
        Try

            gf_InitializeDistintSumRoundCompareExpected = True

            'For Compare Expected L2
            Dim dblDebitCredit As Double
            With dtblCompareExpectedL2
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        Dim drTemp() As DataRow
                        ' The lookup uses the Fin code as text, so rows with the same code from
                        ' anywhere in the sheet fall into one summary row.
                        drTemp = dtblCompareExpectedL2Sum.Select("Fin_COA_LevelTwo_Code = '" & .Rows(intIndex).Item("Fin_COA_LevelTwo_Code") & "'")


                        'Not existing, then add into Datatable
                        If drTemp.Length = 0 Then
                            Dim lDR As DataRow
                            lDR = dtblCompareExpectedL2Sum.NewRow
                            lDR.Item("Fin_COA_LevelTwo_Code") = Trim(.Rows(intIndex).Item("Fin_COA_LevelTwo_Code"))
                            dblDebitCredit = 0.0

                            ' First row for a code: Debit 100 and Credit 30 give 70, stored as
                            ' Debit 70 and Credit 0.
                            dblDebitCredit = (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                            If dblDebitCredit >= 0 Then
                                lDR.Item("Debit") = dblDebitCredit
                                lDR.Item("Credit") = 0
                            Else
                                lDR.Item("Debit") = 0
                                lDR.Item("Credit") = dblDebitCredit * (-1)

                            End If
                            dtblCompareExpectedL2Sum.Rows.Add(lDR)

                        Else 'Sum up existing 


                            dblDebitCredit = 0.0
                            ' A later row for the same code with Credit 100: 70 plus (0 - 100)
                            ' gives -30, stored as Debit 0 and Credit 30.
                            dblDebitCredit = (clsExtended.IsDBNumberNull(drTemp(0).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(drTemp(0).Item("Credit"))) + (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                                  clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                            If dblDebitCredit >= 0 Then
                                drTemp(0).Item("Debit") = dblDebitCredit
                                drTemp(0).Item("Credit") = 0

                            Else
                                drTemp(0).Item("Debit") = 0
                                drTemp(0).Item("Credit") = dblDebitCredit * (-1)
                            End If

                        End If
                    Next
                End If
            End With

            'Calculating Sum Rounding
            With dtblCompareExpectedL2Sum
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        dblDebitCredit = 0.0
                        dblDebitCredit = (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                        ' Math.Round with 0 digits rounds halves to even, so 30.5 becomes 30 and
                        ' 31.5 becomes 32.
                        dblDebitCredit = Math.Round(dblDebitCredit, 0)

                        ' The rounded net is split again onto one side, so each summary row has at
                        ' most one of Debit or Credit above zero.
                        If dblDebitCredit >= 0 Then
                            .Rows(intIndex).Item("Debit") = dblDebitCredit
                            .Rows(intIndex).Item("Credit") = 0

                        Else
                            .Rows(intIndex).Item("Debit") = 0
                            .Rows(intIndex).Item("Credit") = dblDebitCredit * (-1)
                        End If

                    Next
                End If
            End With


            'For Compare Expected L3

            With dtblCompareExpectedL3
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        Dim drTemp() As DataRow
                        ' Same netting as level two, keyed by Fin_COA_LevelThree_Code.
                        drTemp = dtblCompareExpectedL3Sum.Select("Fin_COA_LevelThree_Code = '" & .Rows(intIndex).Item("Fin_COA_LevelThree_Code") & "'")


                        'Not existing, then add into Datatable
                        If drTemp.Length = 0 Then
                            Dim lDR As DataRow
                            lDR = dtblCompareExpectedL3Sum.NewRow
                            lDR.Item("Fin_COA_LevelThree_Code") = Trim(.Rows(intIndex).Item("Fin_COA_LevelThree_Code"))
                            dblDebitCredit = 0.0

                            dblDebitCredit = (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                            If dblDebitCredit >= 0 Then
                                lDR.Item("Debit") = dblDebitCredit
                                lDR.Item("Credit") = 0
                            Else
                                lDR.Item("Debit") = 0
                                lDR.Item("Credit") = dblDebitCredit * (-1)

                            End If
                            dtblCompareExpectedL3Sum.Rows.Add(lDR)

                        Else 'Sum up existing 


                            dblDebitCredit = 0.0
                            dblDebitCredit = (clsExtended.IsDBNumberNull(drTemp(0).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(drTemp(0).Item("Credit"))) + (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                                  clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                            If dblDebitCredit >= 0 Then
                                drTemp(0).Item("Debit") = dblDebitCredit
                                drTemp(0).Item("Credit") = 0

                            Else
                                drTemp(0).Item("Debit") = 0
                                drTemp(0).Item("Credit") = dblDebitCredit * (-1)
                            End If

                        End If
                    Next
                End If
            End With

            'Calculating Sum Rounding
            With dtblCompareExpectedL3Sum
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        dblDebitCredit = 0.0
                        dblDebitCredit = (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                        ' Same half-to-even rounding as level two, applied after all level-three
                        ' rows are summed.
                        dblDebitCredit = Math.Round(dblDebitCredit, 0)

                        If dblDebitCredit >= 0 Then
                            .Rows(intIndex).Item("Debit") = dblDebitCredit
                            .Rows(intIndex).Item("Credit") = 0

                        Else
                            .Rows(intIndex).Item("Debit") = 0
                            .Rows(intIndex).Item("Credit") = dblDebitCredit * (-1)
                        End If

                    Next
                End If
            End With


            'For Expected L4

            With dtblCompareExpectedL4
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        Dim drTemp() As DataRow
                        ' Same netting as level two, keyed by Fin_COA_Code.
                        drTemp = dtblCompareExpectedL4Sum.Select("Fin_COA_Code = '" & .Rows(intIndex).Item("Fin_COA_Code") & "'")


                        'Not existing, then add into Datatable
                        If drTemp.Length = 0 Then
                            Dim lDR As DataRow
                            lDR = dtblCompareExpectedL4Sum.NewRow
                            lDR.Item("Fin_COA_Code") = Trim(.Rows(intIndex).Item("Fin_COA_Code"))
                            dblDebitCredit = 0.0

                            dblDebitCredit = (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                            If dblDebitCredit >= 0 Then
                                lDR.Item("Debit") = dblDebitCredit
                                lDR.Item("Credit") = 0
                            Else
                                lDR.Item("Debit") = 0
                                lDR.Item("Credit") = dblDebitCredit * (-1)

                            End If
                            dtblCompareExpectedL4Sum.Rows.Add(lDR)

                        Else 'Sum up existing 


                            dblDebitCredit = 0.0
                            dblDebitCredit = (clsExtended.IsDBNumberNull(drTemp(0).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(drTemp(0).Item("Credit"))) + (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                                  clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                            If dblDebitCredit >= 0 Then
                                drTemp(0).Item("Debit") = dblDebitCredit
                                drTemp(0).Item("Credit") = 0

                            Else
                                drTemp(0).Item("Debit") = 0
                                drTemp(0).Item("Credit") = dblDebitCredit * (-1)
                            End If

                        End If
                    Next
                End If
            End With

            'Calculating Sum Rounding
            With dtblCompareExpectedL4Sum
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1
                        dblDebitCredit = 0.0
                        dblDebitCredit = (clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit")) - _
                                                clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit")))

                        ' Same half-to-even rounding as level two, applied after all level-four
                        ' rows are summed.
                        dblDebitCredit = Math.Round(dblDebitCredit, 0)

                        If dblDebitCredit >= 0 Then
                            .Rows(intIndex).Item("Debit") = dblDebitCredit
                            .Rows(intIndex).Item("Credit") = 0

                        Else
                            .Rows(intIndex).Item("Debit") = 0
                            .Rows(intIndex).Item("Credit") = dblDebitCredit * (-1)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeDistintSumRoundCompareExpected = False
        End Try
    End Function


#Region "Validate Entity Record Existing"

    ''' <summary>
    ''' Counts main records for the current group, entity, period and version, returning the row
    ''' count or 0. An exception returns 1, so a failed lookup stops an import without overwrite
    ''' just as existing data would.
    ''' </summary>
    Private Function gf_ValidatedCompareExpectedResult(ByRef sFin_CompareVer_Code As String, ByRef sEntityCode As String, ByRef sFinPeriodCode As String) As Integer

        Try
            gf_ValidatedCompareExpectedResult = 0

            Dim strSQL As String = ""
            Dim lDS As New DataSet
            strSQL = "SELECT * FROM Trx_Compare_Expected_Main WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                      "AND EntityCode = '" & sEntityCode & "' " & _
                      "AND       Fin_Period_Code = '" & sFinPeriodCode & "' " & _
                      "AND Fin_CompareVer_Code = '" & sFin_CompareVer_Code & "'"

            lDS = pclsConnection.gf_ExecuteDataset(strSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCompareExpectedResult = .Rows.Count
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCompareExpectedResult = 1

        End Try

    End Function

#End Region

#Region "Save Records"
    ''' <summary>
    ''' Saves the summaries in one transaction. It deletes any existing set for the entity, version
    ''' and period, inserts a main record, then inserts the L2, L3 and L4 rows linked to the
    ''' returned key. Each step catches its own exceptions and returns False, and any False rolls
    ''' back everything. The delete runs on every save, which is how the overwrite option replaces
    ''' earlier data.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblCompareExpectedL2Sum As DataTable, _
                                   ByRef dtblCompareExpectedL3Sum As DataTable, _
                                   ByRef dtblCompareExpectedL4Sum As DataTable, _
                                   ByRef sEntityCode As String, _
                                   ByRef sFin_CompareVer_Code As String, _
                                   ByRef sFinPeriodCode As String) As Boolean
        Dim sMainReturnCode As String

        Try

            gf_SaveRecord = True
            sMainReturnCode = ""

            'Starting both tables inserting
            pclsConnection.gf_BeginTrans()

            'Delete existing record if user court to replace
            '============================================================================
            If gf_DeleteRecord(sEntityCode, sFin_CompareVer_Code, sFinPeriodCode) = False Then
                pclsConnection.gf_RollbackTrans()
                Return False
            End If
            '============================================================================

            'Insert Compare Expected Main
            '-----------------------------------------------------------------------

            If gf_SaveMainRecord(sEntityCode, sFin_CompareVer_Code, sFinPeriodCode, sMainReturnCode) = False Then
                pclsConnection.gf_RollbackTrans()
                Return False
            End If

            ' Levels are inserted in the order L2, L3, L4; a failure at any level also undoes the
            ' main record and the earlier levels.
            If gf_SaveExpectedL2Record(sMainReturnCode, dtblCompareExpectedL2Sum) = False Then
                pclsConnection.gf_RollbackTrans()
                Return False
            End If
            '------------------------------------------------------------------------


            If gf_SaveExpectedL3Record(sMainReturnCode, dtblCompareExpectedL3Sum) = False Then
                pclsConnection.gf_RollbackTrans()
                Return False
            End If
            '------------------------------------------------------------------------


            If gf_SaveExpectedL4Record(sMainReturnCode, dtblCompareExpectedL4Sum) = False Then
                pclsConnection.gf_RollbackTrans()
                Return False
            End If
            '-----------------------------------------------------------------------


            pclsConnection.gf_CommitTrans()


        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Runs the delete procedure for the current group and the given entity, version and period;
    ''' the string values are sent as Int parameters. It returns True after the call, or False after
    ''' reporting an exception with True.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String, ByRef sFinPeriodCode As String) As Boolean
        'Store Procedure: Finproc_Trx_Compare_Expected_Delete
        Try

            Dim parameterGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parameterEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parameterFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim parameterFinPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            parameterGroupCode.Value = clsData.GroupId
            parameterEntityCode.Value = sEntityCode
            parameterFin_CompareVer_Code.Value = sFin_CompareVer_Code
            parameterFinPeriodCode.Value = sFinPeriodCode

            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_Delete"

            pclsConnection.gf_ExecuteStoredProcedure(True, _
                    CommandType.StoredProcedure, _
                    sStoredProcedure, _
                    parameterGroupCode, _
                    parameterEntityCode, _
                    parameterFin_CompareVer_Code, _
                    parameterFinPeriodCode)

            gf_DeleteRecord = True

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts the main record for group, version, entity and period and passes back the new key
    ''' from the output parameter through sReturnCode. It returns False after reporting an
    ''' exception, and the caller then rolls back.
    ''' </summary>
    Public Function gf_SaveMainRecord(ByRef sEntityCode As String, ByRef sFin_CompareVer_Code As String, ByRef sFinPeriodCode As String, ByRef sReturnCode As String) As Boolean
        Try
            gf_SaveMainRecord = True
            'Store Procedure: Finproc_Trx_Compare_Expected_MainInsert
            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_MainInsert"
            Dim parameterGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parameterFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim parameterEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parameterFin_Period_Code As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim parameterFin_Compare_Expected_ReturnCode As New SqlParameter("@Fin_Compare_Expected_ReturnCode", SqlDbType.Int)

            parameterGroupCode.Value = clsData.GroupId
            parameterFin_CompareVer_Code.Value = sFin_CompareVer_Code
            parameterEntityCode.Value = sEntityCode
            parameterFin_Period_Code.Value = sFinPeriodCode

            'Output value
            parameterFin_Compare_Expected_ReturnCode.Direction = ParameterDirection.Output

            pclsConnection.gf_ExecuteStoredProcedure(True, _
                    CommandType.StoredProcedure, _
                    sStoredProcedure, _
                    parameterGroupCode, _
                    parameterFin_CompareVer_Code, _
                    parameterEntityCode, _
                    parameterFin_Period_Code, _
                    parameterFin_Compare_Expected_ReturnCode)

            ' The output value is read after the call, once the procedure has set it.
            sReturnCode = parameterFin_Compare_Expected_ReturnCode.Value()

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveMainRecord = False
        End Try


    End Function

    ''' <summary>
    ''' Inserts one L2 row per summary row under the main key. The same four parameters are reused,
    ''' and only code, debit and credit change per call. An empty table inserts nothing and returns
    ''' True; an exception stops at the failing row and returns False, so the whole save is rolled
    ''' back.
    ''' </summary>
    Private Function gf_SaveExpectedL2Record(ByRef sReturnCode As String, _
                                              ByRef dtblCompareExpectedL2Sum As DataTable) As Boolean
        Try
            gf_SaveExpectedL2Record = True
            'Store Procedure: Finproc_Trx_Compare_Expected_L2Insert
            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_L2Insert"
            Dim parameterFin_Compare_Expected_Code As New SqlParameter("@Fin_Compare_Expected_Code", SqlDbType.Int)
            Dim parameterFin_COA_LevelTwo_Code As New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            Dim parameterDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim parameterCredit As New SqlParameter("@Credit", SqlDbType.Decimal)

            parameterFin_Compare_Expected_Code.Value = sReturnCode

            With dtblCompareExpectedL2Sum
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1

                        ' The Fin code is held as text in the summary table and sent as an Int
                        ' parameter.
                        parameterFin_COA_LevelTwo_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Item("Fin_COA_LevelTwo_Code")))
                        parameterDebit.Value = clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit"))
                        parameterCredit.Value = clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit"))

                        pclsConnection.gf_ExecuteStoredProcedure(True, _
                                CommandType.StoredProcedure, _
                                sStoredProcedure, _
                                parameterFin_Compare_Expected_Code, _
                                parameterFin_COA_LevelTwo_Code, _
                                parameterDebit, _
                                parameterCredit)

                    Next
                End If
            End With

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExpectedL2Record = False
        End Try


    End Function

    ''' <summary>
    ''' Same per-row insert as the L2 version, for level-three summaries keyed by
    ''' Fin_COA_LevelThree_Code.
    ''' </summary>
    Private Function gf_SaveExpectedL3Record(ByRef sReturnCode As String, _
                                             ByRef dtblCompareExpectedL3Sum As DataTable) As Boolean

        Try
            gf_SaveExpectedL3Record = True
            'Store Procedure: Finproc_Trx_Compare_Expected_L3Insert

            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_L3Insert"
            Dim parameterFin_Compare_Expected_Code As New SqlParameter("@Fin_Compare_Expected_Code", SqlDbType.Int)
            Dim parameterFin_COA_LevelThree_Code As New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            Dim parameterDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim parameterCredit As New SqlParameter("@Credit", SqlDbType.Decimal)

            parameterFin_Compare_Expected_Code.Value = sReturnCode


            With dtblCompareExpectedL3Sum
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1

                        parameterFin_COA_LevelThree_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Item("Fin_COA_LevelThree_Code")))
                        parameterDebit.Value = clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit"))
                        parameterCredit.Value = clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit"))

                        pclsConnection.gf_ExecuteStoredProcedure(True, _
                                CommandType.StoredProcedure, _
                                sStoredProcedure, _
                                parameterFin_Compare_Expected_Code, _
                                parameterFin_COA_LevelThree_Code, _
                                parameterDebit, _
                                parameterCredit)

                    Next
                End If
            End With

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExpectedL3Record = False
        End Try


    End Function

    ''' <summary>
    ''' Same per-row insert as the L2 version, for level-four summaries keyed by Fin_COA_Code.
    ''' </summary>
    Private Function gf_SaveExpectedL4Record(ByRef sReturnCode As String, _
                                              ByRef dtblCompareExpectedL4Sum As DataTable) As Boolean
        Try
            gf_SaveExpectedL4Record = True
            'Store Procedure: Finproc_Trx_Compare_Expected_L4Insert

            Dim sStoredProcedure As String = "Finproc_Trx_Compare_Expected_L4Insert"
            Dim parameterFin_Compare_Expected_Code As New SqlParameter("@Fin_Compare_Expected_Code", SqlDbType.Int)
            Dim parameterFin_COA_LevelFour_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim parameterDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim parameterCredit As New SqlParameter("@Credit", SqlDbType.Decimal)

            parameterFin_Compare_Expected_Code.Value = sReturnCode

            With dtblCompareExpectedL4Sum
                If .Rows.Count > 0 Then
                    For intIndex As Integer = 0 To .Rows.Count - 1

                        parameterFin_COA_LevelFour_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Item("Fin_COA_Code")))
                        parameterDebit.Value = clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Debit"))
                        parameterCredit.Value = clsExtended.IsDBNumberNull(.Rows(intIndex).Item("Credit"))

                        pclsConnection.gf_ExecuteStoredProcedure(True, _
                                CommandType.StoredProcedure, _
                                sStoredProcedure, _
                                parameterFin_Compare_Expected_Code, _
                                parameterFin_COA_LevelFour_Code, _
                                parameterDebit, _
                                parameterCredit)

                    Next
                End If
            End With

        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExpectedL4Record = False
        End Try


    End Function

#End Region

#End Region

End Class
