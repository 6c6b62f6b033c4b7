' Maintains budget reporting groups for the current group id: each one has a code, a description
' and a set of entities chosen by ticking rows in a grid. Forms load a summary grid through a
' stored procedure and an entity picker through a query. Input is validated for blanks, stray
' spaces, duplicate code or description (excluding the record being edited) and at least one
' ticked entity. Saving runs inside one transaction: an update first clears the detail rows and
' then updates the main row, while an insert gets the new key from an output parameter, and either
' way the ticked entities are written back as detail rows before commit. Deletion checks three
' budget tables for references, then removes detail rows, exclusion rows and the main row with an
' audit entry; with bAll False it relies on a transaction the caller has already opened.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports DralaNorBusiness

''' <summary>
''' Reads clsData.GroupId, intGroupId, intLoginId and UserGroupId as shared state, so every query
''' and stored procedure here is scoped to the current group and user; the overloads below carry the
''' working behaviour.
''' </summary>
Public Class clsReportingGroup

    Inherits clsData


#Region "Constructor"

#End Region

#Region "Procedures"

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
    ''' Fills the summary grid from the main-select stored procedure, passing the current group as
    ''' an Int parameter, and binds the first returned table directly.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Dim ds As DataSet
        Dim ph_GroupCode As New SqlClient.SqlParameter()
        Dim strSp As String

        Try
            strSp = "Finproc_M_BudgetReportingGroup_MainSelect"
            ph_GroupCode.ParameterName = "@GroupCode"
            ph_GroupCode.SqlDbType = SqlDbType.Int
            ph_GroupCode.Value = clsData.GroupId

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet( _
                                                Data.CommandType.StoredProcedure, _
                                                strSp, _
                                                New SqlClient.SqlParameter() {ph_GroupCode} _
                                            )

            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()

                ' Columns are looked up by name, so the procedure's result must contain
                ' Fin_BudgetReportingCode and ReportingGroupCode; a missing column yields Nothing
                ' here, the property access throws, and the catch passes the error to the handler.
                .Columns("Fin_BudgetReportingCode").Visible = False
                .Columns("ReportingGroupCode").HeaderText = "Reporting Group Code"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the entity picker: bound columns from M_Entity_Main for the current group plus an
    ''' unbound "Select" checkbox column; gf_RetrieveRecord calls this again to rebuild the grid
    ''' before ticking saved entities.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView, ByRef sFinCode As String) As Boolean
        Dim strSql As String
        Dim ds As New DataSet
        Dim ch As System.Windows.Forms.DataGridViewCheckBoxColumn

        Try
            ' Clearing first stops a repeat call from leaving an extra "Select" column behind.
            dgvSelectEntity.Columns.Clear()

            ch = New System.Windows.Forms.DataGridViewCheckBoxColumn
            With ch
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With


            ' Fin_Entity_Main_Code is kept in the grid although hidden, because saving and
            ' retrieving match entities by this column.
            strSql = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY Description"
            ds = clsConnection.gf_ExecuteDataset(strSql)

            With dgvSelectEntity
                .DataSource = ds.Tables(0)
                .Refresh()

                .Columns("Fin_Entity_Main_Code").Visible = False
                ' The checkbox is added after DataSource so the bound columns come first; its
                ' cells start out holding Nothing until the user ticks them, which is why later
                ' loops test for Nothing.
                .Columns.Add(ch)
            End With
            ' The grid is made editable so the checkbox can toggle, while Description is locked so
            ' only the selection can change.
            dgvSelectEntity.ReadOnly = False
            dgvSelectEntity.Columns("Description").ReadOnly = True
            dgvSelectEntity.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, setting exactly one
    ''' ErrorProvider message: blank code, blank description, space in code, leading or trailing
    ''' space in description, duplicate code, duplicate description, then no entity ticked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView, ByRef sFinCode As String) As Boolean
        Dim blnValid As Boolean = True
        Dim iCnt, iCntRowCouont As Integer
        Dim strCode, strDesc As String

        Try
            '-- Clears all the Old Errors, and Creates a Blueprint for New Errors --
            ErrorProvider.Clear()
            iCntRowCouont = 0
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If
            strCode = txtCode.Text
            ' Any space fails, not just an outer one: "AB 1" and " AB" both get CodeWithSpace,
            ' since the earlier Trim test only rejects an all-blank code.
            If strCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' The blank case has already returned, so the text is non-empty and both Substring
            ' calls are in range; "  Sales" fails the front check, "Sales " fails the back check,
            ' and inner spaces such as "North Sales" pass.
            If txtDescription.Text.Trim <> "" Then
                strDesc = txtDescription.Text.Substring(0, 1)
                If strDesc = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                strDesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strDesc = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' iType 0 checks the code column and 1 the description column; sFinCode is passed
            ' through so the record being edited does not count as its own duplicate.
            If Not gf_Validate(ErrorProvider, txtCode, sFinCode, 0) Then
                Return False
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) Then
                Return False
            End If

            ' Counts rows whose "Select" cell is Nothing or False; valid only if that count is
            ' below the row count. With 3 rows and one ticked the count is 2, so it passes; an
            ' empty grid gives 0 = 0 and fails with InvalidEntity.
            With dgvSelectEntity
                For iCnt = 0 To .Rows.Count - 1
                    If .Rows.Item(iCnt).Cells("Select").Value Is Nothing Then
                        iCntRowCouont = iCntRowCouont + 1
                    ' Option Strict Off lets the Object cell value be compared with False through
                    ' late binding.
                    ElseIf .Rows.Item(iCnt).Cells("Select").Value = False Then
                        iCntRowCouont = iCntRowCouont + 1
                    End If
                Next

                If iCntRowCouont = .Rows.Count Then
                    ErrorProvider.SetError(dgvSelectEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    Return False
                End If
            End With

            Return blnValid
        Catch ex As Exception
            ' The handler is called with False, and the function then returns blnValid, which is
            ' still True at this point.
            gclsError.gf_ErrorHandler(ex, False)
            Return blnValid
        End Try
    End Function

    ''' <summary>
    ''' Checks whether another main row for the group already uses the text as its code (iType 0) or
    ''' description (otherwise); single quotes are doubled before the text is placed in the query.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Int16) As Boolean
        Dim ds As DataSet
        Dim s_Sql_Chk As String
        Dim strObj As String
        Dim blnValid As Boolean
        Dim dbtbl As DataTable

        Try
            blnValid = True
            '-- Clears all the Old Errors, and Creates a Blueprint for New Errors --
            ErrorProvider.Clear()
            strObj = txtObjext.Text
            strObj = strObj.Replace("'", "''")

            If iType = 0 Then
                ' Scopes by clsData.intGroupId, whereas the other queries in this class use
                ' clsData.GroupId.
                s_Sql_Chk = "SELECT * FROM M_BudgetReportingGroup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.intGroupId & "' AND ReportingGroupCode = '" & strObj & "'"
            Else
                s_Sql_Chk = "SELECT * FROM M_BudgetReportingGroup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.intGroupId & "' AND Description = '" & strObj & "'"
            End If
            ' When editing, the record's own key is excluded: editing key 12 with code "R1" adds
            ' "AND Fin_BudgetReportingCode <> '12'", so only a different row holding "R1" trips
            ' the check.
            If sFinCode <> "" Then
                s_Sql_Chk = s_Sql_Chk + " AND Fin_BudgetReportingCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(s_Sql_Chk)
            With ds
                If .Tables.Count > 0 Then
                    dbtbl = .Tables(0)
                    If dbtbl.Rows.Count > 0 Then
                        If iType = 0 Then
                            ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
                        Else
                            ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                        End If
                        blnValid = False
                        ' The jump and the normal path both end in Return blnValid, so a duplicate
                        ' returns False and no match returns True.
                        GoTo VAL_1
                    End If
                    dbtbl = Nothing
                End If
            End With
            Return blnValid
