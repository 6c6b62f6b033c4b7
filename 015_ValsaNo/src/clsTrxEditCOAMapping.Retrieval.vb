' Loads, saves and deletes the database rows behind one edit-COA-mapping record, keyed by its
' Fin_EditCOAMapping_Code, and moves their values into or out of form controls and data tables
' passed in by reference. Saving uses stored procedures: one call for the extra display options
' and one call per level-4 note row. Loading runs the main query, then the extra query, then the
' detail stored procedure, in that order, because grid loading and row hiding read the lookups and
' check boxes filled earlier. Deleting always removes detail rows; when bAll is set it also writes
' an audit entry and removes the main row inside one transaction.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports DrateTix.FMerge_DataGridView

Partial Public Class clsTrxEditCOAMapping
    Inherits FMergeBusiness.clsData

#Region "Private Sub/Function"

    ''' <summary>
    ''' Writes every row of dtblL4Note through the note-insert procedure, all under the same mapping
    ''' code. It returns True when the table is empty. It returns False if any call throws, without
    ''' reporting the error.
    ''' </summary>
    Private Function pf_SaveL4Note(ByRef sFinCode As String, ByRef dtblL4Note As DataTable) As Boolean
        Try
            ' The result is set to True first, so it stays True unless the Catch below runs.
            pf_SaveL4Note = True

            Dim sStoreProc As String = "Finproc_Trx_EditCOAMapping_NoteL4Insert"

            Dim pParamFinCode As SqlClient.SqlParameter
            Dim pParamCOACode As SqlClient.SqlParameter
            Dim pParamNote As SqlClient.SqlParameter

            ' The three parameter objects are created once and reused for every row; only their
            ' values change inside the loop.
            pParamFinCode = New SqlClient.SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            pParamCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            pParamNote = New SqlClient.SqlParameter("@Note", SqlDbType.NVarChar, 255)

            With dtblL4Note
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        ' sFinCode is a string placed in an Int parameter, so ADO.NET converts it
                        ' when the command runs. A non-numeric code fails there and sends control
                        ' to the Catch.
                        pParamFinCode.Value = sFinCode
                        pParamCOACode.Value = .Rows(iRow)("Fin_COA_Code")
                        ' The note is trimmed before binding. Because the parameter has a size of
                        ' 255, ADO.NET sends at most 255 characters.
                        pParamNote.Value = Trim(IsDBStrNull(.Rows(iRow)("Note")))

                        ' Each row is a separate call. If row 3 of 5 throws, rows 1 and 2 have
                        ' already been sent, and rows 4 and 5 are skipped.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, pParamFinCode, pParamCOACode, pParamNote)
                    Next
                End If
            End With

        Catch ex As Exception
            ' The failure is only reported through the return value. The caller must check it,
            ' because no error handler is called here.
            pf_SaveL4Note = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the trial-balance type, mapping sort order and eleven hide flags as one row through a
    ''' single stored procedure call. The values are read straight from the controls passed in, so
    ''' those controls must hold their final values before this is called.
    ''' </summary>
    Private Function pf_SaveExtra(ByRef sFinCode As String, ByRef cboTBType As DrateTix.FMerge_LookUp, ByRef cboMappingSort As DrateTix.FMerge_LookUp, ByRef chkMapHideMap As CheckBox, ByRef chkL2NetVar As CheckBox, _
                        ByRef chkL2VarZero As CheckBox, ByRef chkL3NetVar As CheckBox, ByRef chkL3VarZero As CheckBox, ByRef chkL4NetVar As CheckBox, ByRef chkL4VarZero As CheckBox, ByRef chkL2HideTB As CheckBox, ByRef chkL3HideTB As CheckBox, _
                        ByRef chkL4HideTB As CheckBox) As Boolean
        Try
            pf_SaveExtra = True

            Dim sStoreProc As String = "Finproc_Trx_EditCOAMapping_ExtraInsert"

            Dim pParamFinEditCOAMappingCode As SqlClient.SqlParameter
            Dim pParamTBTYpe As SqlClient.SqlParameter
            Dim pParamMappingSort As SqlClient.SqlParameter
            Dim pParamHideMapCode As SqlClient.SqlParameter
            Dim pParamHideL2NetVar As SqlClient.SqlParameter
            Dim pParamHideL2VarZero As SqlClient.SqlParameter
            Dim pParamHideL3NetVar As SqlClient.SqlParameter
            Dim pParamHideL3VarZero As SqlClient.SqlParameter
            Dim pParamHideL4NetVar As SqlClient.SqlParameter
            Dim pParamHideL4VarZero As SqlClient.SqlParameter
            Dim pParamHideL2TBAmt As SqlClient.SqlParameter
            Dim pParamHideL3TBAmt As SqlClient.SqlParameter
            Dim pParamHideL4TBAmt As SqlClient.SqlParameter

            pParamFinEditCOAMappingCode = New SqlClient.SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            pParamTBTYpe = New SqlClient.SqlParameter("@TBType", SqlDbType.Int)
            pParamMappingSort = New SqlClient.SqlParameter("@MappingSort", SqlDbType.Int)
            pParamHideMapCode = New SqlClient.SqlParameter("@HideMapCode", SqlDbType.Bit)
            pParamHideL2NetVar = New SqlClient.SqlParameter("@HideL2NetVar", SqlDbType.Bit)
            pParamHideL2VarZero = New SqlClient.SqlParameter("@HideL2VarZero", SqlDbType.Bit)
            pParamHideL3NetVar = New SqlClient.SqlParameter("@HideL3NetVar", SqlDbType.Bit)
            pParamHideL3VarZero = New SqlClient.SqlParameter("@HideL3VarZero", SqlDbType.Bit)
            pParamHideL4NetVar = New SqlClient.SqlParameter("@HideL4NetVar", SqlDbType.Bit)
            pParamHideL4VarZero = New SqlClient.SqlParameter("@HideL4VarZero", SqlDbType.Bit)
            pParamHideL2TBAmt = New SqlClient.SqlParameter("@HideL2TBAmt", SqlDbType.Bit)
            pParamHideL3TBAmt = New SqlClient.SqlParameter("@HideL3TBAmt", SqlDbType.Bit)
            pParamHideL4TBAmt = New SqlClient.SqlParameter("@HideL4TBAmt", SqlDbType.Bit)

            pParamFinEditCOAMappingCode.Value = sFinCode
            ' The lookup values are read from each lookup's "ParameterID" column. This mirrors
            ' gf_RetrieveRecord, which sets them back by the same column.
            pParamTBTYpe.Value = cboTBType.Text("ParameterID")
            pParamMappingSort.Value = cboMappingSort.Text("ParameterID")
            ' Each check box's Checked value goes into a Bit parameter, so a ticked box is stored
            ' as 1 and an unticked box as 0.
            pParamHideMapCode.Value = chkMapHideMap.Checked
            pParamHideL2NetVar.Value = chkL2NetVar.Checked
            pParamHideL2VarZero.Value = chkL2VarZero.Checked
            pParamHideL3NetVar.Value = chkL3NetVar.Checked
            pParamHideL3VarZero.Value = chkL3VarZero.Checked
            pParamHideL4NetVar.Value = chkL4NetVar.Checked
            pParamHideL4VarZero.Value = chkL4VarZero.Checked
            pParamHideL2TBAmt.Value = chkL2HideTB.Checked
            pParamHideL3TBAmt.Value = chkL3HideTB.Checked
            pParamHideL4TBAmt.Value = chkL4HideTB.Checked

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, pParamFinEditCOAMappingCode, pParamTBTYpe, pParamMappingSort, pParamHideMapCode, pParamHideL2NetVar, pParamHideL2VarZero, _
                                      pParamHideL3NetVar, pParamHideL3VarZero, pParamHideL4NetVar, pParamHideL4VarZero, pParamHideL2TBAmt, pParamHideL3TBAmt, pParamHideL4TBAmt)

        Catch ex As Exception
            ' As with pf_SaveL4Note, an exception is turned into False with no error report.
            pf_SaveExtra = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the ByRef strings with the record's code, entity code and name, period code and fiscal
    ''' period. It reads these by joining the main table to the entity and period tables, limited to
    ''' the current GroupId. It is used by gf_DeleteRecord to gather audit-trail details.
    ''' </summary>
    Private Function gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sEntityCode As String, ByRef sEntity As String, ByRef sFin_Period_Code As String, _
                    ByRef sFiscalPeriod As String) As Boolean
        Try

            Dim dtsData As New System.Data.DataSet
            Dim dtTable As DataTable
            Dim sSql As String

            ' Single quotes in sFinCode are doubled before the value is placed inside the quoted
            ' literal. GroupId is inserted as it stands.
            sSql = "SELECT A.Code, C.Fin_Entity_Main_Code, C.Description AS Entity, A.Fin_Period_Code, FiscalPeriod " & _
                    "FROM Trx_EditCOAMapping_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_Entity_Main C WITH (NOLOCK) ON  " & _
                    "    A.EntityCode = C.Fin_Entity_Main_Code  " & _
                    "    INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code" & _
                    " WHERE A.GroupCode = '" & GroupId & "' AND Fin_EditCOAMapping_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dtsData = gf_ExecuteDataset(sSql)

            With dtsData
                ' If the query returns no table or no row, the ByRef outputs keep whatever the
                ' caller passed in. In gf_DeleteRecord those are empty strings.
                If .Tables.Count > 0 Then
                    dtTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        ' Only the first matching row is read. Any exception, such as a DBNull in
                        ' one of these columns, is caught and ignored, and the outputs assigned
                        ' before it remain set.
                        sCode = dtTable.Rows(0)("Code")
                        sEntityCode = dtTable.Rows(0)("Fin_Entity_Main_Code")
                        sEntity = dtTable.Rows(0)("Entity")
                        sFin_Period_Code = dtTable.Rows(0)("Fin_Period_Code")
                        sFiscalPeriod = dtTable.Rows(0)("FiscalPeriod")

                    End If

                    dtTable = Nothing
                End If
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Deletes the detail rows for a mapping. When bAll is True, it also writes a Delete audit
    ''' entry and deletes the main row, all inside one transaction that is committed on success and
    ''' rolled back on an exception. When bAll is False, no transaction is begun or ended here and
    ''' only the detail rows are removed.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim pParamFinCode As SqlClient.SqlParameter
        Dim sCode As String = ""
        Dim sAuditTrailEntityCode As String = ""
        Dim sAuditTrailEntity As String = ""
        Dim sAuditTrailFinPeriodCode As String = ""
        Dim sAuditTrailFinPeriodDescription As String = ""
        Dim sSqlStatement As String
        Dim sFinYear As String = ""
        Dim sFinPeriodCode As String = ""
        Try
            ' An empty code leaves before any work, so the function returns its default value of
            ' False.
            If sFinCode = "" Then
                Exit Function
            End If

            If bAll Then
                gf_BeginTrans()
            End If

            'initialize parameter for stored procedure - key parameter only
            pParamFinCode = New SqlClient.SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            ' The same key parameter is used for both the detail delete and the main delete.
            pParamFinCode.Value = sFinCode

            'DELETE TRX_EDITCOAMAPPING_DETAIL under TX_EDITCOAMAPPING_MAIN 
            sSqlStatement = "Finproc_Trx_EditCOAMapping_DetailDelete"

            ' Detail rows are deleted first, whatever the value of bAll.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStatement, pParamFinCode)


            If bAll Then ' usually when user delete this record manually not in batch

                ' The main record is read here, before the main row is deleted below, because the
                ' audit entry needs its code, entity name and period.
                gf_RetrieveExistingRecord(sFinCode, sCode, sAuditTrailEntityCode, sAuditTrailEntity, sAuditTrailFinPeriodCode, _
                    sAuditTrailFinPeriodDescription)
                ' The audit entry needs the financial year and period code, which are filled from
                ' the period code read by the previous call.
                gs_RetrieveFinancialYearNPeriod(sAuditTrailFinPeriodCode, sFinYear, sFinPeriodCode)

                'insert for audit trail
                'Insert this before save so that the Date created will be correct
                If gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", sAuditTrailEntity, "", "", sFinYear, sFinPeriodCode, "", "Delete", True, "") = False Then
                    ' If the audit insert fails, the function returns False before the main row is
                    ' deleted.
                    gf_DeleteRecord = False
                    Exit Function
                End If

                'DELETE TRX_EDITCOAMAPPING_MAIN 
                sSqlStatement = "Finproc_Trx_EditCOAMapping_MainDelete"

                ' Runs under the transaction begun above.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStatement, pParamFinCode)

            End If

            If bAll Then
                gf_CommitTrans()
            End If

            ' Reached only when every step has run without throwing.
            gf_DeleteRecord = True

        Catch ex As Exception
            ' The rollback runs only when this call began the transaction.
            If bAll Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the whole edit form for one mapping code. It fills the header controls from the
    ''' main row and the option controls from the extra row. It then resets and rebuilds the grids
    ''' and data tables, fills them from the detail procedure, applies row hiding, and shows the tab
    ''' control on the TB comparison tab. It returns False on an exception, and also when the detail
    ''' tables cannot be initialized.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, _
                    ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtEffectiveYear As DrateTix.FMerge_TextBox, ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, ByRef lblEffectivePeriod As Label, ByRef cboTBType As DrateTix.FMerge_LookUp, _
                    ByRef cboMappingSort As DrateTix.FMerge_LookUp, ByRef chkMapHideMap As CheckBox, ByRef chkL2NetVar As CheckBox, ByRef chkL2VarZero As CheckBox, ByRef chkL3NetVar As CheckBox, ByRef chkL3VarZero As CheckBox, ByRef chkL4NetVar As CheckBox, ByRef chkL4VarZero As CheckBox, ByRef chkL2HideTB As CheckBox, ByRef chkL3HideTB As CheckBox, ByRef chkL4HideTB As CheckBox, _
                    ByRef dgvTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgvMapping As DrateTix.FMerge_DataGridViewEntry, ByRef dgvLevel2 As DrateTix.FMerge_DataGridViewEntry, ByRef dgvLevel3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgvLevel4 As DrateTix.FMerge_DataGridViewEntry, _
                    ByRef dgvMappingDetail As DrateTix.FMerge_DataGridViewEntry, ByRef dgvLevel2Detail As DrateTix.FMerge_DataGridViewEntry, ByRef dgvL2L3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgvLevel3Detail As DrateTix.FMerge_DataGridViewEntry, ByRef dgvL3L4 As DrateTix.FMerge_DataGridViewEntry, ByRef dgvLevel4Detail As DrateTix.FMerge_DataGridViewEntry, _
                    ByRef dtblTB As DataTable, ByRef dtblMapping As DataTable, ByRef dtblSysAmt As DataTable, ByRef dtblL2 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL4 As DataTable, ByRef dtblL2Note As DataTable, ByRef dtblL3Note As DataTable, ByRef dtblL4Note As DataTable, _
                    ByRef txtTBDebit As DrateTix.FMerge_NumberBox, ByRef txtTBCredit As DrateTix.FMerge_NumberBox, ByRef txtTBNet As DrateTix.FMerge_NumberBox, ByRef iMappingDGVSelectRowIndex As Integer, ByRef iL2DGVSelectRowIndex As Integer, ByRef iL3DGVSelectRowIndex As Integer, ByRef iL4DGVSelectRowIndex As Integer, ByRef tabEditCOA As TabControl) As Boolean

        Dim dtsData As New System.Data.DataSet

        Dim pParamGroupCode As SqlClient.SqlParameter
        Dim pParamFinCode As SqlClient.SqlParameter

        Try

            'retrieve default defined record for selected entity
            Dim sSql As String

            ' Quotes in the code are doubled so that the value stays inside its string literal.
            sSql = "SELECT * FROM Trx_EditCOAMapping_Main WITH (NOLOCK) WHERE Fin_EditCOAMapping_Code = '" & Replace(sFinCode, "'", "''") & "'"

            'retrieve main record
            dtsData = gf_ExecuteDataset(sSql)

            With dtsData
                ' Lookups are set up once a table comes back, even if it has no rows. With no row,
                ' the header controls keep those initial states and loading continues.
                If .Tables.Count > 0 Then

                    'initialize tab
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboMappingSort, cboTBType)

                    Dim dtTable As DataTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        Dim drRow As DataRow = dtTable.Rows(0)

                        txtCode.Text = IsDBStrNull(drRow("Code"))
                        txtDescription.Text = IsDBStrNull(drRow("Description"))
                        ' ReturnID selects the lookup item whose given key column matches the
                        ' stored value. Entity and period are then locked so that a loaded record
                        ' keeps them; the effective period is built from the chosen entity and
                        ' period.
                        cboEntity.ReturnID(Trim(IsDBStrNull(drRow("EntityCode"))), "Fin_Entity_Main_Code")
                        cboEntity.Enabled = False
                        cboPeriod.ReturnID(Trim(IsDBStrNull(drRow("Fin_Period_Code"))), "Fin_Period_Code")
                        cboPeriod.Enabled = False

                        ' format Effective period
                        gf_IntializeEffectivePeriod(txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod, cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod)

                        drRow = Nothing
                    End If

                    dtTable = Nothing
                End If

            End With

            'retrieve extra record
            sSql = "SELECT * FROM Trx_EditCOAMapping_Extra WITH (NOLOCK) WHERE Fin_EditCOAMapping_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ' The previous dataset is disposed before the variable is pointed at the next query's
            ' result.
            dtsData.Dispose()
            dtsData = gf_NewExecuteDataset(sSql)

            With dtsData
                If .Tables.Count > 0 Then

                    Dim dtTable As DataTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        Dim drRow As DataRow = dtTable.Rows(0)

                        ' TB type and mapping sort are selected through the same "ParameterID"
                        ' column that pf_SaveExtra reads when saving.
                        cboTBType.ReturnID(drRow("TBType"), "ParameterID")
                        cboMappingSort.ReturnID(drRow("MappingSort"), "ParameterID")
                        ' With Option Strict Off, each column value is converted to Boolean when
                        ' it is assigned. A DBNull in any flag column throws, which ends the load
                        ' through the Catch.
                        chkMapHideMap.Checked = drRow("HideMapCode")
                        chkL2NetVar.Checked = drRow("HideL2NetVar")
                        chkL2VarZero.Checked = drRow("HideL2VarZero")
                        chkL3NetVar.Checked = drRow("HideL3NetVar")
                        chkL3VarZero.Checked = drRow("HideL3VarZero")

                        chkL4NetVar.Checked = drRow("HideL4NetVar")
                        chkL4VarZero.Checked = drRow("HideL4VarZero")
                        chkL2HideTB.Checked = drRow("HideL2TBAmt")

                        chkL3HideTB.Checked = drRow("HideL3TBAmt")
                        chkL4HideTB.Checked = drRow("HideL4TBAmt")
                        drRow = Nothing
                    End If
                    dtTable = Nothing
                End If
            End With

            'Set grid to visible = false
            gf_Initializeform(dgvTB, dgvMapping, dgvLevel2, dgvLevel3, dgvLevel4)
            ' Every detail grid is reset before any data is loaded, so no rows from a previously
            ' loaded record remain.
            gf_InitializeDGVMapDetail(dgvMappingDetail)
            gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
            gf_InitializeDGVL2L3(dgvL2L3)
            gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
            gf_InitializeDGVL3L4(dgvL3L4)
            gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)


            ' The nine data tables are rebuilt here, before the detail procedure fills them.
            gf_BuildDataTable(dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note)

            'initialize selected row index variables
            iMappingDGVSelectRowIndex = 0
            ' All four selected-row indexes are reset to 0, since they are passed by reference to
            ' the row-visibility calls below.
            iL2DGVSelectRowIndex = 0
            iL3DGVSelectRowIndex = 0
            iL4DGVSelectRowIndex = 0

            sSql = ""
            pParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pParamFinCode = New SqlClient.SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)

            ' Both parameters are Int, so GroupId and sFinCode are converted from their current
            ' types when the procedure runs.
            pParamGroupCode.Value = GroupId
            pParamFinCode.Value = sFinCode

            dtsData.Dispose()
            dtsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_EditCOAMapping_DetailRetrieve", pParamGroupCode, pParamFinCode)

            ' gf_InitializeDTBLDetail distributes the procedure's result sets across the nine
            ' tables. If it fails, the function returns False with the grids already cleared but
            ' not yet loaded.
            If gf_InitializeDTBLDetail(dtsData, sSql, dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note) = False Then
                gf_RetrieveRecord = False
                Exit Function
            End If

            'load TB datatable to datagridview
            pclsCommonCode.gf_InitializeDGVTB(dgvTB, dtblTB)
            ' The debit, credit and net totals are computed from the TB grid after it has been
            ' loaded.
            pclsCommonCode.gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)

            'load Mapping to datagridview
            gf_InitializeDGVMapping(dgvMapping, cboMappingSort, dtblMapping)
            ' The mapping grid is sorted by cboMappingSort and filtered by chkMapHideMap. Both
            ' were set from the extra row, so this must run after that block.
            pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)

            'load L2 to datagridview
            gf_InitializeDGVL2(dgvLevel2, dtblL2)
            ' The level number (2, 3, 4) and that level's two hide check boxes decide which
            ' account rows stay visible.
            gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2NetVar, iL2DGVSelectRowIndex, 2, chkL2VarZero)

            'load L3 to datagridview
            gf_InitializeDGVL3(dgvLevel3, dtblL3)
            gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3NetVar, iL3DGVSelectRowIndex, 3, chkL3VarZero)

            'load L4 to datagridview
            gf_InitializeDGVL4(dgvLevel4, dtblL4)
            gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4NetVar, iL4DGVSelectRowIndex, 4, chkL4VarZero)

            ' Selection is cleared on all five grids so that the form opens with no highlighted
            ' row.
            dgvTB.ClearSelection()
            dgvMapping.ClearSelection()
            dgvLevel2.ClearSelection()
            dgvLevel3.ClearSelection()
            dgvLevel4.ClearSelection()

            ' The tab control is shown only after everything has loaded, and it opens on the TB
            ' comparison tab.
            tabEditCOA.Visible = True
            tabEditCOA.SelectTab("TabCompareTB")

            gf_RetrieveRecord = True
        Catch ex As Exception
            ' The error is reported through the shared handler before the function returns False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' True (the default) checks save permission and False delete permission, both for the "COAMapping"
    ''' form. An exception is reported without stopping and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(Optional ByRef blnIsSave As Boolean = True) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("COAMapping", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("COAMapping", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the current user group may run batch processing on the "COAMapping" form. An
    ''' exception is reported without stopping and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' The result comes entirely from this check; the True set on the line before is always
            ' overwritten.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("COAMapping", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region


End Class
