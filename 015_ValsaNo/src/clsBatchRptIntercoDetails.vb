' Backs a batch intercompany-details report screen: it sets up the entity, period, batch and type
' lookups and an entity grid, saves and reloads named batches of selected entities, and renders
' the report to an Excel workbook. A batch is stored as one main row (location, interco type, view
' level, threshold, remove-zero flag) plus one detail row per ticked grid entity.
' gf_RetrieveRecord ticks and shows the grid rows found in the stored batch. The grid must be
' built by gf_dgvInitialize before saving or retrieving, since both read its EntityCode,
' EnReference and Select columns. Processing runs gf_ProcessData to fill a DataSet, then
' gf_ProcessReport to export and format it; the two share that DataSet and the blnContinue and
' sErrorMsg flags, and entities from the two source tables are told apart by a "No" or "Yes"
' marker.
Imports FMergeBusiness
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Public Class clsBatchRptIntercoDetails
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Holds the transaction year type copied from clsData during form initialisation; the same
    ''' text is shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Object used to call gf_ExportExcel; gf_ProcessReport replaces it with a new instance on
    ''' every run.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView()
    ''' <summary>
    ''' Used by gf_ProcessReport to look up the end date of the chosen period for the report
    ''' heading.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod()

#Region "Methods"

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
    ''' Binds each lookup to the shared connection and to queries limited to the current group, then
    ''' fills the period lookup. Any exception goes to the shared error handler, and the lookups
    ''' after the failing step are left as they were.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType

            'Intialize Company
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Each entity row carries a composite FinCode of its code plus "|No" for a main
                ' entity or "|Yes" for a reference entity, so code 12 in both tables gives the
                ' distinct keys "12|No" and "12|Yes". gf_RetrieveEntityShortName matches on this
                ' key, and gf_ProcessReportCommon reads Fin_Entity_Main_Code and RefEntity from
                ' the selected row. DISTINCT collapses an entity with several history rows into
                ' one entry, and only main entities present in Trx_Entity_History are offered.
                .SetQuerry = _
                ";WITH tblTemp(FinCode, Fin_Entity_Main_Code, Description, RefEntity) AS " & _
                "  ( " & _
                "      SELECT DISTINCT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', A.Fin_Entity_Main_Code, " & _
                "                      B.Description, 'No' " & _
                "      FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                "           A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                "      WHERE Group_Code = '" & clsData.GroupId & "' " & _
                "      UNION ALL " & _
                "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_EntityReference_Code, Description, 'Yes' " & _
                "      FROM M_EntityReference WITH (NOLOCK) " & _
                "      WHERE GroupCode = '" & clsData.GroupId & "' " & _
                "  ) SELECT * FROM tblTemp"
                .WhereClause = ""
                ' Sorting on RefEntity first lists all "No" main entities before the "Yes"
                ' reference entities, each group alphabetical by description.
                .OrderBy = "ORDER BY RefEntity, Description"
                .ReturnValue = "Description"
            End With

            'Intialize Batch
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' Batch names come from the saved batch main table for the current group;
                ' gf_SaveRecord and gf_RetrieveRecord key a batch on this name.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_Interco_Detail_Default_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "' "
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With

            'Intialize Mapping Type
            With cboType
                .ConnectionString = clsConnection.strConnection
                ' The lookup shows the description, while gf_SaveRecord and the processing methods
                ' read the Fin_Interco_Code value from the same lookup.
                .SetQuerry = "SELECT Fin_Interco_Code,Fin_Interco_Description FROM Trx_Interco_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"
            End With

            ' period
            lblPeriod.Text = pgTransactionYearType
            ' The period lookup is filled by a shared helper; later code reads its Fin_Period_Code
            ' value.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the selection grid from every main entity and every reference entity of the group,
    ''' then appends Progress, Status and Select columns. Save, validation and retrieval all depend
    ''' on the column names set here.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsEntity As New Data.DataSet
            Dim strSQL As String

            ' EntityReference is a bit flag and EnReference the matching "Yes"/"No" text; only
            ' EnReference is read by the save and retrieve code. Sorting on it puts main entities
            ' before reference entities, unlike the entity lookup, which lists only entities found
            ' in the history table.
            strSQL = _
            ";WITH tblTemp(EntityCode, Description, EntityReference, EnReference) AS " & _
            "   ( " & _
            "       SELECT Fin_Entity_Main_Code, Description, CAST('False' AS BIT), 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
            "       WHERE Group_Code = '" & clsData.GroupId & "' " & _
            "       UNION ALL " & _
            "       SELECT Fin_EntityReference_Code, Description, CAST('True' AS BIT), 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
            "       WHERE GroupCode = '" & clsData.GroupId & "' " & _
            "   ) SELECT * FROM tblTemp ORDER BY EnReference, Description"

            dsEntity = clsConnection.gf_ExecuteDataset(strSQL)
            ' Clearing columns before binding drops the Progress, Status and Select columns added
            ' by an earlier call, so calling this method again does not duplicate them.
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                ' Binding produces four columns, EntityCode, Description, EntityReference and
                ' EnReference, at indexes 0 to 3, so the inserts at 4, 5 and 6 place the new
                ' columns after them.
                .DataSource = dsEntity.Tables(0)
                .Refresh()
                'Company Code
                '===========================================================
                .Columns("EntityCode").Visible = False

                'EntityReference
                .Columns("EntityReference").Visible = False

                'Company Name
                .Columns("Description").HeaderText = "Company"
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True

                .Columns("EnReference").HeaderText = "Reference Entity"
                .Columns("EnReference").Width = 160
                .Columns("EnReference").ReadOnly = True

                'Progress
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(4).HeaderText = "Progress"
                .Columns(4).Name = "Progress"
                ' Widths scale with header length: "Progress" has 8 characters, giving 8 * 16 =
                ' 128 pixels, and "Status" below gives 6 * 21 = 126.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 16
                .Columns(4).ReadOnly = True

                'Status
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "Status"
                .Columns(5).Name = "Status"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 21
                .Columns(5).ReadOnly = True

                'Select
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Select"
                ' This check box column is the only editable one, and every other method decides
                ' which entities take part by reading its value; "Select" gives 6 * 10 = 60
                ' pixels.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(6).Name = "Select"
                .Columns(6).ReadOnly = False
            End With

            dgvSummary.RowHeadersVisible = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks the inputs in a fixed order and stops at the first failure, placing its message on
    ''' that control through the ErrorProvider. The batch name is checked only when sType is "Save",
    ''' so a caller passing another sType skips it. cboLevel may be Nothing and is then skipped. Any
    ''' exception is passed to the error handler and gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboType As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef numTracehold As DrateTix.FMerge_NumberBox, Optional ByVal sType As String = "Save") As Boolean
        Try

            ' Starts as True so only a failed check or an exception changes the result.
            gf_Validate = True
            ' Clearing first removes errors left by a previous attempt, so only the current
            ' failure is shown.
            ErrorProvider.Clear()

            'Batch Name
            If sType = "Save" Then
                ' An empty or whitespace-only name fails first; a name longer than 255 characters,
                ' the size of the @BatchName parameter in gf_SaveRecord, fails next.
                If cboBatch.Text.Trim = "" Then
                    'Empty error
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 255 Then
                    'Max Length Error
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Location
            If txtLocation.Text.Trim = "" Then
                'Empty error
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                ' Only the location check moves focus to the failing control.
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            'Type
            If cboType.Text.Trim = "" Then
                'Empty error
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvalidCategory"))
                gf_Validate = False
                Exit Function
            End If

            ' Period
            ' make sure there is no null value
            If cboPeriod.Text = "" Then
                ' Unlike the other checks, the period text is not trimmed, so a period made only
                ' of spaces passes here.
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'Level
            If cboLevel Is Nothing = False Then
                If cboLevel.Text.Trim = "" Then
                    ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Tracehold amount
            If numTracehold.Text.Trim = "" Then
                'Empty error
                ErrorProvider.SetError(numTracehold, clsError.resourcesError.GetString("InvalidTraceholdAmt"))
                gf_Validate = False
                Exit Function
            End If

            ' The loop only needs to know whether any row is ticked, so it stops at the first one
            ' and iCount never exceeds 1.
            Dim iCount As Integer = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        'Check the select column
                        If CBool(.Rows(i).Cells("Select").Value) = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCount = 0 Then
                'Not By error
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If
            gf_Validate = gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Reports whether at least one grid row is ticked, returning True at the first one found. No
    ''' error is shown: an empty grid, no ticked row or an exception all give False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCopy = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch named strBatchName inside one transaction. The existing batch is deleted;
    ''' then, if any grid row is ticked, a new main row is inserted and one detail row is added for
    ''' each ticked entity. A failed audit insert or any exception rolls back and returns False;
    ''' success commits and returns True.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                  ByRef cboType As DrateTix.FMerge_LookUp, _
                                  ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                  ByRef numTracehold As DrateTix.FMerge_NumberBox, _
                                  ByRef chkRemoveZero As CheckBox, _
                                  ByRef sFormName As String) As Boolean
        Try
            Dim paramGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramLocation As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim paramBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim paramType As New SqlClient.SqlParameter("@Fin_Interco_Code", SqlDbType.Int)
            Dim paramLevel As New SqlClient.SqlParameter("@ViewLevel", SqlDbType.Int)
            Dim paramTraceholdAmt As New SqlClient.SqlParameter("@TraceholdAmt", SqlDbType.Decimal)
            Dim paramRemoveZero As New SqlClient.SqlParameter("@RemoveZero", SqlDbType.Bit)
            Dim paramLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim paramBatchRetrunCode As New SqlClient.SqlParameter("@Fin_IntercoBatch_ReturnCode", SqlDbType.Int)
            Dim strSP As String

            ' Deleting first turns a save into a full overwrite, so entities unticked since the
            ' last save drop out of the batch.
            strSP = "Finproc_Trx_Interco_Detail_Default_Delete"

            ' The transaction opened here ends in a commit or a rollback on every path below,
            ' including the early returns after a failed audit insert.
            clsConnection.gf_BeginTrans()

            paramGroupCode.Value = clsData.GroupId
            paramBatchName.Value = strBatchName.ToString()

            ' The delete audit entry is written only when a batch with this name already exists
            ' for the group; a new name skips it.
            If Me.gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                'Audit Trial 
                '==============================================================================
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If
            ' execute stored procedure
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                    CommandType.StoredProcedure, _
                                                    strSP, _
                                                    {paramGroupCode, _
                                                     paramBatchName})

            ' Validate if there is any selected records
            ' Done to avoid details delete from backup
            Dim iCount As Integer = 0
            ' If nothing is ticked, the delete above still commits and nothing is inserted, so no
            ' batch remains under this name.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ' Audit Trial
                ' Delete from main table will automatically delete in child table
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "Delete", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' The main insert returns the new batch code through the output parameter, which
                ' the detail inserts below send as @Fin_Interco_Batch_Code.
                strSP = "Finproc_Trx_Interco_Detail_Default_MainInsert"
                paramLocation.Value = Trim(txtLocation.Text)
                ' Type and level are stored as codes read from the lookups, not their displayed
                ' text.
                paramType.Value = cboType.Text("Fin_Interco_Code")
                paramLevel.Value = cboLevel.Text("ParameterID")
                paramTraceholdAmt.Value = clsExtended.IsDBNumberNull(numTracehold.Text)
                ' The check box state becomes the batch's remove-zero flag, which
                ' gf_RetrieveRecord later restores to the same kind of check box.
                paramRemoveZero.Value = chkRemoveZero.Checked
                paramLoginId.Value = clsData.LoginId
                paramBatchRetrunCode.Direction = ParameterDirection.Output
                ' execute stored procedure
                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                        CommandType.StoredProcedure, _
                                                        strSP, _
                                                        {paramGroupCode, _
                                                         paramLocation, _
                                                         paramBatchName, _
                                                         paramType, _
                                                         paramLevel, _
                                                         paramTraceholdAmt, _
                                                         paramRemoveZero, _
                                                         paramLoginId, _
                                                         paramBatchRetrunCode})

                Dim paramBatchCode As New SqlClient.SqlParameter("@Fin_Interco_Batch_Code", SqlDbType.Int)
                Dim paramEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim paramEntityRef As New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)
                strSP = "Finproc_Trx_Interco_Detail_Default_DetailInsert"

                ' The output value is available only after the main insert has run, so this
                ' assignment must stay after that call.
                paramBatchCode.Value = paramBatchRetrunCode.Value

                With dgvDetail

                    If .Rows.Count > 0 Then
                        ' iCount is reused here as the row index; its earlier value is no longer
                        ' needed.
                        For iCount = 0 To .Rows.Count - 1
                            If .Rows(iCount).Cells("Select").Value = True Then
                                ' The grid's EntityCode holds either kind of code, so EnReference
                                ' decides the target. A "No" row with code 12 is sent as
                                ' @EntityCode = 12 with @EntityReferenceCode = 0, and a "Yes" row
                                ' is sent the other way round.
                                If .Rows(iCount).Cells("EnReference").Value = "No" Then
                                    paramEntity.Value = .Rows(iCount).Cells("EntityCode").Value
                                    paramEntityRef.Value = 0
                                Else
                                    paramEntity.Value = 0
                                    paramEntityRef.Value = .Rows(iCount).Cells("EntityCode").Value
                                End If

                                ' The same three parameter objects are reused for each ticked row,
                                ' with only their values changed before each call.
                                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                        CommandType.StoredProcedure, _
                                                                        strSP, _
                                                                        {paramBatchCode, _
                                                                        paramEntity, _
                                                                        paramEntityRef})
                            End If
                        Next
                    End If
                End With
            End If


            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 if the current group already has a saved batch with this name and 0 otherwise.
    ''' Single quotes in the name are doubled so it can sit inside the SQL literal, so A'B becomes
    ''' A''B. An empty result or any exception also gives 0, since an Integer function that ends
    ''' without Return yields 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim iCount As Integer
        Dim dsCount As DataSet
        Dim sSQL As String
        Dim sBatchN As String
        Try
            dsCount = New DataSet
            iCount = 0
            sBatchN = sBatchName.Replace("'", "''")
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_Interco_Detail_Default_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & sBatchN & "'"
            dsCount = clsConnection.gf_ExecuteDataset(sSQL)
            If dsCount.Tables.Count > 0 Then
                With dsCount.Tables(0)
                    If .Rows.Count > 0 Then
                        ' Any positive count, including duplicates of the same name, maps to 1.
                        iCount = CInt(.Rows(0).Item("NoOfBatch"))
                        If iCount > 0 Then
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
    ''' Loads the saved batch named in cboBatch and mirrors it onto the form. With bIsValidatedData
    ''' True it only reports whether the batch has rows and touches no control. Otherwise the
    ''' outcome is reported through bBatchValidate: True when the batch was found, False when not.
    ''' Exceptions are swallowed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                      ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                      ByRef cboType As DrateTix.FMerge_LookUp, _
                                      ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                      ByRef numTracehold As DrateTix.FMerge_NumberBox, _
                                      ByRef chkRemoveZero As CheckBox, _
                                      ByRef chkAll As CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Try
            Dim dsRecord As DataSet, dtRecord As DataTable
            Dim paramGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim strSP As String

            strSP = "Finproc_Trx_Interco_Detail_Default_Select"

            paramGroupCode.Value = clsData.GroupId
            ' The batch is looked up by the text in cboBatch, the same name gf_SaveRecord stores.
            paramBatchName.Value = cboBatch.Text
            dsRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                      strSP, _
                                                                      {paramGroupCode, _
                                                                       paramBatchName})
            ' This early exit lets a caller test for the batch without disturbing the controls.
            If bIsValidatedData = True Then
                With dsRecord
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
            With dsRecord
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtRecord = dsRecord.Tables(0)
                        ' chkShowAll is optional, so it is reset only when passed; chkAll is
                        ' always reset.
                        If chkShowAll IsNot Nothing Then
                            chkShowAll.Checked = False
                        End If

                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        ' Both missing-batch cases clear the caller's bBatchValidate flag.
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


            'only display entity form setup
            With dgvDetail
                ' All header values come from the first returned row; nothing is filled when the
                ' grid has no rows or the batch returned none.
                If .Rows.Count > 0 Then
                    If dsRecord.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dsRecord.Tables(0).Rows(0)("BatchName")
                        txtLocation.Text = clsExtended.IsDBStrNull(Trim(dsRecord.Tables(0).Rows(0)("DefaultDirectory")))
                        ' Type and level are chosen by their stored codes through ReturnID rather
                        ' than by display text.
                        cboType.ReturnID((clsExtended.IsDBStrNull(dsRecord.Tables(0).Rows(0)("Fin_Interco_Code"))), "Fin_Interco_Code")
                        cboLevel.ReturnID((clsExtended.IsDBStrNull(dsRecord.Tables(0).Rows(0)("ViewLevel"))), "ParameterID")
                        ' The stored threshold goes through IsDBNumberNull and is then formatted
                        ' for display.
                        numTracehold.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dsRecord.Tables(0).Rows(0)("TraceholdAmt")), False)
                        chkRemoveZero.Checked = CBool(dsRecord.Tables(0).Rows(0)("RemoveZero"))
                        Dim dRow() As Data.DataRow

                        For iCount = 0 To .Rows.Count - 1
                            ' A grid row is ticked when the batch holds a row with the same code
                            ' and kind. For main entity 12 the filter is EntityCode=12 AND
                            ' EnReference='No', so a reference entity that also has code 12 is not
                            ' matched.
                            dRow = dsRecord.Tables(0).Select("EntityCode=" & .Rows(iCount).Cells("EntityCode").Value & " AND " & "EnReference='" & .Rows(iCount).Cells("EnReference").Value & "'")
                            If dRow.Length > 0 Then
                                .Rows(iCount).Cells("Select").Value = True
                            Else
                                .Rows(iCount).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' When a batch was found, only its ticked entities stay visible; unticked rows are
            ' hidden rather than removed. With no batch rows the visibility is left alone.
            With dsRecord
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        For iCount = 0 To CInt(dgvDetail.RowCount - 1)
                            If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                                dgvDetail.Rows(iCount).Visible = False
                            Else
                                dgvDetail.Rows(iCount).Visible = True
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills lDataSet for the selected level, sending ParameterID "1" to the summary procedure and
    ''' any other level to the detail procedure. A run that returns an empty first table is stopped
    ''' by clearing blnContinue and setting sErrorMsg. Errors from the called methods come back
    ''' through sErrorMsg with a False result.
    ''' </summary>
    Public Function gf_ProcessData(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                   ByRef cboType As DrateTix.FMerge_LookUp, _
                                   ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                   ByRef numTracehold As Double, _
                                   ByRef chkRemoveZero As CheckBox, _
                                   ByRef lDataSet As DataSet, _
                                   ByRef blnContinue As Boolean, _
                                   ByRef sErrorMsg As String) As Boolean
        Try
            gf_ProcessData = True

            ' The level is compared as the text "1", the same test gf_ProcessReport uses to pick
            ' the summary report definition.
            If cboLevel.Text("ParameterID") = "1" Then
                If gf_ProcessSummaryData(cboPeriod, cboType, cboEntity, numTracehold, lDataSet, blnContinue, sErrorMsg) = False Then
                    gf_ProcessData = False
                    Exit Function
                End If
            Else
                If gf_ProcessDetailData(cboPeriod, cboType, cboEntity, numTracehold, lDataSet, chkRemoveZero, blnContinue, sErrorMsg) = False Then
                    gf_ProcessData = False
                    Exit Function
                End If
            End If

            ' If the procedure returns no table at all, this check is skipped and the result stays
            ' True.
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            blnContinue = False
                            sErrorMsg = "No data to process"
                            gf_ProcessData = False
                            Exit Function
                        End If
                    End With
                End If
            End With
            gf_ProcessData = gf_ProcessData
        Catch ex As Exception
            gf_ProcessData = False
            sErrorMsg = ex.Message
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs the summary procedure for one book entity and period. The deal entity and journal flag
    ''' are always sent as 0, and the threshold is passed straight through.
    ''' </summary>
    Private Function gf_ProcessSummaryData(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef cboType As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef numTracehold As Double, _
                                           ByRef lDataSet As DataSet, _
                                           ByRef blnContinue As Boolean, _
                                           ByRef sErrorMsg As String) As Boolean
        Try
            gf_ProcessSummaryData = True

            Dim paramTypeCode As New SqlClient.SqlParameter("@sInterCoCode", SqlDbType.NVarChar, 100)
            Dim paramGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramFinEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramFinDealEntity As New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            Dim paramFinPeriod As New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim paramIsJournal As New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            Dim paramTracehold As New SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            Dim paramBookEntityIsReference As New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)

            paramTypeCode.Value = cboType.Text("Fin_Interco_Code")

            paramGroupCode.Value = clsData.GroupId
            ' Sets the entity code and its reference flag on the two parameter objects passed in.
            gf_ProcessReportCommon(cboEntity, paramFinEntity, paramBookEntityIsReference)

            paramFinDealEntity.Value = 0
            paramFinPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramIsJournal.Value = 0
            paramTracehold.Value = numTracehold

            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                      "Finproc_Rpt_Interco_Details_Batch", _
                                                                      {paramGroupCode, _
                                                                       paramTypeCode, _
                                                                       paramFinEntity, _
                                                                       paramFinDealEntity, _
                                                                       paramFinPeriod, _
                                                                       paramIsJournal, _
                                                                       paramTracehold, _
                                                                       paramBookEntityIsReference})
            gf_ProcessSummaryData = gf_ProcessSummaryData
        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_ProcessSummaryData = False
        End Try
    End Function

    Private Function gf_ProcessDetailData(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef cboType As DrateTix.FMerge_LookUp, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef numTracehold As Double, _
                                          ByRef lDataSet As DataSet, _
                                          ByRef chkRemoveZero As CheckBox, _
                                          ByRef blnContinue As Boolean, _
                                          ByRef sErrorMsg As String) As Boolean
        Try
            gf_ProcessDetailData = True

            Dim paramTypeCode As New SqlClient.SqlParameter("@sInterCoCode", SqlDbType.NVarChar, 100)
            Dim paramGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramFinEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramFinDealEntity As New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            Dim paramFinPeriod As New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim paramIsJournal As New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            Dim paramRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramTracehold As New SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            Dim paramBookEntityIsReference As New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)

            paramTypeCode.Value = cboType.Text("Fin_Interco_Code")

            paramGroupCode.Value = clsData.GroupId

            gf_ProcessReportCommon(cboEntity, paramFinEntity, paramBookEntityIsReference)

            paramFinDealEntity.Value = 0
            paramFinPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramIsJournal.Value = 0
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramTracehold.Value = numTracehold

            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                      "Finproc_Rpt_IntercoL5_Details_Batch", _
                                                                      {paramGroupCode, _
                                                                       paramTypeCode, _
                                                                       paramFinEntity, _
                                                                       paramFinDealEntity, _
                                                                       paramFinPeriod, _
                                                                       paramIsJournal, _
                                                                       paramRemoveZero, _
                                                                       paramTracehold, _
                                                                       paramBookEntityIsReference})
            gf_ProcessDetailData = gf_ProcessDetailData
        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_ProcessDetailData = False
        End Try
    End Function

    ''' <summary>
    ''' Copies the entity code from the entity lookup and sets the reference flag: "No" gives False,
    ''' and any other value, including "Yes" or empty text, gives True.
    ''' </summary>
    Private Sub gf_ProcessReportCommon(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef paramEntity As SqlClient.SqlParameter, ByRef paramBookEntityIsReference As SqlClient.SqlParameter)

        paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
        Select Case cboEntity.Text("RefEntity")
            Case "No"
                paramBookEntityIsReference.Value = False
            Case Else
                paramBookEntityIsReference.Value = True
        End Select
    End Sub

    ''' <summary>
    ''' Exports lDataSet through a report definition chosen by level, then reopens the workbook with
    ''' Excel to add headings, rename each sheet, freeze panes on the detail level and save it.
    ''' Failures put a message in sErrorMsg, clear blnContinue, release Excel and return False. An
    ''' empty first table only shows a "No data to process" message and still returns True.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef lDataSet As DataSet, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef sLocation As String, _
                                     ByRef cboType As DrateTix.FMerge_LookUp, _
                                     ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef blnContinue As Boolean, _
                                     ByRef sErrorMsg As String) As Boolean
        ' Declared outside the Try so the catch can release Excel when it was started.
        Dim xlApp As Excel.Application = Nothing
        Dim xlWorkBook As Excel.Workbook = Nothing
        Try
            gf_ProcessReport = True
            sErrorMsg = ""

            Dim sReportFile As String = ""
            Dim sSheetName As String = ""
            Dim sCurrency As String = ""
            Dim sFilename As String = ""

            'Intercompany(SummaryMonth)_ShortName_Year_Period_dateGenerate


            Dim rptView As New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport = New MelbeTor.clsReportView()
            Dim sDataset As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sLevel As String = cboLevel.Text("ParameterID")

            'Filename
            '=============
            Dim sPeriod As String = clsData.CurrentPeriod
            Dim sHeading As String

            ' period naming to avoid GA crash
            If sPeriod.Length = 1 Then sPeriod = "0" & sPeriod

            ' The name uses the period and year held in clsData, not the period picked in
            ' cboPeriod, and the one-digit period was padded above, so period 3 appears as 03.
            ' With short name ABC it reads ABC_<year>_03_<today as yyyyMMdd>, and the level prefix
            ' below turns it into InterCo(Summary)_ABC_... for level 1.
            sFilename = gf_RetrieveEntityShortName(cboEntity) & "_" & clsData.CurrentYear & "_" & sPeriod & "_" & Format(Now, "yyyyMMdd")

            ' The heading joins the PLReportMonthly resource text with the end date of the period
            ' chosen in cboPeriod, written as day, short month name and four-digit year.
            sHeading = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMM yyyy")

            ' Level 1 uses the summary report definition, matching the summary procedure chosen in
            ' gf_ProcessData; every other level uses the Level 5 definition.
            If sLevel = "1" Then
                sReportFile = "Rpt_Batch_Interco_Details.rdlc"
                sSheetName = "Detailed Interco Report"
                sFilename = "InterCo(Summary)_" & sFilename
            Else
                sReportFile = "Rpt_Batch_IntercoL5_Details.rdlc"
                sSheetName = "Detailed Level 5 Interco Report"
                sFilename = "InterCo(Details)_" & sFilename
            End If

            ' The type description serves as the currency argument of the export and as the text
            ' of the first subheading.
            sCurrency = cboType.Text

            If lDataSet.Tables.Count > 0 Then
                If lDataSet.Tables(0).Rows.Count > 0 Then
                    If CheckFolderExists(sLocation) Then
                        ' The workbook opened below is expected at sLocation\sFilename.xls, the
                        ' location and name given to this export.
                        gclsReport.gf_ExportExcel(rptView, lDataSet, sCurrency, sDataset, sReportFile, sSheetName, sHeading, sLocation, sFilename)
                    End If

                    ' Excel is started only when there is data, so an empty run leaves the catch
                    ' nothing to release.
                    xlApp = New Excel.Application
                    Dim xlWorkSheet As Excel.Worksheet

                    'Open Excel
                    '=======================
                    xlWorkBook = xlApp.Workbooks.Open(sLocation & "\" & sFilename & ".xls")

                    xlApp.Visible = False

                    Try
                        ' Each sheet is activated first because the gridline and freeze settings
                        ' act on the active window.
                        For Each xlWorkSheet In xlWorkBook.Worksheets
                            xlWorkSheet.Activate()
                            xlApp.ActiveWindow.DisplayGridlines = True

                            'ADD SUBHEADING
                            xlWorkSheet.Range("A1").EntireRow.Insert()
                            xlWorkSheet.Range("A1").EntireRow.WrapText = False
                            xlWorkSheet.Cells(1, 1) = "Transaction - " & sCurrency
                            xlWorkSheet.Cells(1, 1).Font.Bold = True
                            xlWorkSheet.Cells(1, 1).Font.Size = 8

                            xlWorkSheet.Range("A2").EntireRow.Insert()
                            xlWorkSheet.Range("A2").EntireRow.WrapText = False
                            xlWorkSheet.Cells(2, 1) = "In the book of entity - " & cboEntity.Text("Description")
                            xlWorkSheet.Cells(2, 1).Font.Bold = True
                            xlWorkSheet.Cells(2, 1).Font.Size = 8

                            'Aditional heading
                            'rename worksheet purpose
                            xlWorkSheet.Range("A3").EntireRow.WrapText = False

                            ' Row 3 is left alone: after the two inserts above, the export's
                            ' original first row sits there. This insert pushes the export's
                            ' second row down to row 5.
                            xlWorkSheet.Range("A4").EntireRow.Insert()
                            xlWorkSheet.Range("A4").EntireRow.WrapText = False
                            xlWorkSheet.Cells(4, 1) = sHeading
                            xlWorkSheet.Cells(4, 1).Font.Bold = True
                            xlWorkSheet.Cells(4, 1).Font.Size = 8

                            ' The sheet takes its name from the report text in the row deleted
                            ' just below. Excel rejects names over 31 characters or with
                            ' characters such as / \ ? * [ ], and the outer catch then takes over.
                            xlWorkSheet.Name = xlWorkSheet.Cells(5, 1).text()
                            ' Deleting row 5 removes that second export row once its text has
                            ' become the sheet name. The sheet then starts with two subheadings,
                            ' the original first row and the heading in row 4.
                            xlWorkSheet.Range("A5").EntireRow.Delete()

                            'Freeze Panel
                            ' freeze panel for the detail
                            If sLevel <> "1" Then
                                ' Selecting D9 before freezing keeps rows 1 to 8 and columns A to
                                ' C in view while scrolling; the summary level has no frozen
                                ' panes.
                                xlWorkSheet.Range("D9").Select()
                                xlApp.ActiveWindow.FreezePanes = True
                            End If
                        Next

                    Catch ex As Exception
                        ' Rethrowing sends any sheet error to the outer catch, which releases
                        ' Excel and reports the message.
                        Throw
                    End Try


                    ' focus to first tab in excel
                    xlWorkSheet = CType(xlWorkBook.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)
                    ' Selecting the first sheet makes it the active tab when the saved file is
                    ' opened next.
                    xlWorkSheet.Select()
                    ' Alerts are off so saving over the existing file does not stop on Excel's
                    ' overwrite prompt; they are switched back on before Excel is released.
                    xlApp.DisplayAlerts = False

                    ' avoid http: prefix error
                    Dim strPath As String
                    strPath = xlWorkBook.Path()

                    ' A path containing "http" is saved in place with Save; any other path is
                    ' saved with SaveAs to the same location and file name.
                    If Not strPath.Contains("http") Then
                        xlWorkBook.SaveAs(sLocation & "\" & sFilename & ".xls", 1)
                    Else
                        xlWorkBook.Save()
                    End If

                    xlApp.DisplayAlerts = True

                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

                Else
                    gclsError.gf_ErrorHandler("No data to process", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If
            gf_ProcessReport = True

        Catch ex As Exception
            sErrorMsg = ex.Message
            ' Excel's file-in-use error is replaced with a shorter message telling the user the
            ' workbook is already open; both phrases must appear for the swap.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            ' xlApp is Nothing when the failure came before Excel started, so nothing is released
            ' then.
            If xlApp IsNot Nothing Then clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

            gf_ProcessReport = False
            blnContinue = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Finds the short description of the entity selected in cboEntity by matching its FinCode key,
    ''' built as code plus "|No" or "|Yes" exactly as in the entity lookup query. No match or any
    ''' error gives an empty string, which leaves a report file name such as
    ''' InterCo(Summary)__&lt;year&gt;_03_... with two underscores.
    ''' </summary>
    Public Function gf_RetrieveEntityShortName(ByRef cboEntity As DrateTix.FMerge_LookUp) As String
        Try
            gf_RetrieveEntityShortName = ""

            Dim dsEntityName As New Data.DataSet
            Dim strSQL As String

            ' The key is compared as text, so 12|No matches only a main entity and 12|Yes only a
            ' reference entity.
            strSQL = _
            ";WITH tblTemp(FinCode, Short_Description) AS " & _
            "    ( " & _
            "        SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Short_Description FROM M_Entity_Main WITH (NOLOCK) " & _
            "        WHERE Group_Code = '" & clsData.GroupId & "' " & _
            "        UNION ALL " & _
            "        SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Short_Description FROM M_EntityReference WITH (NOLOCK) " & _
            "        WHERE GroupCode = '" & clsData.GroupId & "' " & _
            "    ) SELECT * FROM tblTemp WHERE FinCode = '" & Replace(cboEntity.Text("FinCode"), "'", "''") & "'"

            dsEntityName = clsConnection.gf_ExecuteDataset(strSQL)
            With dsEntityName
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used.
                            gf_RetrieveEntityShortName = .Rows(0)("Short_Description")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveEntityShortName = ""
        End Try
    End Function

    ''' <summary>
    ''' Checks the current user group's right on the InterCoReport form: the save right when
    ''' blnIsSave is True, the delete right otherwise. An exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                Return clsData.gf_ValidateAllowSaveForm("InterCoReport", clsData.UserGroupId)
            Else
                Return clsData.gf_ValidateAllowDeleteForm("InterCoReport", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks the process right on the same InterCoReport form for the current user group; an
    ''' exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            Return clsData.gf_ValidateAllowProcessForm("InterCoReport", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
            Exit Function
        End Try
    End Function

#End Region
End Class
