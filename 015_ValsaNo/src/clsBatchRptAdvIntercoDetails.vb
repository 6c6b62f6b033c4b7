' Runs the batch screen for detailed advanced intercompany reports: it fills the entity, batch,
' type and period lookups, fills a grid of entities and reference entities, and saves or reloads a
' named batch of ticked grid rows. Saving is one transaction: any batch with the same name is
' deleted, a main row is inserted, and the code it returns links a detail row for each ticked
' entity. To run a report, gf_ProcessData fetches one entity's data for one period into a DataSet,
' and gf_ProcessReport exports that DataSet to an .xls file and adds heading rows through Excel
' automation. Save and retrieve read grid columns by name (EntityCode, EnReference, Select), so
' gf_dgvInitialize must build the grid before either one runs.
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness
Imports System.Text
Imports DrateTix
Imports FmergeReport.clsReportView
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsEnum
Imports System.Security.Permissions
Imports FMergeBusiness.clsPercentage
Imports Microsoft.Reporting.WinForms
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

''' <summary>
''' Gets its connection, transaction, query and lookup helpers from clsData, such as strConnection,
''' GroupId, gf_ExecuteDataset and gf_BeginTrans.
''' </summary>
Public Class clsBatchRptAdvIntercoDetails
    Inherits clsData
    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the form is initialised and shown on the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Replaced with a new instance on each gf_ProcessReport call, so one export's state does not
    ''' carry into the next.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used only to read the selected period's EndDate for the report title.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

    ''' <summary>
    ''' These base overrides have empty bodies, so each returns its type's default (False or
    ''' Nothing); the real work is in the overloads below.
    ''' </summary>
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
    ''' Sets the connection, base query, filter, ordering and returned column on each lookup, all
    ''' filtered to the current GroupId, then fills the period lookup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboBatch As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            With cboEntity
                .ConnectionString = strConnection
                ' Unions real entities, taken from the entity history so only entities with
                ' history appear, with reference entities. FinCode appends "|No" or "|Yes" so an
                ' entity and a reference entity that share a number stay separate: entity 12
                ' becomes "12|No" and reference 12 becomes "12|Yes". gf_ProcessData later reads
                ' the RefEntity column to tell the two apart.
                .SetQuerry = ";WITH tblTemp(FinCode, Fin_Entity_Main_Code, Description, RefEntity) AS " & _
                        "  (" & _
                        "       SELECT DISTINCT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', A.Fin_Entity_Main_Code, " & _
                        "                      B.Description, 'No' " & _
                        "      FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                        "           A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "      WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_EntityReference_Code, Description, 'Yes' " & _
                        "      FROM M_EntityReference WITH (NOLOCK) " & _
                        "      WHERE GroupCode = '" & GroupId & "' " & _
                        "  ) SELECT * FROM tblTemp"
                .WhereClause = ""
                ' RefEntity sorts "No" before "Yes", so real entities are listed first, each group
                ' ordered by name.
                .OrderBy = "ORDER BY RefEntity, Description"
                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = strConnection
                ' Lists the saved batch names of this group; gf_RetrieveRecord and gf_SaveRecord
                ' both identify a batch by this name.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_AdvInterCo_Detail_Default_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                .ReturnValue = "Description"
                ' This is the only lookup here with text validation turned off.
                .AllowTextValidating = False
            End With

            With cboType
                .ConnectionString = strConnection
                ' The lookup shows the description, but gf_SaveRecord and gf_ProcessData read the
                ' hidden Fin_AdvInterco_Code column from the selected row.
                .SetQuerry = "SELECT Fin_AdvInterco_Code, Fin_Interco_Description FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"
            End With

            lblPeriod.Text = pgTransactionYearType
            ' The period lookup is filled by the inherited helper rather than set up inline like
            ' the others.
            gf_retrieveLookUpPeriod(cboPeriod, "")

        Catch ex As Exception
            ' Errors are reported through the shared handler; the function has no Return
            ' statement, so its result stays False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Binds the grid to every entity and reference entity in the group, then adds the Progress,
    ''' Status and Select columns that the batch run and gf_SaveRecord use.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSQL As String
            Dim dtsLostFocus As New DataSet

            ' Same union as the entity lookup, but built from M_Entity_Main rather than from
            ' history. EntityCode holds either kind of code, and EnReference ("No"/"Yes") says
            ' which table the code comes from.
            sSQL = ";WITH tblTemp(EntityCode, Description, EntityReference, EnReference) AS " & _
                    "    ( " & _
                    "        SELECT Fin_Entity_Main_Code, Description, CAST('False' AS BIT), 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & GroupId & "' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_EntityReference_Code, Description, CAST('True' AS BIT), 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
                    "        WHERE GroupCode = '" & GroupId & "' " & _
                    "    ) SELECT * FROM tblTemp ORDER BY EnReference, Description"
            dtsLostFocus = gf_ExecuteDataset(sSQL)

            ' Clearing before rebinding drops the Progress, Status and Select columns added by an
            ' earlier call, so a second call does not insert them twice.
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                ' Binding creates the four query columns at positions 0 to 3, which is why the
                ' extra columns are inserted at 4, 5 and 6.
                .DataSource = dtsLostFocus.Tables(0)
                .Refresh()
                .Columns("EntityCode").Visible = False
                .Columns("EntityReference").Visible = False
                .Columns("Description").HeaderText = "Company"
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True
                .Columns("EnReference").HeaderText = "Reference Entity"
                .Columns("EnReference").Width = 160
                .Columns("EnReference").ReadOnly = True

                ' Progress and Status are read-only here; only the Select column below can be
                ' edited by the user.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.ProgressColumn())
                .Columns(4).HeaderText = "Progress"
                .Columns(4).Name = "Progress"
                ' Width grows with the header length: "Progress" has 8 characters, so 8 × 16 = 128
                ' pixels.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 16
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(5).HeaderText = "Status"
                .Columns(5).Name = "Status"
                ' "Status" has 6 characters, so 6 × 21 = 126 pixels.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 21
                .Columns(5).ReadOnly = True

                ' Select is the tick box that gf_SaveRecord reads and gf_RetrieveRecord sets; its
                ' width is 6 × 10 = 60 pixels.
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Select"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(6).Name = "Select"
                .Columns(6).ReadOnly = False
            End With
            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Replaces the named batch: deletes it, then inserts a main row and one detail row per ticked
    ''' grid row if any row is ticked. Returns True only after commit.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As FMerge_TextBox, ByRef cboType As FMerge_LookUp, ByRef numTracehold As FMerge_NumberBox, ByRef sFormName As String) As Boolean
        Try
            Dim parameterGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parameterDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim parameterBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim parameterFinType As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim parameterTracehold As New SqlParameter("@TraceholdAmt", SqlDbType.Decimal)
            Dim parameterLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim ParameterReturnCodeAdvIntercoBatch As New SqlParameter("@Fin_AdvIntercoBatch_ReturnCode", SqlDbType.Int)
            Dim sSPName As String

            ' The delete procedure runs first on every save, so saving again under an existing
            ' name overwrites that batch rather than adding a second one.
            sSPName = "Finproc_Trx_AdvInterCo_Detail_Default_Delete"

            ' Every database call below runs inside this transaction. Each exit path either
            ' commits it or rolls it back.
            gf_BeginTrans()
            'Master Table
            parameterGroupCode.Value = GroupId
            parameterBatchName.Value = strBatchName

            Dim iCount As Integer
            Dim i As Integer
            iCount = 0

            ' A delete audit entry is written only when a batch with this name already exists; the
            ' delete procedure itself runs either way.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                'Audit Trail
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If
            ' Because the delete runs before the tick check, saving with no rows ticked removes
            ' the batch and commits without inserting anything.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, parameterGroupCode, parameterBatchName)

            With dgvDetail
                ' Only checks whether at least one row is ticked, stopping at the first match; the
                ' rows are processed in the second loop.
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
                'Audit Trail
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
                ' The main row stores the folder, type, threshold amount and user for the batch.
                sSPName = "Finproc_Trx_AdvInterCo_Detail_Default_MainInsert"
                parameterDefaultDirectory.Value = Trim(txtLocation.Text)
                parameterFinType.Value = cboType.Text("Fin_AdvInterco_Code")
                parameterTracehold.Value = IsDBNumberNull(numTracehold.Text)
                parameterLoginId.Value = LoginId

                ' The main insert procedure returns the new batch code through this output
                ' parameter, and each detail row needs that code.
                ParameterReturnCodeAdvIntercoBatch.Direction = Data.ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                parameterGroupCode, parameterDefaultDirectory, parameterBatchName, parameterFinType, parameterTracehold, parameterLoginId, ParameterReturnCodeAdvIntercoBatch)


                Dim ParameterAdvIntercoBatchCode As New SqlParameter("@Fin_AdvInterco_Batch_Code", SqlDbType.Int)
                Dim parameterEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim parameterEntityReferenceCode As New SqlParameter("@EntityReferenceCode", SqlDbType.Int)

                sSPName = "Finproc_Trx_AdvInterCo_Detail_Default_DetailInsert"

                ' Copies the code just generated into the parameter that links each detail row to
                ' its main row.
                ParameterAdvIntercoBatchCode.Value = ParameterReturnCodeAdvIntercoBatch.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                ' EnReference decides which code column is filled, and the other
                                ' is sent as 0. For example, a ticked row with EntityCode 7 and
                                ' EnReference "Yes" sends @EntityCode 0 and @EntityReferenceCode
                                ' 7.
                                If .Rows(i).Cells("EnReference").Value = "No" Then
                                    parameterEntityCode.Value = .Rows(i).Cells("EntityCode").Value
                                    parameterEntityReferenceCode.Value = 0
                                Else
                                    parameterEntityCode.Value = 0
                                    parameterEntityReferenceCode.Value = .Rows(i).Cells("EntityCode").Value
                                End If

                                ' The same three parameter objects are reused for each row, with
                                ' only their values changed before each call.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                ParameterAdvIntercoBatchCode, parameterEntityCode, parameterEntityReferenceCode)
                            End If
                        Next
                    End If
                End With
            End If 'iCount

            ' Commits only after every detail row is inserted. Any exception rolls back the whole
            ' save, including the earlier delete, so the old batch is kept.
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 if the group already has a batch with this name, otherwise 0; a failed query also
    ''' returns 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsCount As New DataSet
            Dim strSQL As String
            Dim iCount As Integer

            gf_RetrieveDeleteRecord = 0
            Dim strName As String
            ' Doubles single quotes so the name stays inside the SQL literal: A'B becomes A''B.
            strName = sBatchName.Replace("'", "''")

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_AdvInterCo_Detail_Default_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & strName & "'"

            dsCount = gf_ExecuteDataset(strSQL)
            If dsCount.Tables.Count > 0 Then
                With dsCount
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = .Rows(0).Item("NoOfBatch")
                            ' Collapses the count to a flag; duplicate names still give 1.
                            If iCount > 0 Then gf_RetrieveDeleteRecord = 1 Else gf_RetrieveDeleteRecord = 0
                        End If
                    End With
                End With
            End If
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function
    ''' <summary>
    ''' Has two modes. With bIsValidatedData True it only reports whether the batch has stored rows
    ''' and leaves the form unchanged. Otherwise it loads the batch header into the controls, ticks
    ''' the grid rows that belong to the batch, hides the rest, and reports through bBatchValidate
    ''' whether the batch was found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, _
                                      ByRef cboType As FMerge_LookUp, ByRef numTracehold As FMerge_NumberBox, ByRef chkAll As CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            'Param
            Dim dtsRetrieve As New DataSet
            Dim dtRetrieve As DataTable
            Dim paramGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim strSPName As String
            Dim Entity As DataRow()
            Dim iCount As Integer
            '   Retrieve from Master/Detail 
            strSPName = "Finproc_Trx_AdvInterCo_Detail_Default_Select"

            paramGroupCode.Value = GroupId
            ' The batch is identified by the text typed or chosen in the batch lookup.
            paramName.Value = cboBatch.Text

            dtsRetrieve = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, _
                            paramGroupCode, paramName)
            'Return check mark if data is validated
            If bIsValidatedData = True Then
                'Return true if have data
                If dtsRetrieve.Tables.Count > 0 Then
                    ' In validation mode the result depends only on whether the first table has
                    ' rows.
                    If dtsRetrieve.Tables(0).Rows.Count > 0 Then
                        Return True
                    Else
                        'Return false if no data
                        Return False
                    End If
                Else
                    'Return false if no data
                    Return False
                End If
            End If
            'Event validate
            With dtsRetrieve
                ' A batch that was found sets bBatchValidate True and unticks chkAll and
                ' chkShowAll, which matches the filtered grid shown below; a missing batch sets it
                ' back to False.
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtRetrieve = dtsRetrieve.Tables(0)
                        'activate Show All button if validate data
                        If Not chkShowAll Is Nothing Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False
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
            'End Event validate
            With dgvDetail
                ' Header fields are filled only when the grid already has rows, so
                ' gf_dgvInitialize must run first.
                If .Rows.Count > 0 Then
                    If dtsRetrieve.Tables(0).Rows.Count > 0 Then
                        ' Batch-level values are read from the first returned row; the later rows
                        ' are only used to match entities.
                        cboBatch.Text = dtsRetrieve.Tables(0).Rows(0).Item("BatchName")
                        txtLocation.Text = IsDBStrNull(Trim(dtsRetrieve.Tables(0).Rows(0).Item("DefaultDirectory")))
                        ' ReturnID selects the type lookup entry by its Fin_AdvInterco_Code, not
                        ' by its description.
                        cboType.ReturnID(IsDBStrNull(dtsRetrieve.Tables(0).Rows(0).Item("Fin_AdvInterco_Code")), "Fin_AdvInterco_Code")
                        numTracehold.Text = FormatNumber(IsDBNumberNull(dtsRetrieve.Tables(0).Rows(0).Item("TraceholdAmt")), False)
                        ' For each grid row, DataTable.Select filters the returned rows on both
                        ' code and kind, because an entity and a reference entity can share a
                        ' code. For example, a grid row with EntityCode 12 and EnReference "Yes"
                        ' uses the filter "EntityCode=12 AND EnReference='Yes'".
                        For iCount = 0 To .Rows.Count - 1
                            'Search for tick box default
                            Entity = dtsRetrieve.Tables(0).Select("EntityCode=" & .Rows(iCount).Cells("EntityCode").Value & " AND " & "EnReference='" & .Rows(iCount).Cells("EnReference").Value & "'")
                            'If search info then will be tick box default
                            If Entity.Length > 0 Then
                                .Rows(iCount).Cells("Select").Value = True
                            Else
                                .Rows(iCount).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With
            With dtsRetrieve
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' When the batch exists, only its ticked rows stay visible. If it does not
                        ' exist, visibility and ticks are left as they were.
                        For iCount = 0 To dgvDetail.RowCount - 1
                            If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                                dgvDetail.Rows(iCount).Visible = False
                            Else
                                dgvDetail.Rows(iCount).Visible = True
                            End If
                        Next
                    End If
                End If
            End With
            'End Show All data
        Catch ex As Exception
            ' Any failure reports the batch as not found.
            bBatchValidate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Runs the detail report procedure for the selected entity, type and period and returns its
    ''' rows through lDataSet. An empty first table sets blnContinue to False with a message; an
    ''' exception returns False with the exception text but leaves blnContinue unchanged.
    ''' </summary>
    Public Function gf_ProcessData(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef numTracehold As Double, _
                            ByRef lDataSet As DataSet, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim ParameterGroupCode As SqlParameter
        Dim ParameterAdvIntercoCode As SqlParameter
        Dim ParameterEntity As SqlParameter
        Dim ParameterDealEntity As SqlParameter
        Dim ParameterPeriod As SqlParameter
        Dim ParameterIsJournal As SqlParameter
        Dim ParameterTracehold As SqlParameter
        Dim ParameterIsEntityReference As SqlParameter
        Dim iLevel As SqlParameter
        Dim sStatus As String

        Try
            ' Starts as True and becomes False only on an empty result or an exception.
            gf_ProcessData = True

            ParameterGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ParameterAdvIntercoCode = New SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            ParameterEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            ParameterDealEntity = New SqlParameter("@FinDealEntity", SqlDbType.Int)
            ParameterPeriod = New SqlParameter("@FinPeriod", SqlDbType.Int)
            ParameterIsJournal = New SqlParameter("@IsJournal", SqlDbType.Int)
            ParameterTracehold = New SqlParameter("@Tracehold", SqlDbType.Decimal)
            ParameterIsEntityReference = New SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            iLevel = New SqlParameter("@iLevel", SqlDbType.Int)

            ParameterGroupCode.Value = GroupId
            ParameterAdvIntercoCode.Value = cboType.Text("Fin_AdvInterco_Code")
            ' This lookup column holds either an entity code or a reference entity code.
            ' RefEntity, "No" or "Yes", tells the procedure which kind it is.
            ParameterEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sStatus = cboEntity.Text("RefEntity")
            If sStatus = "No" Then
                ParameterIsEntityReference.Value = False
            Else
                ParameterIsEntityReference.Value = True
            End If
            ' Deal entity 0, journal flag 0 and level 4 are fixed for this batch report; only
            ' entity, type, period and threshold vary.
            ParameterDealEntity.Value = 0
            ParameterPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            ParameterIsJournal.Value = 0
            ' The threshold arrives as a Double and goes into a Decimal parameter.
            ParameterTracehold.Value = numTracehold
            iLevel.Value = 4

            ' The DataSet is returned through the ByRef argument so the caller can pass it
            ' straight to gf_ProcessReport.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_Details_Batch", ParameterGroupCode, _
                                                        ParameterAdvIntercoCode, ParameterEntity, ParameterDealEntity, ParameterPeriod, ParameterIsJournal, _
                                                        ParameterTracehold, ParameterIsEntityReference, iLevel)

            With lDataSet
                ' If the procedure returns no table, the function still returns True with that
                ' empty DataSet.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'If dataset have no data return continue = false with error message
                        If .Rows.Count = 0 Then
                            blnContinue = False
                            sErrorMsg = "No data to process"
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ProcessData = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Exports lDataSet through the RDLC report to sLocation\&lt;sheet name&gt;.xls, then reopens
    ''' the file in Excel to add heading rows, rename each sheet and save. Returns False with
    ''' blnContinue False if any step throws.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef lDataSet As DataSet, ByRef cboEntity As FMerge_LookUp, ByRef sLocation As String, ByRef cboType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim lErrorException As Exception
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim appWorkbook As Excel.Workbook = Nothing
        Try

            Dim objReportViewer As ReportViewer
            Dim sDatasetName As String
            Dim sReportName As String
            Dim sSheetname As String
            Dim sPeriod As String
            Dim sTimeStamp As String
            Dim sTitle As String
            Dim sSubTitle As String
            Dim sPath As String
            Dim appWorksheet As Excel.Worksheet
            Dim aSuffix(6) As String
            Dim oTransactionTypeText As String

            gf_ProcessReport = True
            sErrorMsg = ""
            oTransactionTypeText = ""
            sSheetname = ""
            sReportName = ""
            sSubTitle = ""
            sTitle = ""

            ' A new viewer and report helper are made on every call.
            objReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport = New MelbeTor.clsReportView
            ' This is the data source name passed to the export along with the RDLC file.
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"

            ' Pads the current period to two digits, so period 3 becomes "03" in the file name.
            sPeriod = CurrentPeriod
            If sPeriod.Length = 1 Then
                sPeriod = "0" & sPeriod
            End If

            ' Builds the suffix as short name, year, period and today's date, for example
            ' ABC_<year>_03_<yyyyMMdd>. The same text names both the file and the sheet.
            aSuffix(0) = New clsBatchRptIntercoDetails().gf_RetrieveEntityShortName(cboEntity)
            aSuffix(1) = "_"
            aSuffix(2) = CurrentYear
            aSuffix(3) = "_"
            aSuffix(4) = sPeriod
            aSuffix(5) = "_"
            aSuffix(6) = Format(Now, "yyyyMMdd")
            sTimeStamp = String.Concat(aSuffix)

            ' Title is a resource string followed by the selected period's end date in "dd MMM
            ' yyyy" form.
            sTitle = clsError.resourcesError.GetString("PLReportMonthly") + " " + Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMM yyyy")

            '*** RDLC File
            sReportName = "Rpt_Batch_AdvInterco_Details.rdlc"
            sSubTitle = "Detailed Advanced Interco Report"
            '*** Excel File Name
            sSheetname = "AdvInterCo_" & sTimeStamp

            ' The type lookup's display text appears in the first heading row of every sheet.
            oTransactionTypeText = cboType.Text

            If lDataSet.Tables.Count > 0 Then
                If lDataSet.Tables(0).Rows.Count > 0 Then
                    ' If the folder does not exist, nothing is exported, the Open below fails, and
                    ' the catch returns False.
                    If CheckFolderExists(sLocation) Then
                        gclsReport.gf_ExportExcel(objReportViewer, lDataSet, oTransactionTypeText, sDatasetName, sReportName, sSubTitle, sTitle, sLocation, sSheetname)
                    End If
                    objExcel = New Microsoft.Office.Interop.Excel.Application
                    ' Relies on the export having written the file under exactly this folder, name
                    ' and .xls extension.
                    appWorkbook = objExcel.Workbooks.Open(sLocation & "\" & sSheetname & ".xls")
                    objExcel.Visible = False
                    ' For each sheet with original rows R1, R2, R3 and so on, the inserts give:
                    ' row 1 the type, row 2 the entity, row 3 R1, row 4 the title, row 5 R2. The
                    ' sheet is then named from R2's first cell and R2 is deleted. Excel rejects a
                    ' sheet name longer than 31 characters or containing characters such as / or
                    ' ?, which would end in the catch.
                    For Each appWorksheet In appWorkbook.Worksheets
                        appWorksheet.Activate()
                        objExcel.ActiveWindow.DisplayGridlines = True
                        appWorksheet.Range("A1").EntireRow.Insert()
                        appWorksheet.Range("A1").EntireRow.WrapText = False
                        appWorksheet.Cells(1, 1) = "Transaction - " & oTransactionTypeText
                        appWorksheet.Cells(1, 1).Font.Bold = True
                        appWorksheet.Cells(1, 1).Font.Size = 8
                        appWorksheet.Range("A2").EntireRow.Insert()
                        appWorksheet.Range("A2").EntireRow.WrapText = False
                        appWorksheet.Cells(2, 1) = "In the book of entity - " & cboEntity.Text("Description")
                        appWorksheet.Cells(2, 1).Font.Bold = True
                        appWorksheet.Cells(2, 1).Font.Size = 8
                        appWorksheet.Range("A3").EntireRow.WrapText = False
                        appWorksheet.Range("A4").EntireRow.Insert()
                        appWorksheet.Range("A4").EntireRow.WrapText = False
                        appWorksheet.Cells(4, 1) = sTitle
                        appWorksheet.Cells(4, 1).Font.Bold = True
                        appWorksheet.Cells(4, 1).Font.Size = 8
                        appWorksheet.Name = appWorksheet.Cells(5, 1).text
                        appWorksheet.Range("A5").EntireRow.Delete()
                    Next

                    ' Selects the first sheet so the saved workbook opens on it.
                    appWorksheet = appWorkbook.Sheets(1)
                    appWorksheet.Select()
                    ' With alerts off, SaveAs overwrites the existing file without a prompt;
                    ' alerts are switched back on right after.
                    objExcel.DisplayAlerts = False

                    sPath = appWorkbook.Path
                    ' A workbook whose path contains "http" is saved in place instead of through
                    ' SaveAs to the local folder path.
                    If Not sPath.Contains("http") Then
                        appWorkbook.SaveAs(sLocation & "\" & sSheetname & ".xls", True, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
                    Else
                        appWorkbook.Save()
                    End If
                    objExcel.DisplayAlerts = True

                    ' The Excel instance and workbook are handed to the inherited helper on
                    ' success and also in the catch.
                    Call gf_KillExcelProcess(objExcel, appWorkbook)
                Else
                    ' An empty data table only shows a message; the function still returns True.
                    Call gclsError.gf_ErrorHandler("No data to process", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, True)
                End If
            End If

            gf_ProcessReport = True

        Catch lErrorException
            ' objExcel is still Nothing if the failure happened before Excel was started, so the
            ' cleanup is skipped then.
            If Not objExcel Is Nothing Then gf_KillExcelProcess(objExcel, appWorkbook)
            sErrorMsg = lErrorException.Message
            ' Replaces the file-in-use text with a shorter message saying the Excel file is
            ' already open.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gf_ProcessReport = False
            blnContinue = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the save right when blnIsSave is True and the delete right otherwise, both for form
    ''' key "AdvInterCoRpt" and the user's group; any error gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("AdvInterCoRpt", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("AdvInterCoRpt", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the entity's Short_Description from M_Entity_Main, or an empty string when no row
    ''' matches or the query fails.
    ''' </summary>
    Public Function gf_RetrieveEntityShortName(ByRef sEntityCode As String) As String
        Try
            Dim sSQL As String
            Dim dtsRetrieve As New DataSet

            gf_RetrieveEntityShortName = ""

            ' Single quotes in the code are doubled so it stays inside the SQL literal.
            sSQL = "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' AND " & _
                                      "      Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "'"

            dtsRetrieve = gf_ExecuteDataset(sSQL)
            With dtsRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveEntityShortName = .Rows(0).Item("Short_Description")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveEntityShortName = ""
        End Try
    End Function
End Class
