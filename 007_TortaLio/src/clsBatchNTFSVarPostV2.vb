' Backs a batch screen that saves, reloads and runs variance-post batches, passing the form's
' lookups, checkboxes and grids in as arguments. gf_IntializeForm configures the entity, batch,
' template and period lookups, and gf_dgvInitialize loads the entity grid and adds Remark,
' Progress, Status and Select columns. gf_Validate, gf_ValidateCopy, gf_SaveRecord and
' gf_RetrieveRecord all read those added columns by name, so the grid must be built first. Saving
' replaces a batch by name inside one transaction: a header row, then one detail row per selected
' entity. gf_ProcessData runs the movement procedure for one entity and period, and
' gf_GenerateDataGridView copies its first table into a result grid.
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsExtended
Imports DralaNorBusiness.clsConnection
Imports DrateTix.clsExtend
Public Class clsBatchNTFSVarPostV2
    Inherits DralaNorBusiness.clsData

    ''' <summary>
    ''' Refreshed from clsData.TransactionYearType on every call to the gf_IntializeForm overload,
    ''' and shown as the period label's text when a period lookup is passed in.
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Form Shortcut Override Functions"
    ''' <summary>
    ''' The five overrides in this region have empty bodies, so they return the type's default
    ''' (False or Nothing). The working logic is in the Overloads versions further down, which take
    ''' the form's controls as arguments.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing, because the body is empty.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

    ''' <summary>
    ''' Each lookup is configured only when its argument is not Nothing, so a caller can rebuild a
    ''' single lookup; gf_RetrieveRecord passes Nothing for everything except cboTemplate and
    ''' chkTemplatePlan. The result is set to True before any work, and errors are reported through
    ''' gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                 ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                 ByRef lblPeriod As System.Windows.Forms.Label, _
                                 ByRef chkTemplatePlan As System.Windows.Forms.CheckBox) As Boolean

        Try
            gf_IntializeForm = True

            ' Copied on every call, so the label shows the current setting each time the form is
            ' initialised.
            pgTransactionYearType = clsData.TransactionYearType

            If Not cboEntity Is Nothing Then
                With cboEntity
                    .ConnectionString = clsConnection.strConnection
                    ' Joins the entity history to the entity master, so the list only offers
                    ' entities that have history rows. The lookup returns the Description column.
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                                        "M_Entity_Main.Description, " & _
                                        "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                                    "FROM Trx_Entity_History WITH (NOLOCK) " & _
                                            "INNER JOIN M_Entity_Main WITH (NOLOCK) " & _
                                            "ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                    ' The GROUP BY is carried in the where text, ahead of the ORDER BY. It
                    ' collapses repeated history rows so each code, description and subgroup
                    ' combination appears once. For example, three history rows for one entity
                    ' give one entry.
                    .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                                    "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End With
            End If

            If Not cboBatch Is Nothing Then
                With cboBatch
                    .ConnectionString = clsConnection.strConnection
                    ' Lists the batch names already saved for the current GroupId. Whatever text
                    ' this combo holds is what gf_Validate checks and what gf_RetrieveRecord
                    ' passes as @BatchName.
                    .SetQuerry = "SELECT BatchName AS Description FROM Trx_NotesV2_VariancePost_Default_Main WITH (NOLOCK) "
                    .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                    .ReturnValue = "Description"
                    .AllowTextValidating = False
                End With
            End If


            ' chkTemplatePlan is read with no Nothing check, so it must be supplied whenever
            ' cboTemplate is. Its state decides which key column the lookup exposes.
            If Not cboTemplate Is Nothing Then
                With cboTemplate
                    .ConnectionString = clsConnection.strConnection
                    'Checking for Template Plan
                    If chkTemplatePlan.Checked Then
                        ' Template-plan source: the key column is Fin_Notes_TemplatePlan_Code.
                        ' gf_SaveRecord and gf_ProcessData read that column only while
                        ' chkTemplatePlan is checked, so the box must not change between
                        ' configuring the lookup and reading it.
                        .SetQuerry = "SELECT Fin_Notes_TemplatePlan_Code, Code, Description FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY Code"
                    Else
                        ' Plain-template source: Notes_Main_Code and Notes_Main_Description are
                        ' aliased to Code and Description, so both sources present the same
                        ' display columns. The key stays Fin_Notes_Code.
                        .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code AS Code, Notes_Main_Description AS Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY Notes_Main_Code"
                    End If

                    .ReturnValue = "Description"
                End With
            End If

            ' lblPeriod is also used without a Nothing check, so it must accompany cboPeriod.
            If Not cboPeriod Is Nothing Then
                lblPeriod.Text = pgTransactionYearType
                Call gf_retrieveLookUpPeriod(cboPeriod, "")
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the entities for the current group and the given IEntityType through
    ''' Finproc_M_Entity_MainSelect, sorts them and binds them to the grid. It then appends four
    ''' unbound working columns.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                     ByRef IEntityType As Integer) As Boolean

        Try
            Dim ds As DataSet

            Dim prmGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim prmIEntityType As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim strSQL As String = "Finproc_M_Entity_MainSelect"

            prmGroupCode.Value = GroupId
            prmIEntityType.Value = IEntityType

            ' The procedure's first result table supplies the grid columns that are hidden and
            ' renamed below, for example Fin_Entity_Main_Code, GroupName and EntityType.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, prmGroupCode, prmIEntityType)

            Dim dt As New DataTable

            With ds
                If .Tables.Count > 0 Then
                    ' The clone keeps the schema if a later step fails. ToTable then replaces it
                    ' with a copy whose rows follow the view's sort. For example, rows (Beta, G1),
                    ' (Alpha, G2), (Alpha, G1) come out as (Alpha, G1), (Alpha, G2), (Beta, G1).
                    dt = .Tables(0).Clone
                    Dim dv As New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dt = dv.ToTable("")
                End If

            End With

            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                ' The grid is bound to the unsorted table first and then to the sorted copy, so dt
                ' is the final data source.
                .DataSource = ds.Tables(0)
                .Refresh()

                .DataSource = dt
                .Refresh()

                ' These columns are hidden but kept, because gf_SaveRecord and gf_RetrieveRecord
                ' still read Fin_Entity_Main_Code from each row.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("EntityType").Width = 160
                .Columns("EntityType").ReadOnly = True


                ' Inserting at fixed positions 8 to 11 needs at least eight bound columns to be
                ' present already. Other methods find these columns by their Name values. Width
                ' scales with header length: "Remark" is 6 characters × 21 = 126 pixels.
                .Columns.Insert(8, New DataGridViewTextBoxColumn)
                .Columns(8).HeaderText = "Remark"
                .Columns(8).Name = "Remark"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 21

                ' Width 8 × 16 = 128. Progress and Status are read-only here, so only code can
                ' fill them.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 16
                .Columns(9).ReadOnly = True

                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 21
                .Columns(10).ReadOnly = True


                ' Select is the one editable column added here. Its checked state drives
                ' validation, saving, copying and the row visibility set by gf_RetrieveRecord.
                ' Width 6 × 10 = 60.
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 10
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False
            End With
            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_dgvInitialize = False
        End Try

    End Function

    ''' <summary>
    ''' The checks run in a fixed order, and the first failure sets its message on the related
    ''' control and returns False, so only one error shows at a time. The batch-name checks run only
    ''' when sType is "Save"; any other value starts at the template check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef chkAllTemplate As CheckBox, _
                                ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                Optional ByVal sType As String = "Save") As Boolean
        Try
            gf_Validate = True
            Dim iCount As Integer

            ' Clearing first removes any message left on a control by an earlier failed attempt.
            ErrorProvider.Clear()

            Select Case sType

                Case "Save"
                    'validate batch name
                    If cboBatch.Text.Trim = "" Then
                        ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                        Return False
                    ElseIf cboBatch.Text.Length > 255 Then
                        ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                        Return False
                    End If

            End Select

            ' A template is required only when all-templates is unchecked. With all-templates
            ' checked, the save and process paths send template code 0 instead.
            If chkAllTemplate.Checked = False And cboTemplate.Text = "" Then
                ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If
            'validate period
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If


            'validate aggregate code

            If txtAggregate.Text = "" Then
                ErrorProvider.SetError(txtAggregate, resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If

            '----validate select----
            iCount = 0
            ' The loop stops at the first checked row, so iCount is at most 1 and only acts as a
            ' found flag. A Select cell that was never set holds Nothing, which CBool turns into
            ' False.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If CBool(.Rows(i).Cells("Select").Value) = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If

            End With

            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when at least one row is either checked or has a Remark that, after
    ''' IsDBStrNull, is not an empty string. For example, an unchecked row with remark "x" is
    ''' enough. An exception returns False without showing a message.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(iCount)
                            If .Cells("Select").Value = True Or IsDBStrNull(.Cells("Remark").Value) <> "" Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_ValidateCopy = False
        End Try

    End Function
    ''' <summary>
    ''' Saves by replacement. Inside one transaction, any batch with this name for the group is
    ''' deleted, and a header and its detail rows are inserted only if some row is selected. With
    ''' nothing selected, the old batch is still deleted and the transaction is committed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                  ByRef chkAllTemplate As CheckBox, _
                                  ByRef chkTemplatePlan As CheckBox, _
                                  ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String) As Boolean

        Dim strSql As String
        Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

        Dim prmAllTemplate As New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
        Dim prmTemplateCode As New SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
        Dim PrmTemplatePlan As New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)
        Dim PrmAggregate As New SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
        Dim prmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
        Dim prmReturn As New SqlClient.SqlParameter("@Fin_Notes_VarPostV2_DefaultCodeReturn", SqlDbType.Int)
        Dim iCount As Integer
        Try
            strSql = "Finproc_Trx_NotesV2_VariancePost_Default_Delete"
            ' Every exit after this point either commits or rolls back: the two audit failures and
            ' the Catch block each call gf_RollbackTrans.
            gf_BeginTrans()
            ' The same group and batch-name parameters are used for both the delete and the header
            ' insert.
            prmGroupCode.Value = GroupId
            prmBatchName.Value = strBatchName

            '----Validation for Edit and Add
            'add audit trial here.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            'Delete data by BatchName
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, prmGroupCode, prmBatchName)


            '  ----add audit trial here
            iCount = 0
            ' The same first-checked-row flag as in gf_Validate decides whether an Insert audit
            ' entry, a header and details are written.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        If .Rows(i).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With


            If iCount <> 0 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If


                strSql = "Finproc_Trx_NotesV2_VariancePost_Default_MainInsert"
                prmAllTemplate.Value = chkAllTemplate.Checked
                ' All templates sends code 0 and plan flag 0. A plain template sends the lookup's
                ' Fin_Notes_Code with flag 0. A template plan sends Fin_Notes_TemplatePlan_Code
                ' with flag 1. For example, a plan with key 12 sends 12 and 1. gf_ProcessData
                ' applies the same rule.
                If chkAllTemplate.Checked Then
                    prmTemplateCode.Value = 0
                    PrmTemplatePlan.Value = 0
                ElseIf Not chkTemplatePlan.Checked Then
                    prmTemplateCode.Value = cboTemplate.Text("Fin_Notes_Code")
                    PrmTemplatePlan.Value = 0
                Else
                    prmTemplateCode.Value = cboTemplate.Text("Fin_Notes_TemplatePlan_Code")
                    PrmTemplatePlan.Value = 1
                End If

                ' Surrounding spaces are trimmed, so " A1 " is stored as "A1". The value is sized
                ' to the 100-character parameter.
                PrmAggregate.Value = Trim(txtAggregate.Text)
                prmLoginId.Value = LoginId
                ' The header procedure returns the new header key through this output parameter.
                ' It must be read after the call, because the detail rows are linked through it.
                prmReturn.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, prmGroupCode, _
                                             prmBatchName, prmAllTemplate, prmTemplateCode, _
                                             PrmTemplatePlan, PrmAggregate, prmLoginId, prmReturn)

                ' These parameter objects are created once and reused for every detail call, with
                ' only their values changed on each iteration.
                Dim prmDetailHeaderCode As New SqlClient.SqlParameter("@Fin_Notes_VarPostV2_DefaultCode", SqlDbType.Int)
                Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim prmRemark As New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
                strSql = "Finproc_Trx_NotesV2_VariancePost_Default_DetailInsert"
                ' Takes the key just returned by the header insert, so every detail row belongs to
                ' the new header.
                prmDetailHeaderCode.Value = prmReturn.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                ' Reads the entity key from the hidden column and the remark after
                                ' IsDBStrNull. The remark is sent as @Remarks with a 500-character
                                ' size.
                                prmEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                prmRemark.Value = IsDBStrNull(.Rows(i).Cells("Remark").Value)
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, prmDetailHeaderCode, prmEntityCode, prmRemark)
                            End If

                        Next
                    End If

                End With
            End If

            ' The commit is reached only after the delete, the audits and every insert have run
            ' without an exception.
            gf_CommitTrans()
            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 when a batch with this name already exists for the group, and 0 when it does not
    ''' or when the query fails. A failed lookup is therefore treated as a new batch.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim strSQL As String
        Dim ds As New DataSet

        Dim dt As DataTable
        Dim iCount As Integer = 0
        Dim iNoOfBatch As Integer
        Dim strBatchName As String

        Try
            ' Doubles single quotes so the name can sit inside a quoted SQL literal. For example,
            ' Q1 'final' becomes Q1 ''final''.
            strBatchName = sBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) as NoOfBatch" & _
                         " FROM Trx_NotesV2_VariancePost_Default_Main WITH (NOLOCK) WHERE GroupCode = '" & _
                         GroupId & "' AND BatchName = '" & strBatchName & "' "

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' COUNT(*) returns one row, so only the size of the count matters. Any
                        ' value above 0, such as 2 for duplicate names, maps to 1.
                        iNoOfBatch = CType(dt.Rows(0)("NoOfBatch"), Integer)

                        If iNoOfBatch > 0 Then

                            iCount = 1
                        Else
                            iCount = 0

                        End If

                    End If
                End If
            End With

            Return iCount

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads a stored batch by the text in cboBatch and has two modes. With bIsValidatedData True
    ''' it only reports whether rows exist and changes no controls. Otherwise it marks the grid rows
    ''' that belong to the batch and restores their remarks and the template settings.
    ''' bBatchValidate is returned True when the batch has rows and False when it does not.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                      ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                      ByRef chkAllTemplate As CheckBox, _
                                      ByRef chkAll As CheckBox, _
                                      ByRef chkTemplatePlan As CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean


        Dim ds As DataSet
        Dim dt As DataTable

        Dim prmGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
        Dim prmBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim strSQL As String

        Dim drr() As DataRow
        Dim iRow As Integer
        Dim strTemplateCode As String
        Dim iOutRange As Integer

        Try
            strSQL = "Finproc_Trx_NotesV2_VariancePost_Default_Select"
            prmGroupCode.Value = GroupId
            prmBatchName.Value = cboBatch.Text
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, prmGroupCode, prmBatchName)

            'Condition for vadilate exist data filter by GroupCode 
            If bIsValidatedData = True Then
                With ds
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

            With ds
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dt = ds.Tables(0)

                        ' When a batch is found, chkShowAll (if passed) and chkAll are unchecked,
                        ' and the rows outside the batch are hidden further down.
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


            With dgvDetail

                ' Rows are marked only if the grid is already filled, which normally means
                ' gf_dgvInitialize has run. The header fields AllTemplate, blnTemplatePlan and
                ' FinTemplateCode are read from the first result row only.
                If .Rows.Count > 0 Then

                    If ds.Tables(0).Rows.Count > 0 Then

                        If ds.Tables(0).Rows(0)("AllTemplate") = True Then
                            chkAllTemplate.Checked = True
                            cboTemplate.Enabled = False
                        Else
                            chkAllTemplate.Checked = False
                            cboTemplate.Enabled = True
                        End If

                        For i As Integer = 0 To .Rows.Count - 1
                            ' Looks up each grid row's entity code in the result. For example, a
                            ' row with code 15 uses the filter "EntityCode=15". Rows with no match
                            ' are cleared, so selections left over from a previously loaded batch
                            ' do not carry over.
                            drr = ds.Tables(0).Select("EntityCode=" & dgvDetail.Rows(i).Cells("Fin_Entity_Main_Code").Value & "")
                            If drr.Length > 0 Then
                                dgvDetail.Rows(i).Cells("Remark").Value = IsDBStrNull(drr(0)("Remarks"))
                                dgvDetail.Rows(i).Cells("Select").Value = True
                                cboBatch.Text = drr(0)("BatchName")

                                ' The plan checkbox must be set before the template lookup is
                                ' rebuilt, so the lookup points at the matching table. Only then
                                ' is the stored code selected through ReturnID by the right key
                                ' column. This repeats for each matched row with the same
                                ' first-row values.
                                If ds.Tables(0).Rows(0)("AllTemplate") = False Then
                                    chkTemplatePlan.Checked = ds.Tables(0).Rows(0)("blnTemplatePlan")
                                    gf_IntializeForm(Nothing, Nothing, Nothing, cboTemplate, Nothing, chkTemplatePlan)

                                    strTemplateCode = ds.Tables(0).Rows(0)("FinTemplateCode")

                                    If chkTemplatePlan.Checked Then
                                        cboTemplate.ReturnID(strTemplateCode, "Fin_Notes_TemplatePlan_Code")
                                    Else
                                        cboTemplate.ReturnID(strTemplateCode, "Fin_Notes_Code")
                                    End If

                                End If

                            Else
                                dgvDetail.Rows(i).Cells("Remark").Value = ""
                                dgvDetail.Rows(i).Cells("Select").Value = False
                            End If

                        Next

                    End If

                End If

            End With

            ' After a batch is loaded, only its selected rows stay visible. When the batch has no
            ' rows, row visibility is left as it was.
            If ds.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = False Then
                        dgvDetail.Rows(i).Visible = False
                    Else
                        dgvDetail.Rows(i).Visible = True
                    End If

                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