VAL_1:
            Return blnValid
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return blnValid
        End Try
    End Function

    ''' <summary>
    ''' Saves one reporting group in a single transaction: the branch for insert or update, the
    ''' audit row, the main stored procedure, then the detail rows, and commits only when every step
    ''' succeeds; each failure rolls back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                    ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView, ByRef sFormName As String) As Boolean
        Dim strSPName, strOperation As String
        Dim strFinCode As String

        Dim ph_FinCode As New SqlClient.SqlParameter()
        Dim ph_GroupId As New SqlClient.SqlParameter()
        Dim ph_ReportingGroupCode As New SqlClient.SqlParameter()
        Dim ph_Description As New SqlClient.SqlParameter()
        Dim ph_LoginId As New SqlClient.SqlParameter()
        Dim ph_FinCodeReturn As New SqlClient.SqlParameter()

        Dim strFromValue, strAuditDescription As String

        Try
            gf_SaveRecord = True
            strOperation = ""
            strAuditDescription = ""
            strFromValue = ""

            ph_FinCode.ParameterName = "@Fin_BudgetReportingCode"
            ph_FinCode.SqlDbType = SqlDbType.Int
            ph_GroupId.ParameterName = "@GroupCode"
            ph_GroupId.SqlDbType = SqlDbType.Int
            ph_ReportingGroupCode.ParameterName = "@Code"
            ph_ReportingGroupCode.SqlDbType = SqlDbType.NVarChar
            ph_ReportingGroupCode.Size = 20
            ph_Description.ParameterName = "@Description"
            ph_Description.SqlDbType = SqlDbType.NVarChar
            ph_LoginId.ParameterName = "@LoginId"
            ph_LoginId.SqlDbType = SqlDbType.Int
            ph_FinCodeReturn.ParameterName = "@Fin_BudgetReportingCodeReturn"
            ph_FinCodeReturn.SqlDbType = SqlDbType.Int

            clsConnection.gf_BeginTrans()

            ' An empty sFinCode means a new record; only this branch turns the return-key
            ' parameter into an output parameter.
            If sFinCode = "" Then
                strSPName = "Finproc_M_BudgetReportingGroup_MainInsert"
                ph_FinCodeReturn.Direction = ParameterDirection.Output
                ph_FinCodeReturn.Value = ""
                ' The second assignment overwrites the first, so the output parameter goes in
                ' holding 0.
                ph_FinCodeReturn.Value = 0
                strOperation = "Insert"
            Else
                ' Reads the stored code before anything changes so the audit can record a rename;
                ' "R1" edited to "R2" gives: Code has been change from "R1" to "R2".
                strFromValue = gf_RetrieveRecord(sFinCode)

                If strFromValue <> txtCode.Text Then
                    strAuditDescription = "Code has been change from " & Chr(34) & strFromValue & Chr(34) & " to " & Chr(34) & txtCode.Text & Chr(34)
                End If

                strSPName = "Finproc_M_BudgetReportingGroup_MainUpdate"
                ph_FinCode.Value = sFinCode

                ' Clears the old detail rows with bAll False, so the delete runs inside this
                ' transaction without opening or committing its own; the ticked entities are
                ' written again after the main update.
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strOperation = "Update"
            End If

            ph_GroupId.Value = clsData.GroupId
            ph_ReportingGroupCode.Value = txtCode.Text
            ph_Description.Value = txtDescription.Text
            ph_LoginId.Value = clsData.intLoginId

            ' The audit row is written before the main stored procedure; if it fails, the whole
            ' transaction is rolled back.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                        ph_ReportingGroupCode.Value,
                                        "", "", "", "", "", "", "", "", _
                                        strAuditDescription, strOperation, True, "") Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' On insert ph_FinCode carries no value and the return parameter is included; on
            ' update the last array element is Nothing through IIf.
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                CommandType.StoredProcedure, _
                                                strSPName, _
                                                New SqlClient.SqlParameter() {ph_FinCode, _
                                                                            ph_GroupId, _
                                                                            ph_ReportingGroupCode, _
                                                                            ph_Description, _
                                                                            ph_LoginId, _
                                                                            IIf(sFinCode = "", ph_FinCodeReturn, Nothing)})


            ' After an insert the output parameter holds the new key, converted to a string so it
            ' can be passed to the detail insert.
            If sFinCode = "" Then
                strFinCode = CStr(ph_FinCodeReturn.Value)
            Else
                strFinCode = sFinCode
            End If

            ' Detail rows are inserted in the same transaction, so a failure here also undoes the
            ' main insert or update and the earlier detail delete.
            If Not gf_SaveRecord(strFinCode, dgvSelectEntity) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' gf_SaveRecord was set to True at the start and stays True, so reaching the commit
            ' returns success.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            clsConnection.gf_RollbackTrans()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per ticked entity, reusing both parameter objects and changing only
    ''' the entity value on each pass; with nothing ticked it inserts nothing and still returns
    ''' True.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView) As Boolean
        Dim strSPName As String
        Dim iCnt As Integer
        Dim ph_FinCode As New SqlClient.SqlParameter()
        Dim ph_FinCodeEntity As New SqlClient.SqlParameter()

        Try
            gf_SaveRecord = True
            strSPName = "Finproc_M_BudgetReportingGroup_DetailsInsert"
            ph_FinCode.ParameterName = "@Fin_BudgetReportingCode"
            ph_FinCode.SqlDbType = SqlDbType.Int
            ph_FinCodeEntity.ParameterName = "@Fin_Entity_Main_Code"
            ph_FinCodeEntity.SqlDbType = SqlDbType.Int
            ph_FinCode.Value = sFinCode

            With dgvSelectEntity
                For iCnt = 0 To .Rows.Count - 1
                    ' The Nothing test comes first because an untouched checkbox cell holds
                    ' Nothing rather than False.
                    If .Rows.Item(iCnt).Cells("Select").Value IsNot Nothing Then
                        If .Rows.Item(iCnt).Cells("Select").Value = True Then
                            ph_FinCodeEntity.Value = .Rows.Item(iCnt).Cells("Fin_Entity_Main_Code").Value
                            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                    CommandType.StoredProcedure, _
                                                                    strSPName, _
                                                                    New SqlClient.SqlParameter() {ph_FinCode, _
                                                                                                  ph_FinCodeEntity})
                        End If
                    End If

                Next
            End With

        Catch ex As Exception
            ' Returning False on an exception makes the caller roll back the whole save.
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Loads a record for editing: the main row fills the two text boxes, the entity grid is
    ''' rebuilt, saved entities are ticked, and every unticked row is then hidden.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                        ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                        ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView) As Boolean

        Dim strSql As String
        Dim ds As DataSet
        Dim iCnt, iGridCnt As Integer

        Try
            strSql = "SELECT * FROM M_BudgetReportingGroup_Main WITH (NOLOCK) WHERE Fin_BudgetReportingCode = '" & Replace(sFinCode, "'", "''") & "' AND GroupCode = '" & clsData.GroupId & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' If no main row matches, the text boxes keep whatever they held
                                ' before.
                                txtCode.Text = .Item("ReportingGroupCode")
                                txtDescription.Text = .Item("Description")
                            End With
                        End If
                    End With
                End If
            End With

            strSql = "SELECT * FROM M_BudgetReportingGroup_Details WITH (NOLOCK) WHERE Fin_BudgetReportingCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            ' The rebuild clears and rebinds the grid, so it must come before the tick loop or the
            ' ticks would be lost.
            gf_IntializeForm(dgvSelectEntity, sFinCode)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' For each saved detail row, scans the grid for the same entity code,
                            ' ticks it and stops that scan, so the work grows with detail rows
                            ' times grid rows.
                            For iCnt = 0 To .Rows.Count - 1
                                For iGridCnt = 0 To dgvSelectEntity.Rows.Count - 1
                                    If dgvSelectEntity.Rows.Item(iGridCnt).Cells("Fin_Entity_Main_Code").Value = .Rows.Item(iCnt).Item("Fin_Entity_Main_Code") Then
                                        dgvSelectEntity.Rows.Item(iGridCnt).Cells("Select").Value = True
                                        dgvSelectEntity.Refresh()
                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    End With
                End If
            End With
            'InActive is unchecked
            With dgvSelectEntity
                ' With Option Strict Off a cell still holding Nothing compares equal to False, so
                ' rows never ticked are hidden along with rows set to False.
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1
                        If .Rows.Item(iCnt).Cells("Select").Value = False Then
                            .Rows.Item(iCnt).Visible = False
                        Else
                            .Rows.Item(iCnt).Visible = True
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored ReportingGroupCode for the key in the current group, or an empty string
    ''' when no row matches or the query fails; both the save and delete paths use it for audit
    ''' text.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim strSql As String

        Try
            gf_RetrieveRecord = ""
            ds = New DataSet

            strSql = "SELECT ReportingGroupCode FROM M_BudgetReportingGroup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_BudgetReportingCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0).Item("ReportingGroupCode")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Empty sFinCode exits at once with the default False. With bAll False it only deletes detail
    ''' rows and leaves transaction control to the caller, as gf_SaveRecord does; with bAll True it
    ''' opens its own transaction and also writes an audit row and removes exclusion rows and the
    ''' main row.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim strSPName As String
        Dim ph_FinCode As New SqlClient.SqlParameter()

        Dim ph_groupcode As New SqlClient.SqlParameter()
        Dim ph_PeriodCode As New SqlClient.SqlParameter()
        Dim ph_SubGroupCode As New SqlClient.SqlParameter
        Dim ph_JournalCode As New SqlClient.SqlParameter

        Dim strFromValue As String

        Try
            strFromValue = ""
            If sFinCode = "" Then Exit Function
            If bAll Then clsConnection.gf_BeginTrans()
            strSPName = "Finproc_M_BudgetReportingGroup_DetailsDelete"
            ph_FinCode.ParameterName = "@Fin_BudgetReportingCode"
            ph_FinCode.SqlDbType = SqlDbType.Int
            ph_FinCode.Value = sFinCode

            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                    CommandType.StoredProcedure, _
                                                    strSPName, _
                                                    New SqlClient.SqlParameter() {ph_FinCode})

            If bAll Then
                ph_groupcode.ParameterName = "@GroupCode"
                ph_groupcode.SqlDbType = SqlDbType.Int
                ph_PeriodCode.ParameterName = "@Fin_Period_Code"
                ph_PeriodCode.SqlDbType = SqlDbType.Int
                ph_SubGroupCode.ParameterName = "@SubGroupCode"
                ph_SubGroupCode.SqlDbType = SqlDbType.Int
                ph_JournalCode.ParameterName = "@Fin_JournalCode"
                ph_JournalCode.SqlDbType = SqlDbType.Int

                ph_groupcode.Value = clsData.GroupId
                ph_PeriodCode.Value = 0
                ph_SubGroupCode.Value = sFinCode
                ph_JournalCode.Value = 0


                ' The code must be read before the main-delete procedure runs, otherwise the audit
                ' would find no row and record an empty value.
                strFromValue = gf_RetrieveRecord(sFinCode)

                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strFromValue, "", "", "", "", "", _
                                            "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                ' ph_SubGroupCode carries the reporting group key, the same value
                ' gf_validateDeleteRecord matches against SubGroupCode, while period and journal
                ' are passed as 0.
                strSPName = "Finproc_Trx_Budget_Journal_GrpETRpt_ExcludeDelete"

                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                CommandType.StoredProcedure, _
                                                strSPName, _
                                                New SqlClient.SqlParameter() {ph_groupcode, _
                                                                            ph_PeriodCode, _
                                                                            ph_SubGroupCode, _
                                                                            ph_JournalCode})

                strSPName = "Finproc_M_BudgetReportingGroup_MainDelete"

                ' Reuses ph_FinCode from the detail delete, so the main row is removed last, after
                ' its details and exclusion rows.
                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                    CommandType.StoredProcedure, _
                                                    strSPName, _
                                                    New SqlClient.SqlParameter() {ph_FinCode})
            End If

            If bAll Then clsConnection.gf_CommitTrans()

            gf_DeleteRecord = True
        Catch ex As Exception
            ' The rollback happens only when this method opened the transaction; with bAll False,
            ' gf_SaveRecord sees False and rolls back itself.
            If bAll Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False

        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True asks whether the user group may save the "BudgetSetup" form, False whether it
    ''' may delete; any exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(
                                                            "BudgetSetup",
                                                            clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(
                                                            "BudgetSetup",
                                                            clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blocks deletion when the key is still used as SubGroupCode in journals, journal templates or
    ''' budget COA summaries; an empty key returns True without querying, and an exception returns
    ''' False.
    ''' </summary>
    Public Function gf_validateDeleteRecord(ByRef sFinCode As String) As Boolean
        Dim ds As DataSet
        Dim strSql As String
        Dim iCnt As Integer

        Try
            gf_validateDeleteRecord = True
            strSql = ""
            ds = New DataSet

            iCnt = 0

            If sFinCode = "" Then Exit Function
            strSql = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND SubGroupCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            gf_validateDeleteRecordDetail(ds, iCnt)

            strSql = "SELECT * FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND SubGroupCode = '" & Replace(sFinCode, "'", "''") & "'"
            ' Each previous DataSet is disposed before the variable is reassigned to the next
            ' query's result.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(strSql)
            gf_validateDeleteRecordDetail(ds, iCnt)

            strSql = "SELECT * FROM Trx_COA_Summary_Budget WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND SubGroupCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(strSql)
            gf_validateDeleteRecordDetail(ds, iCnt)

            ' iCnt counts tables, not rows: references in journals and summaries but not templates
            ' give 2, so the SubCatUsed message is shown and False is returned.
            If iCnt <> 0 Then
                gclsError.gf_ErrorHandler("SubCatUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_validateDeleteRecord = False
            End If

        Catch ex As Exception
            gf_validateDeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Adds 1 to the caller's counter through ByRef when the first table has at least one row;
    ''' exceptions are swallowed, leaving the count unchanged.
    ''' </summary>
    Private Function gf_validateDeleteRecordDetail(ByRef lDataSet As DataSet, ByRef iCount As Integer) As Boolean
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = iCount + 1
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function


#End Region

End Class
