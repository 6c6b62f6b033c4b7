' Stores named batches of entities for the comparison variance report and exports one Excel
' workbook for one entity per call. A batch is keyed by group and batch name and holds entity
' codes with optional file names. gf_SaveRecord replaces a batch inside one transaction, and
' gf_RetrieveRecord loads it back into the grid and the option check boxes. gf_ExportVarRpt first
' calls gf_ClearDatatable to rebuild the schemas of the eight tables in the shared lDSExport. It
' then calls gf_InitializeExcel to fill them from one stored procedure, renders them to an .xls
' file, and uses Excel automation to rename, title and freeze the sheets. gf_ClearDatatable must
' run before gf_InitializeExcel, because the fill writes into columns by name.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsSecurity
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop

''' <summary>
''' Inherits the record-form contract of clsData. The parameterless overrides are placeholders, and
''' the real work is done by overloads that take the form's controls.
''' </summary>
Public Class clsRptCompareVarRptBatch
    Inherits clsData
    ''' <summary>
    ''' Used only to render lDSExport into the .xls file inside gf_ExportVarRpt.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used only to look up the entity short name that goes into a generated export file name.
    ''' </summary>
    Private pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails

    ''' <summary>
    ''' Filled from clsData.TransactionYearType by the form-initialising overload and shown in the
    ''' period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Names given to the rendered sheets Sheet1 to Sheet8, in that order. gf_ExportVarRpt also
    ''' passes the literals "Var_L2", "Var_L3", "Var_L4", "TB" and "COA" to gf_FreezePanel, so
    ''' renaming one of these fields means changing that literal as well.
    ''' </summary>
    Private strVarL2WsName As String = "Var_L2"
    Private strVarL3WsName As String = "Var_L3"
    Private strVarL4WsName As String = "Var_L4"
    Private strTBWsName As String = "TB"
    Private strCOAWsName As String = "COA"
    Private strCOAL2WsName As String = "L2_List"
    Private strCOAL3WsName As String = "L3_List"
    Private strCOAL4WsName As String = "L4_List"

    ''' <summary>
    ''' Shared export DataSet that is filled once per export and handed to the report renderer. It
    ''' is declared before the table fields because VB runs field initialisers in order, and each
    ''' table field below adds its table to this set.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The eight tables are created here with no columns. gf_ClearDatatable defines their columns,
    ''' and gf_InitializeExcel finds them again by these exact names.
    ''' </summary>
    Private dtExportVarL2 As DataTable = lDSExport.Tables.Add("dtExportVarL2")
    Private dtExportVarL3 As DataTable = lDSExport.Tables.Add("dtExportVarL3")
    Private dtExportVarL4 As DataTable = lDSExport.Tables.Add("dtExportVarL4")
    Private dtExportTB As DataTable = lDSExport.Tables.Add("dtExportTB")
    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")
    Private dtExportCOAL2List As DataTable = lDSExport.Tables.Add("dtExportCOAL2List")
    Private dtExportCOAL3List As DataTable = lDSExport.Tables.Add("dtExportCOAL3List")
    ''' <summary>
    ''' Holds the level-four list, although its name does not follow the L2/L3 pattern.
    ''' gf_InitializeExcel looks it up as "dtExportCOAList", so both spellings must stay the same.
    ''' </summary>
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")

    ''' <summary>
    ''' The parameterless overrides do nothing. gf_DeleteRecord, gf_RetrieveRecord and gf_Validate
    ''' return their default values, while gf_IntializeForm and gf_SaveRecord return True.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
        Return True
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean
        Return True
    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function
    ''' <summary>
    ''' Binds the period, version and batch lookups to queries filtered by the current group. The
    ''' function result is never assigned, so it returns False even when no exception occurs.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboVersion As FMerge_LookUp, ByRef cboBatch As FMerge_LookUp) As Boolean
        Try
            ' The label shows the year type setting instead of a fixed caption.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType
            lblPeriod.Text = pgTransactionYearType
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod)

            With cboVersion
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The query selects Fin_CompareVer_Code, and the save, load and export methods
                ' read that column back from this lookup.
                .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK)"
                ' The group id is joined directly into the filter text, so this lookup lists only
                ' versions that belong to the current group.
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
            With cboBatch
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The batch lookup lists existing batch names. Its ORDER BY sits inside
                ' WhereClause because OrderBy is not set for this lookup.
                .SetQuerry = "SELECT BatchName AS Description FROM Rpt_Compare_VarRpt_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                ' Text validation is turned off for the batch lookup. The text the user types in
                ' it is the batch name that save and load use.
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure, so only one error marker
    ''' shows at a time. sType "Save" adds the two batch-name checks; any other value skips them and
    ''' checks the rest.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboVersion As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        Dim iCount As Integer
        Dim iRow As Integer

        Try
            gf_Validate = True
            ' Clears the markers left by an earlier call before any new marker is set.
            ErrorProvider.Clear()
            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, FMergeBusiness.clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The 255-character limit matches the NVarChar(255) @BatchName parameter used by
                ' gf_SaveRecord.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, FMergeBusiness.clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If
            ' Only checks that the folder exists, so a path that is present but cannot be written
            ' to still passes here.
            If FMergeBusiness.clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, FMergeBusiness.clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If
            If cboVersion.Text.Trim = "" Then
                ErrorProvider.SetError(cboVersion, FMergeBusiness.clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            ' iCount ends as 0 or 1, because the loop exits at the first ticked row. CBool turns a
            ' cell whose value is Nothing into False, so an untouched check box counts as not
            ' ticked.
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If CBool(dgvDetail.Rows(iRow).Cells("Select").Value) = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, FMergeBusiness.clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            Else
                gf_Validate = True
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch named strBatchName by deleting it and then inserting it again from the
    ''' ticked grid rows. All database work runs in one transaction, which is rolled back on an
    ''' audit failure or an exception. If no row is ticked, the delete is still committed, so the
    ''' batch is removed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, _
                                    ByRef txtLocation As FMerge_TextBox, ByRef sFormName As String, ByRef cboVersion As FMerge_LookUp, ByRef chkHideCOAAmt As CheckBox, ByRef chkHideVar As CheckBox, ByRef chkHideNetVar As CheckBox) As Boolean
        ' @GroupCode and @BatchName are passed to both the delete and the main insert, so their
        ' values are set once and reused.
        Dim paramGroupCode As New Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim paramBatchName As New Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim paramFin_CompareVer_Code As New Data.SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
        Dim paramDefaultDirectory As New Data.SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
        Dim paramHideCOAAmt As New Data.SqlClient.SqlParameter("@HideCOAAmt", SqlDbType.Bit)
        Dim paramHideVar As New Data.SqlClient.SqlParameter("@HideVar", SqlDbType.Bit)
        Dim paramHideNetVar As New Data.SqlClient.SqlParameter("@HideNetVar", SqlDbType.Bit)
        ' Output parameter that receives the new batch key from the main insert. The detail rows
        ' are linked to the batch through this key.
        Dim paramCodeRet As New Data.SqlClient.SqlParameter("@Fin_Compare_VarRpt_Batch_ReturnCode", SqlDbType.Int)

        Dim strStoredProcedure As String
        Dim iCount As Integer
        Dim iRow As Integer

        Try

            strStoredProcedure = "Finproc_Rpt_Compare_VarRpt_Batch_Delete"
            ' The transaction opens before the existence check, so the delete, the audit rows and
            ' the inserts commit or roll back together.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            paramGroupCode.Value = GroupId
            paramBatchName.Value = strBatchName

            ' A "Delete" audit entry is written only when a batch with this name already exists.
            ' Saving a new name therefore logs only "Insert".
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' Runs even when no batch exists. A new name reaches this line too, and both paths
            ' then take the same insert route.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, paramGroupCode, paramBatchName)

            ' Same first-ticked-row check as gf_Validate, repeated here because the insert block
            ' depends on it.
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If dgvDetail.Rows(iRow).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then

                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strStoredProcedure = "Finproc_Rpt_Compare_VarRpt_Batch_MainInsert"

                paramDefaultDirectory.Value = Trim(txtLocation.Text)
                ' The version key comes from the lookup's Fin_CompareVer_Code column, not from the
                ' description the user sees.
                paramFin_CompareVer_Code.Value = cboVersion.Text("Fin_CompareVer_Code")
                paramHideCOAAmt.Value = chkHideCOAAmt.Checked
                paramHideVar.Value = chkHideVar.Checked
                paramHideNetVar.Value = chkHideNetVar.Checked

                ' Must be marked as output before the call, otherwise the procedure's returned key
                ' is not read back.
                paramCodeRet.Direction = ParameterDirection.Output

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, paramGroupCode, paramBatchName, paramFin_CompareVer_Code, _
                                                                        paramDefaultDirectory, paramHideCOAAmt, paramHideVar, paramHideNetVar, paramCodeRet)


                Dim paramCode As New Data.SqlClient.SqlParameter("@Fin_Compare_VarRpt_Batch_Code", SqlDbType.Int)
                Dim paramEntityCode As New Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim paramFileName As New Data.SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                strStoredProcedure = "Finproc_Rpt_Compare_VarRpt_Batch_DetailInsert"

                ' Copies the key read back from the main insert. Each detail row must point at the
                ' batch row that was just created.
                paramCode.Value = paramCodeRet.Value

                ' The same three parameter objects are reused for every ticked row, with their
                ' values replaced before each call. For example, ticked entities 5 and 9 give two
                ' calls that share the batch key and differ in @EntityCode.
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            If dgvDetail.Rows(iRow).Cells("Select").Value = True Then
                                paramEntityCode.Value = dgvDetail.Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                                ' An empty FileName is saved as-is. gf_ExportVarRpt later treats
                                ' an empty name as a request for a generated name.
                                paramFileName.Value = clsExtended.IsDBStrNull(dgvDetail.Rows(iRow).Cells("FileName").Value)

                                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, paramCode, paramEntityCode, paramFileName)

                            End If
                        Next
                    End If
                End With
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Rolls back on any exception, including one thrown by a detail insert after the main
            ' insert succeeded. No partly saved batch is kept.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the current group already has a batch with this name, otherwise 0. It also
    ''' returns 0 on any exception or an empty result, because the result is set to 0 first.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim sSQL As String
            Dim ds As New DataSet
            Dim dt As DataTable
            gf_RetrieveDeleteRecord = 0
            Dim iNoOfBatch As Integer
            Dim sBatchNme As String

            ' Doubles single quotes so the name can be placed inside the SQL string literal. For
            ' example, O'Neil becomes O''Neil, which matches the stored name O'Neil.
            sBatchNme = sBatchName.Replace("'", "''")
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Rpt_Compare_VarRpt_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND BatchName = '" & sBatchNme & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            If ds.Tables.Count > 0 Then
                With ds
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' COUNT(*) always returns one row, so this line gives the number of
                        ' batches with this name. Only whether it is above zero is used.
                        iNoOfBatch = dt.Rows(0).Item("NoOfBatch")
                        If iNoOfBatch > 0 Then
                            Return 1
                        Else
                            Return 0
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' With bIsValidatedData True, this only reports whether the batch exists and changes no
    ''' controls. Otherwise it loads the batch into the form, and bBatchValidate tells whether it
    ''' was found. This path never sets the result, so it returns False, and exceptions are
    ''' reported.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, ByRef chkAll As CheckBox, ByRef sFormName As String, ByRef cboVersion As FMerge_LookUp, ByRef chkHideCOAAmt As CheckBox, ByRef chkHideVar As CheckBox, ByRef chkHideNetVar As CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim dsCompare_Batch As DataSet
        Dim dtCompare_Batch As DataTable
        Dim paramGroupCode As Data.SqlClient.SqlParameter
        Dim paramBatchName As Data.SqlClient.SqlParameter
        Dim strStoredProcedure As String
        Dim strFin_CompareVer_Code As String

        Dim drArray() As DataRow
        Dim iCount As Integer
        Dim iRow As Integer

        Try

            ' This procedure takes its group parameter as @Group_Code, unlike the @GroupCode used
            ' by the other procedures in this class.
            paramGroupCode = New Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            paramBatchName = New Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            strStoredProcedure = "Finproc_Rpt_Compare_VarRpt_Batch_Select"

            paramGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' The batch is looked up by the exact text in the batch lookup, so the name typed by
            ' the user picks the batch.
            paramBatchName.Value = cboBatch.Text

            dsCompare_Batch = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, paramGroupCode, paramBatchName)

            ' Validation mode returns at once, before any control is touched.
            If bIsValidatedData = True Then
                With dsCompare_Batch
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
            Else
                With dsCompare_Batch
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtCompare_Batch = dsCompare_Batch.Tables(0)
                            ' chkShowAll is optional, so it is only cleared when the caller passes
                            ' one.
                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False

                            ' In load mode, bBatchValidate tells the caller whether the typed name
                            ' matched a saved batch.
                            bBatchValidate = True
                        Else
                            ' A missing batch only ever turns the flag off, so a caller that
                            ' passed False gets False back.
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
            End If


            ' The grid must already list the entities. Saved rows are matched onto those rows, and
            ' no grid rows are added.
            With dgvDetail
                If dgvDetail.Rows.Count > 0 Then
                    If dsCompare_Batch.Tables(0).Rows.Count > 0 Then
                        ' Each header field is read from the first result row, so every row of the
                        ' result carries the same batch-level values.
                        cboBatch.Text = dsCompare_Batch.Tables(0).Rows(0).Item("BatchName")
                        txtLocation.Text = clsExtended.IsDBStrNull(dsCompare_Batch.Tables(0).Rows(0).Item("DefaultDirectory"))
                        chkHideCOAAmt.Checked = dsCompare_Batch.Tables(0).Rows(0).Item("HideCOAAmt")
                        chkHideVar.Checked = dsCompare_Batch.Tables(0).Rows(0).Item("HideVar")
                        chkHideNetVar.Checked = dsCompare_Batch.Tables(0).Rows(0).Item("HideNetVar")

                        ' Retrieve Version Code for LookUp
                        strFin_CompareVer_Code = clsExtended.IsDBStrNull(Trim(dsCompare_Batch.Tables(0).Rows(0).Item("Fin_CompareVer_Code")))
                        ' The version lookup is set by its key, not by its description, so the
                        ' saved version is selected even if descriptions repeat.
                        cboVersion.ReturnID(strFin_CompareVer_Code, "Fin_CompareVer_Code")

                        For iRow = 0 To .Rows.Count - 1
                            ' Builds a DataTable.Select filter from the grid row's entity code.
                            ' For entity 12 the filter is "EntityCode=12", and only the first
                            ' match supplies the file name.
                            drArray = dsCompare_Batch.Tables(0).Select("EntityCode=" & dgvDetail.Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "")
                            If drArray.Length > 0 Then
                                dgvDetail.Rows(iRow).Cells("FileName").Value = clsExtended.IsDBStrNull(drArray(0)("FileName"))
                                dgvDetail.Rows(iRow).Cells("Select").Value = True
                            Else
                                dgvDetail.Rows(iRow).Cells("FileName").Value = ""
                                dgvDetail.Rows(iRow).Cells("Select").Value = False
                            End If
                        Next

                    End If
                End If
            End With

            ' When a batch was loaded, only its ticked entities stay visible. If the batch had no
            ' rows, visibility is left as it was.
            If dsCompare_Batch.Tables(0).Rows.Count > 0 Then
                With dgvDetail
                    For iCount = 0 To .RowCount - 1
                        If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                            dgvDetail.Rows(iCount).Visible = False
                        Else
                            dgvDetail.Rows(iCount).Visible = True
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Empties the eight export tables and defines their columns again, so each export starts from
    ''' the same known schema. Rows are cleared before columns, and an exception here is swallowed.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportVarL2.Rows.Clear()
            dtExportVarL2.Columns.Clear()
            dtExportVarL3.Rows.Clear()
            dtExportVarL3.Columns.Clear()
            dtExportVarL4.Rows.Clear()
            dtExportVarL4.Columns.Clear()
            dtExportTB.Rows.Clear()
            dtExportTB.Columns.Clear()
            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()
            dtExportCOAL2List.Rows.Clear()
            dtExportCOAL2List.Columns.Clear()
            dtExportCOAL3List.Rows.Clear()
            dtExportCOAL3List.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()

            ' These column names must match the names gf_InitializeExcel writes, because it
            ' assigns each value through dtrow("Name"). The rendered report also reads the tables
            ' from lDSExport.
            With dtExportVarL2
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Level2", GetType(String))
                ' Amount columns are Decimal. Values copied from the procedure result must
                ' therefore convert to Decimal, or gf_InitializeExcel fails.
                .Columns.Add("L2Amt", GetType(Decimal))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Level3", GetType(String))
                .Columns.Add("L3Amt", GetType(Decimal))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("L4Amt", GetType(Decimal))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Edit", GetType(String))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
            End With

            With dtExportVarL3
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Level3", GetType(String))
                .Columns.Add("L3Amt", GetType(Decimal))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("L4Amt", GetType(Decimal))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Edit", GetType(String))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
            End With

            ' Level four keeps only its parent level-three key, while the level-three table keeps
            ' the level-two key. Each level points one level up.
            With dtExportVarL4
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("L4Amt", GetType(Decimal))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
            End With

            ' The trial balance keeps debit and credit separately, not as one signed amount.
            With dtExportTB
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Decimal))
                .Columns.Add("Credit", GetType(Decimal))
            End With

            With dtExportCOA
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("iMapped", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
            End With

            ' The three list tables each hold only a code and a description.
            With dtExportCOAL2List
                .Columns.Add("COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            With dtExportCOAL3List
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            With dtExportCOAList
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Produces one variance workbook for the entity in grid row intRow, saved in strLocation. On
    ''' failure it returns False with a message in sErrorMsg. Excel starts as soon as excelApp is
    ''' created, so every exit path ends with gf_KillExcelProcess.
    ''' </summary>
    Public Function gf_ExportVarRpt(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef strLocation As String, ByRef intRow As Integer, ByRef chkAllowReimport As CheckBox, ByRef cboVersion As FMerge_LookUp, ByRef sFormName As String, ByRef sErrorMsg As String, ByRef chkHideCOAAmt As CheckBox, ByRef chkHideVar As CheckBox, ByRef chkHideNetVar As CheckBox) As Boolean
        Dim excelApp As New Excel.ApplicationClass
        Dim excelBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet

        ' declare variable
        Dim rptViewers As ReportViewer
        Dim strRptFileName As String
        Dim strDataSourceName As String
        Dim strFilePass As String
        Dim strFileName As String
        Dim strTemplateName As String
        Dim strConnectionStr As String
        Dim strEntityC As String
        Dim strFin_CompareVer_Code As String

        Try
            gf_ExportVarRpt = True
            strConnectionStr = ""
            rptViewers = New ReportViewer
            strRptFileName = "Comparison_VarRpt.rdlc"
            strDataSourceName = "DS_Temp_Rpt_QuanliyingSummary"
            strTemplateName = "TemplateReport"
            strFilePass = "ABC"

            ' intRow picks both the entity and the saved file name for this export, so the caller
            ' exports one entity per call.
            strEntityC = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            ' The version key is taken from the lookup's Fin_CompareVer_Code column, the same
            ' value saved with the batch.
            strFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")

            ' The columns must exist before gf_InitializeExcel copies rows into them.
            gf_ClearDatatable()

            ' When the data step fails, Excel is closed and the message set by gf_InitializeExcel
            ' is returned unchanged.
            If gf_InitializeExcel(strFin_CompareVer_Code, cboPeriod, strEntityC, sErrorMsg, chkHideCOAAmt, chkHideVar, chkHideNetVar) = False Then
                excelApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(excelApp, excelBook)
                Return False
            End If

            strFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            ' A blank stored name produces "Comparison Var_<year>_<period>_<entity short
            ' name>_<version text>_<yyyyMMddHHmm>". The minute stamp lets exports with the same
            ' settings get different names unless they run within the same minute.
            If strFileName = "" Then
                strFileName = "Comparison Var_" & clsData.CurrentYear & "_" & clsData.CurrentPeriod & "_" & pclsBatchRptAdvIntercoDetails.gf_RetrieveEntityShortName(strEntityC) & "_" & _
                                cboVersion.Text & "_" & DateTime.Now.ToString("yyyyMMddHHmm")
            Else
                Dim sExcelFNme As String
                sExcelFNme = strFileName
                ' Both patterns match only at the end of the name, ignoring case, so "Report.XLS"
                ' becomes "Report".
                sExcelFNme = System.Text.RegularExpressions.Regex.Replace(sExcelFNme, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sExcelFNme = System.Text.RegularExpressions.Regex.Replace(sExcelFNme, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = sExcelFNme
            End If

            ' Replace illegal character for file name
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The overwrite check always adds .xls, because the file name no longer has an
            ' extension at this point. If reimport is allowed, the existing file is overwritten by
            ' the steps that follow.
            If System.IO.File.Exists(strLocation & "\" & strFileName & ".xls") = True Then
                If chkAllowReimport.Checked = False Then
                    sErrorMsg = FMergeBusiness.clsError.resourcesError.GetString("NoOverWriteExcel")
                    excelApp.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(excelApp, excelBook)
                    gf_ExportVarRpt = False
                    Exit Function

                End If
            End If

            ' Renders lDSExport through the report viewer into the .xls file that the next line
            ' opens. Everything from here on reshapes that file.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewers, lDSExport, strTemplateName, strDataSourceName, strRptFileName, strFileName, strFilePass, strConnectionStr, strLocation)

            excelBook = excelApp.Workbooks.Open(strLocation & "\" & strFileName & ".xls")

            ' The rendered sheets are found by their default names Sheet1 to Sheet8 and renamed in
            ' order. This sheet keeps its first row, and the other seven lose row 1 before
            ' renaming.
            xlWorkSheet = excelBook.Sheets("Sheet1")
            xlWorkSheet.Name = strVarL2WsName
            xlWorkSheet.Tab.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic

            xlWorkSheet = excelBook.Sheets("Sheet2")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL3WsName
                .Tab.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            xlWorkSheet = excelBook.Sheets("Sheet3")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL4WsName
                .Tab.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            xlWorkSheet = excelBook.Sheets("Sheet4")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strTBWsName
            End With
            xlWorkSheet = excelBook.Sheets("Sheet5")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAWsName
            End With
            xlWorkSheet = excelBook.Sheets("Sheet6")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL2WsName

                ' Inserts a title row above the data and then a blank second row. The row that
                ' followed the deleted one ends up on row 3, under the bold title in A1.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Chart of Account Level Two Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With
            xlWorkSheet = excelBook.Sheets("Sheet7")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL3WsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Chart of Account Level Three Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With
            xlWorkSheet = excelBook.Sheets("Sheet8")
            With xlWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL4WsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Chart of Account Level Four Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            ' DisplayGridlines belongs to the window and applies to the active sheet only, so each
            ' sheet is activated before the setting is changed.
            For Each xlWorkSheet In excelBook.Worksheets
                xlWorkSheet.Activate()
                excelApp.ActiveWindow.DisplayGridlines = True
            Next

            Dim strPosi As String

            ' The three variance sheets are frozen at D2, and the TB and COA sheets at C2 below.
            ' The three list sheets are not frozen.
            strPosi = "D2"
            clsExtended.gf_FreezePanel(strPosi, (CType(excelBook.Worksheets("Var_L2"), Excel.Worksheet)), excelApp, excelBook)

            strPosi = "D2"
            clsExtended.gf_FreezePanel(strPosi, (CType(excelBook.Worksheets("Var_L3"), Excel.Worksheet)), excelApp, excelBook)

            strPosi = "D2"
            clsExtended.gf_FreezePanel(strPosi, (CType(excelBook.Worksheets("Var_L4"), Excel.Worksheet)), excelApp, excelBook)

            strPosi = "C2"
            clsExtended.gf_FreezePanel(strPosi, (CType(excelBook.Worksheets("TB"), Excel.Worksheet)), excelApp, excelBook)

            strPosi = "C2"
            clsExtended.gf_FreezePanel(strPosi, (CType(excelBook.Worksheets("COA"), Excel.Worksheet)), excelApp, excelBook)

            ' Selecting Var_L2 before saving makes it the sheet shown when the workbook is opened.
            excelBook.Worksheets(strVarL2WsName).Select()

            excelBook.Save() 'Need to add this line if "Password" is used./This will save the file with the Password.

            ' Closing Excel here releases the file, so a later export to the same path can
            ' overwrite it.
            clsExtended.gf_KillExcelProcess(excelApp, excelBook)

        Catch ex As Exception
            ' The raw exception text is kept first, and the cleanup below cannot replace it
            ' because its own errors are swallowed.
            sErrorMsg = ex.Message

            Try
                excelApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(excelApp, excelBook)
            Catch
            End Try

            ' Both phrases must appear before the message is replaced with the shorter text about
            ' the file already being open.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the report data for one entity into the shared export tables. It returns False with
    ''' sErrorMsg set when the result-set count is wrong. Any other exception also returns False,
    ''' with the exception message in sErrorMsg.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef sFin_CompareVer_Code As String, ByRef cboPeriod As FMerge_LookUp, ByRef sEntityCode As String, ByRef sErrorMsg As String, ByRef chkHideCOAAmt As CheckBox, ByRef chkHideVar As CheckBox, ByRef chkHideNetVar As CheckBox) As Boolean
        Dim paramGroupCode As Data.SqlClient.SqlParameter
        Dim paramEntityCode As Data.SqlClient.SqlParameter
        Dim paramFinPeriodCode As Data.SqlClient.SqlParameter
        Dim paramFin_CompareVer_Code As Data.SqlClient.SqlParameter
        Dim paramRemoveZero As Data.SqlClient.SqlParameter
        Dim paramHideCOAAmt As Data.SqlClient.SqlParameter
        Dim paramHideVar As Data.SqlClient.SqlParameter
        Dim paramHideNetVar As Data.SqlClient.SqlParameter
        Dim ds As DataSet
        Dim i As Integer

        Dim dtrow As DataRow
        Dim dtrow2 As DataRow
        Dim dtrow3 As DataRow
        Dim dtrow4 As DataRow
        Dim dtrow5 As DataRow

        Dim dtVarL2 As DataTable
        Dim dtVarL3 As DataTable
        Dim dtVarL4 As DataTable
        Dim dtTB As DataTable
        Dim dtCOA As DataTable
        Dim dtCOAL2List As DataTable
        Dim dtCOAL3List As DataTable
        Dim dtCOAL4List As DataTable

        ' The result starts as True, and only the count check and the exception handler change it.
        Try
            gf_InitializeExcel = True

            ds = New Data.DataSet
            dtVarL2 = New DataTable
            dtVarL3 = New DataTable
            dtVarL4 = New DataTable
            dtTB = New DataTable
            dtCOA = New DataTable
            dtCOAL2List = New DataTable
            dtCOAL3List = New DataTable
            dtCOAL4List = New DataTable

            ' To retrieve empty datatable
            With lDSExport
                ' When the export set has no tables, the empty DataTables created above are used
                ' instead. They have no columns, so the copy below would fail and return False.
                If .Tables.Count > 0 Then
                    dtVarL2 = .Tables.Item(.Tables.IndexOf("dtExportVarL2"))
                    dtVarL3 = .Tables.Item(.Tables.IndexOf("dtExportVarL3"))
                    dtVarL4 = .Tables.Item(.Tables.IndexOf("dtExportVarL4"))
                    dtTB = .Tables.Item(.Tables.IndexOf("dtExportTB"))
                    dtCOA = .Tables.Item(.Tables.IndexOf("dtExportCOA"))
                    dtCOAL2List = .Tables.Item(.Tables.IndexOf("dtExportCOAL2List"))
                    dtCOAL3List = .Tables.Item(.Tables.IndexOf("dtExportCOAL3List"))
                    dtCOAL4List = .Tables.Item(.Tables.IndexOf("dtExportCOAList"))
                End If
            End With


            ' Rows are cleared again here, so reused tables never carry rows from an earlier
            ' entity. The columns defined by gf_ClearDatatable are kept.
            dtVarL2.Rows.Clear()
            dtVarL3.Rows.Clear()
            dtVarL4.Rows.Clear()
            dtTB.Rows.Clear()
            dtCOA.Rows.Clear()
            dtCOAL2List.Rows.Clear()
            dtCOAL3List.Rows.Clear()
            dtCOAL4List.Rows.Clear()

            paramGroupCode = New Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New Data.SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            paramFin_CompareVer_Code = New Data.SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            paramRemoveZero = New Data.SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramHideCOAAmt = New Data.SqlClient.SqlParameter("@HideCOAAmt", SqlDbType.Bit)
            paramHideVar = New Data.SqlClient.SqlParameter("@HideVar", SqlDbType.Bit)
            paramHideNetVar = New Data.SqlClient.SqlParameter("@HideNetVar", SqlDbType.Bit)

            paramGroupCode.Value = FMergeBusiness.clsData.GroupId
            paramEntityCode.Value = sEntityCode
            ' The period key is read from the period lookup's Fin_Period_Code column, not from its
            ' display text.
            paramFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paramFin_CompareVer_Code.Value = sFin_CompareVer_Code
            ' Zero-amount removal is always turned off here. Only the three hide options come from
            ' the check boxes.
            paramRemoveZero.Value = 0
            paramHideCOAAmt.Value = chkHideCOAAmt.Checked
            paramHideVar.Value = chkHideVar.Checked
            paramHideNetVar.Value = chkHideNetVar.Checked

            ds = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Compare_VarRpt", paramGroupCode, paramEntityCode, paramFinPeriodCode, paramFin_CompareVer_Code, paramRemoveZero, paramHideCOAAmt, paramHideVar, paramHideNetVar)

            With ds
                If .Tables.Count > 0 Then
                    ' Any count other than eight is treated as an error, even when some tables
                    ' came back. The copy blocks below would otherwise look up names that were
                    ' never assigned.
                    If .Tables.Count = 8 Then
                        For i = 0 To .Tables.Count - 1
                            ' Naming the tables by position lets the copy blocks address them by
                            ' name. Changing the order of the result sets in the procedure would
                            ' swap the data between sheets.
                            If i = 0 Then .Tables(i).TableName = "VarL2"
                            If i = 1 Then .Tables(i).TableName = "VarL3"
                            If i = 2 Then .Tables(i).TableName = "VarL4"
                            If i = 3 Then .Tables(i).TableName = "TB"
                            If i = 4 Then .Tables(i).TableName = "COA"
                            If i = 5 Then .Tables(i).TableName = "COAL2"
                            If i = 6 Then .Tables(i).TableName = "COAL3"
                            If i = 7 Then .Tables(i).TableName = "COAL4"
                        Next
                    Else
                        sErrorMsg = "Error occur while retrieve report data"
                        Return False
                    End If
                Else
                    sErrorMsg = "Error occur while retrieve report data"
                    Return False
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    dtrow = Nothing
                    If .Tables("VarL2").Rows.Count > 0 Then
                        For i = 0 To .Tables("VarL2").Rows.Count - 1
                            ' Each field is copied by column name. A column missing from the
                            ' procedure result throws, and the handler then returns False with
                            ' that message.
                            dtrow = dtVarL2.NewRow
                            dtrow("Fin_COA_LevelTwo_Code") = .Tables("VarL2").Rows(i).Item("Fin_COA_LevelTwo_Code")
                            dtrow("COA_LevelTwo_Code") = .Tables("VarL2").Rows(i).Item("COA_LevelTwo_Code")
                            dtrow("Level2") = .Tables("VarL2").Rows(i).Item("Level2")
                            dtrow("L2Amt") = .Tables("VarL2").Rows(i).Item("L2Amt")
                            dtrow("Fin_COA_LevelThree_Code") = .Tables("VarL2").Rows(i).Item("Fin_COA_LevelThree_Code")
                            dtrow("COA_LevelThree_Code") = .Tables("VarL2").Rows(i).Item("COA_LevelThree_Code")
                            dtrow("Level3") = .Tables("VarL2").Rows(i).Item("Level3")
                            dtrow("L3Amt") = .Tables("VarL2").Rows(i).Item("L3Amt")
                            dtrow("Fin_COA_Code") = .Tables("VarL2").Rows(i).Item("Fin_COA_Code")
                            dtrow("COA_Code") = .Tables("VarL2").Rows(i).Item("COA_Code")
                            dtrow("Level4") = .Tables("VarL2").Rows(i).Item("Level4")
                            dtrow("L4Amt") = .Tables("VarL2").Rows(i).Item("L4Amt")
                            dtrow("AccSource") = .Tables("VarL2").Rows(i).Item("AccSource")
                            dtrow("Description") = .Tables("VarL2").Rows(i).Item("Description")
                            dtrow("TBAmt") = .Tables("VarL2").Rows(i).Item("TBAmt")
                            dtrow("ExpAmt") = .Tables("VarL2").Rows(i).Item("ExpAmt")
                            dtrow("Edit") = .Tables("VarL2").Rows(i).Item("Edit")
                            dtrow("Variance") = .Tables("VarL2").Rows(i).Item("Variance")
                            dtrow("Adj") = .Tables("VarL2").Rows(i).Item("Adj")
                            dtrow("NetVar") = .Tables("VarL2").Rows(i).Item("NetVar")
                            ' The row must be added after all its fields are set, because NewRow
                            ' only creates a row with the table's schema.
                            dtVarL2.Rows.Add(dtrow)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    dtrow2 = Nothing
                    If .Tables("VarL3").Rows.Count > 0 Then
                        For i = 0 To .Tables("VarL3").Rows.Count - 1
                            dtrow2 = dtVarL3.NewRow
                            dtrow2("Fin_COA_LevelThree_Code") = .Tables("VarL3").Rows(i).Item("Fin_COA_LevelThree_Code")
                            dtrow2("COA_LevelThree_Code") = .Tables("VarL3").Rows(i).Item("COA_LevelThree_Code")
                            dtrow2("Level3") = .Tables("VarL3").Rows(i).Item("Level3")
                            dtrow2("L3Amt") = .Tables("VarL3").Rows(i).Item("L3Amt")
                            dtrow2("Fin_COA_LevelTwo_Code") = .Tables("VarL3").Rows(i).Item("Fin_COA_LevelTwo_Code")
                            dtrow2("Fin_COA_Code") = .Tables("VarL3").Rows(i).Item("Fin_COA_Code")
                            dtrow2("COA_Code") = .Tables("VarL3").Rows(i).Item("COA_Code")
                            dtrow2("Level4") = .Tables("VarL3").Rows(i).Item("Level4")
                            dtrow2("L4Amt") = .Tables("VarL3").Rows(i).Item("L4Amt")
                            dtrow2("AccSource") = .Tables("VarL3").Rows(i).Item("AccSource")
                            dtrow2("Description") = .Tables("VarL3").Rows(i).Item("Description")
                            dtrow2("TBAmt") = .Tables("VarL3").Rows(i).Item("TBAmt")
                            dtrow2("ExpAmt") = .Tables("VarL3").Rows(i).Item("ExpAmt")
                            dtrow2("Edit") = .Tables("VarL3").Rows(i).Item("Edit")
                            dtrow2("Variance") = .Tables("VarL3").Rows(i).Item("Variance")
                            dtrow2("Adj") = .Tables("VarL3").Rows(i).Item("Adj")
                            dtrow2("NetVar") = .Tables("VarL3").Rows(i).Item("NetVar")
                            dtVarL3.Rows.Add(dtrow2)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    dtrow3 = Nothing
                    If .Tables("VarL4").Rows.Count > 0 Then
                        For i = 0 To .Tables("VarL4").Rows.Count - 1
                            dtrow3 = dtVarL4.NewRow
                            dtrow3("Fin_COA_Code") = .Tables("VarL4").Rows(i).Item("Fin_COA_Code")
                            dtrow3("COA_Code") = .Tables("VarL4").Rows(i).Item("COA_Code")
                            dtrow3("Level4") = .Tables("VarL4").Rows(i).Item("Level4")
                            dtrow3("Fin_COA_LevelThree_Code") = .Tables("VarL4").Rows(i).Item("Fin_COA_LevelThree_Code")
                            dtrow3("L4Amt") = .Tables("VarL4").Rows(i).Item("L4Amt")
                            dtrow3("AccSource") = .Tables("VarL4").Rows(i).Item("AccSource")
                            dtrow3("Description") = .Tables("VarL4").Rows(i).Item("Description")
                            dtrow3("TBAmt") = .Tables("VarL4").Rows(i).Item("TBAmt")
                            dtrow3("ExpAmt") = .Tables("VarL4").Rows(i).Item("ExpAmt")
                            dtrow3("Variance") = .Tables("VarL4").Rows(i).Item("Variance")
                            dtrow3("Adj") = .Tables("VarL4").Rows(i).Item("Adj")
                            dtrow3("NetVar") = .Tables("VarL4").Rows(i).Item("NetVar")
                            dtVarL4.Rows.Add(dtrow3)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    dtrow4 = Nothing
                    If .Tables("TB").Rows.Count > 0 Then
                        For i = 0 To .Tables("TB").Rows.Count - 1
                            dtrow4 = dtTB.NewRow
                            dtrow4("AccSource") = .Tables("TB").Rows(i).Item("AccSource")
                            dtrow4("Description") = .Tables("TB").Rows(i).Item("Description")
                            dtrow4("Debit") = .Tables("TB").Rows(i).Item("Debit")
                            dtrow4("Credit") = .Tables("TB").Rows(i).Item("Credit")
                            dtTB.Rows.Add(dtrow4)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    dtrow5 = Nothing
                    If .Tables("COA").Rows.Count > 0 Then
                        For i = 0 To .Tables("COA").Rows.Count - 1
                            dtrow5 = dtCOA.NewRow
                            dtrow5("AccSource") = .Tables("COA").Rows(i).Item("AccSource")
                            dtrow5("Description") = .Tables("COA").Rows(i).Item("Description")
                            dtrow5("Fin_COA_Code") = .Tables("COA").Rows(i).Item("Fin_COA_Code")
                            dtrow5("Fin_COA_LevelThree_Code") = .Tables("COA").Rows(i).Item("Fin_COA_LevelThree_Code")
                            dtrow5("Fin_COA_LevelTwo_Code") = .Tables("COA").Rows(i).Item("Fin_COA_LevelTwo_Code")
                            dtrow5("COA_Code") = .Tables("COA").Rows(i).Item("COA_Code")
                            dtrow5("Level4") = .Tables("COA").Rows(i).Item("Level4")
                            dtrow5("iMapped") = .Tables("COA").Rows(i).Item("iMapped")
                            dtrow5("TBAmt") = .Tables("COA").Rows(i).Item("TBAmt")
                            dtCOA.Rows.Add(dtrow5)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    If .Tables("COAL2").Rows.Count > 0 Then
                        For i = 0 To .Tables("COAL2").Rows.Count - 1
                            ' dtrow is reused from the VarL2 copy. That is allowed because each
                            ' NewRow call returns a fresh row of the target table.
                            dtrow = dtCOAL2List.NewRow
                            dtrow("COA_LevelTwo_Code") = .Tables("COAL2").Rows(i).Item("COA_LevelTwo_Code")
                            dtrow("Description") = .Tables("COAL2").Rows(i).Item("Description")
                            dtCOAL2List.Rows.Add(dtrow)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    If .Tables("COAL3").Rows.Count > 0 Then
                        For i = 0 To .Tables("COAL3").Rows.Count - 1
                            dtrow2 = dtCOAL3List.NewRow
                            dtrow2("COA_LevelThree_Code") = .Tables("COAL3").Rows(i).Item("COA_LevelThree_Code")
                            dtrow2("Description") = .Tables("COAL3").Rows(i).Item("Description")
                            dtCOAL3List.Rows.Add(dtrow2)
                        Next
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    If .Tables("COAL4").Rows.Count > 0 Then
                        For i = 0 To .Tables("COAL4").Rows.Count - 1
                            ' The level-four list is copied into the table named dtExportCOAList,
                            ' looked up earlier under that exact name.
                            dtrow5 = dtCOAL4List.NewRow
                            dtrow5("COA_Code") = .Tables("COAL4").Rows(i).Item("COA_Code")
                            dtrow5("Description") = .Tables("COAL4").Rows(i).Item("Description")

                            dtCOAL4List.Rows.Add(dtrow5)
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any failure while copying returns False with the exception message. Rows already
            ' added stay in the shared tables until the next clear.
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the current user group may run the process form registered as
    ''' "CompareModuleRpt". The first assignment is always replaced by that check's result, and an
    ''' exception gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("CompareModuleRpt", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
End Class