#Region "Reversal Process"
    ''' <summary>
    ''' Looks for an existing 'J' journal with the same group, period, aggregate code and entity,
    ''' and returns the first match's entry code and journal number through the ByRef arguments. If
    ''' nothing matches, both outputs keep the values the caller passed in.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef sAggregateCode As String, _
                                                    ByRef sJournalNo As String, _
                                                    ByRef blnIsBatach As Boolean, _
                                                    ByRef sFinJournalCode As String) As Boolean


        Try

            Dim strSql As String
            Dim dsTemp As New DataSet
            Dim dt As DataTable
            Dim iExist As Integer = 0
            Dim dgResult As DialogResult
            Dim sACTemp As String
            gf_ReversePreviousJournal = True


            sACTemp = sAggregateCode
            ' The aggregate code is copied before its quotes are doubled, so the caller's
            ' sAggregateCode keeps its original text.
            sACTemp = sACTemp.Replace("'", "''")

            strSql = "SELECT * FROM Trx_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & _
                        GroupId & "' AND JournalType = 'J' AND  " & _
                     "     Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & _
                     "' AND AggregateCode2 = '" & sACTemp & "' AND  " & _
                     "     EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
            dsTemp = gf_ExecuteDataset(strSql)

            With dsTemp
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        iExist = 1
                        ' If several journals match, only the first row's values are used.
                        sFinJournalCode = IsDBStrNull(dt.Rows(0)("Fin_Note_VarPost_Entry_Code"))
                        sJournalNo = IsDBStrNull(dt.Rows(0)("JournalNo"))

                    End If
                End If
            End With


            If iExist > 0 Then

                ' In interactive mode the user is asked whether to reverse. Answering No blanks
                ' both outputs, which tells the caller there is nothing to reverse. In batch mode
                ' the found values are kept without a prompt.
                If Not blnIsBatach Then
                    'prompt informaiton to user do you what to reverse the previous journal or not. 
                    dgResult = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                    If dgResult = Windows.Forms.DialogResult.Yes Then

                        sFinJournalCode = sFinJournalCode
                        sJournalNo = sJournalNo


                    Else

                        sFinJournalCode = ""
                        sJournalNo = ""


                    End If
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ReversePreviousJournal = False
        End Try

    End Function
#End Region

#Region "Process Data"
    ''' <summary>
    ''' Runs Movement_NotesV2_VariancePost for the chosen entity, period and template, in
    ''' year-to-date or selected-period mode, and returns the data set through lDataSet. The first
    ''' table holds the movement rows. The second table's first row gives iCountOutRange.
    ''' </summary>
    Public Function gf_ProcessData(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                    ByRef chkAllTemplate As CheckBox, _
                                    ByRef chkTemplatePlan As CheckBox, _
                                    ByRef lDataSet As DataSet, _
                                    ByRef blnContinue As Boolean, _
                                    ByRef rdYTD As System.Windows.Forms.RadioButton, _
                                    ByRef rdPeriod As System.Windows.Forms.RadioButton, _
                                    ByRef blnNoData As Boolean, _
                                    ByRef iCountOutRange As Integer) As Boolean
        Try
            gf_ProcessData = True
            ' blnNoData is reset on every call. blnContinue is only ever set to False here, so a
            ' True value from the caller survives a run that returns data.
            blnNoData = False
            Dim strSPName As String = "Movement_NotesV2_VariancePost"
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim PrmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim PrmFinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

            Dim prmAllTemplate As New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            Dim prmTemplateCode As New SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            Dim PrmTemplatePlan As New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)

            Dim prmbYTD As New SqlClient.SqlParameter("@bYTD", SqlDbType.Bit)
            Dim prmbSelectedPeriod As New SqlClient.SqlParameter("@bSelectedPeriod", SqlDbType.Bit)

            prmGroupCode.Value = GroupId
            PrmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            PrmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            prmAllTemplate.Value = chkAllTemplate.Checked

            ' The same three-way template rule as gf_SaveRecord. Template code 0 with plan flag 0
            ' stands for all templates.
            If chkAllTemplate.Checked Then
                prmTemplateCode.Value = 0
                PrmTemplatePlan.Value = 0
            ElseIf Not chkTemplatePlan.Checked Then
                prmTemplateCode.Value = cboTemplate.Text("Fin_Notes_Code")
                PrmTemplatePlan.Value = 0
            Else
                prmTemplateCode.Value = cboTemplate.Text("Fin_Notes_TemplatePlan_Code")
                PrmTemplatePlan.Value = 1
            End If

            ' The two radios set opposite flags. YTD sends bYTD 1 and bSelectedPeriod 0; the
            ' period radio sends the reverse.
            If rdYTD.Checked = True Then
                prmbYTD.Value = 1
                prmbSelectedPeriod.Value = 0
            End If
            If rdPeriod.Checked = True Then
                prmbYTD.Value = 0
                prmbSelectedPeriod.Value = 1
            End If

            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, prmGroupCode, _
                                                               PrmEntityCode, PrmFinPeriodCode, prmAllTemplate, _
                                                               prmTemplateCode, PrmTemplatePlan, prmbYTD, prmbSelectedPeriod)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty first table stops the caller's loop through blnContinue and
                        ' flags the run as having no data.
                        If .Rows.Count = 0 Then
                            blnContinue = False
                            blnNoData = True
                        End If
                    End With

                    ' When any table comes back, a second table is expected. If it is missing,
                    ' this line throws, and the Catch block returns False through the error
                    ' handler.
                    With .Tables(1)
                        If .Rows.Count > 0 Then
                            iCountOutRange = .Rows(0)("iCountOutRange")
                        End If

                    End With
                End If

            End With


        Catch ex As Exception
            gf_ProcessData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Appends one grid row for each row of the first table without clearing the grid first, so
    ''' repeated calls add to the existing rows. The grid must already define every named column.
    ''' For each column pair, Value holds the text shown and Tag holds the matching code. Any
    ''' exception returns False without a message.
    ''' </summary>
    Public Function gf_GenerateDataGridView(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef lDataset As DataSet) As Boolean
        Try
            gf_GenerateDataGridView = True
            Dim objRows As DataGridViewRow
            With lDataset

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For i As Integer = 0 To .Rows.Count - 1
                            ' Adds one row and takes it as the last row by index, so each source
                            ' row fills the row just added.
                            dgResult.Rows.Add(1)
                            objRows = dgResult.Rows(dgResult.RowCount - 1)

                            'Code
                            With .Rows(i)
                                objRows.Cells("VariancePost").Value = .Item("NTAVarianceDesc")
                                objRows.Cells("VariancePost").Tag = .Item("Fin_Notes_MVarianceCode")

                                objRows.Cells("NTFSTemplate").Value = .Item("Notes_Main_Description")
                                objRows.Cells("NTFSTemplate").Tag = .Item("Fin_Notes_Code")

                                objRows.Cells("Fin_SourceNotes_SubCategory_Code").Value = .Item("Fin_SourceNotes_SubCategory_Code")
                                objRows.Cells("Fin_SourceNotes_SubCategory_Code").Tag = .Item("Fin_SourceNotes_SubCategory_Code")

                                objRows.Cells("Fin_SourceNotes_SubTranx_Code").Value = .Item("Fin_SourceNotes_SubTranx_Code")
                                objRows.Cells("Fin_SourceNotes_SubTranx_Code").Tag = .Item("Fin_SourceNotes_SubTranx_Code")

                                objRows.Cells("SourceCell").Value = .Item("SourceCell")
                                objRows.Cells("SourceCell").Tag = .Item("SourceCellCode")
                                ' The editable cells are made white and writable, so the user can
                                ' adjust the source, target, nature and total of each generated
                                ' line.
                                objRows.Cells("SourceCell").Style.BackColor = Color.White
                                objRows.Cells("SourceCell").ReadOnly = False

                                objRows.Cells("SourceCellDescription").Value = .Item("SourceCellDescription")
                                objRows.Cells("SourceCellDescription").Tag = .Item("SourceCellCode")
                                objRows.Cells("SourceCellDescription").Style.BackColor = Color.White
                                objRows.Cells("SourceCellDescription").ReadOnly = False

                                objRows.Cells("Fin_TargetNotes_SubCategory_Code").Value = .Item("Fin_TargetNotes_SubCategory_Code")
                                objRows.Cells("Fin_TargetNotes_SubCategory_Code").Tag = .Item("Fin_TargetNotes_SubCategory_Code")

                                objRows.Cells("Fin_TargetNotes_SubTranx_Code").Value = .Item("Fin_TargetNotes_SubTranx_Code")
                                objRows.Cells("Fin_TargetNotes_SubTranx_Code").Tag = .Item("Fin_TargetNotes_SubTranx_Code")

                                objRows.Cells("TargetCell").Value = .Item("TargetCell")
                                objRows.Cells("TargetCell").Tag = .Item("TargetCellCode")
                                objRows.Cells("TargetCell").Style.BackColor = Color.White
                                objRows.Cells("TargetCell").ReadOnly = False

                                objRows.Cells("TargetCellDescription").Value = .Item("TargetCellDescription")
                                objRows.Cells("TargetCellDescription").Tag = .Item("TargetCellCode")
                                objRows.Cells("TargetCellDescription").Style.BackColor = Color.White
                                objRows.Cells("TargetCellDescription").ReadOnly = False

                                objRows.Cells("Nature").Value = .Item("TranNature")
                                objRows.Cells("Nature").Tag = .Item("TranNature")
                                objRows.Cells("Nature").Style.BackColor = Color.White
                                objRows.Cells("Nature").ReadOnly = False

                                ' The amount goes through IsDBNumberNull first and is then
                                ' formatted by gf_NumBoxFormatNumber before display.
                                objRows.Cells("Total").Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item("Amt")))
                                objRows.Cells("Total").Style.BackColor = Color.White
                                objRows.Cells("Total").ReadOnly = False
                            End With

                        Next

                    End With
                End If
            End With

        Catch ex As Exception
            gf_GenerateDataGridView = False
        End Try
    End Function
#End Region

#Region "Validate User Securities"
    ''' <summary>
    ''' blnIsSave chooses between the save-permission and delete-permission checks for the
    ''' "NTFSVarPostBatch" form and the current UserGroupId. An exception returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSVarPostBatch", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSVarPostBatch", UserGroupId)

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
    ''' <summary>
    ''' Checks the process permission for the same form key and UserGroupId. Any exception is
    ''' reported and treated as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("NTFSVarPostBatch", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

End Class
