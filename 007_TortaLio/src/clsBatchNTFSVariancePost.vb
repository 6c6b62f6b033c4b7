''' <summary>
''' Runs a batch variance-post screen against the database. It sets up the entity, period, batch and
''' template lookups, fills an entity grid, and validates the form. It saves a batch default as one
''' main row plus one detail row per ticked entity, reloads a saved batch into the grid, finds a
''' prior journal to reverse, and runs the movement procedure and copies its rows into a result
''' grid. gf_dgvInitialize must run before gf_Validate, gf_ValidateCopy, gf_SaveRecord and
''' gf_RetrieveRecord, because they read the Select, Remark and Fin_Entity_Main_Code columns it
''' creates or exposes. gf_ProcessData fills the DataSet that gf_GenerateDataGridView then reads,
''' and every query is scoped by the inherited GroupId.
''' </summary>
Public Class clsBatchNTFSVariancePost
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Shared handler for exceptions and for the Yes/No prompt in gf_ReversePreviousJournal;
    ''' gf_ValidateCopy, gf_RetrieveDeleteRecord and gf_GenerateDataGridView catch errors without
    ''' calling it.
    ''' </summary>
    Private gclsError As New FMergeBusiness.clsError

    ''' <summary>
    ''' Filled from the inherited TransactionYearType each time the form overload of
    ''' gf_IntializeForm runs, then shown as the period label text.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' The five parameterless overrides do no work and return Nothing, which is False for Boolean
    ''' results and a null reference for the DataSet; the screen's logic is in the Overloads
    ''' versions below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        Return Nothing
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        Return Nothing
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        Return Nothing
    End Function

    Public Overrides Function gf_Validate() As Boolean
        Return Nothing
    End Function


    ''' <summary>
    ''' Each lookup argument may be Nothing to skip its setup, which is how gf_RetrieveRecord
    ''' rebuilds only the template query. chkTemplatePlan is read whenever cboTemplate is given, and
    ''' lblPeriod whenever cboPeriod is given, so those pairs must be passed together.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef chkTemplatePlan As CheckBox) As Boolean


        Try


            ' Captured first so the label set further down shows the current year type.
            pgTransactionYearType = Me.TransactionYearType


            'cboEntity Initialization
            If Not cboEntity Is Nothing Then
                With cboEntity
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    ' GROUP BY with IsNull folds repeated history rows, so each entity appears
                    ' once per description and subgroup, with an empty string in place of a null
                    ' subgroup.
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                    .WhereClause = "WHERE Group_Code = '" & Me.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End With
            End If

            'cboBatch Initialization
            If Not cboBatch Is Nothing Then
                With cboBatch
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    ' Batch names come from the saved variance-post defaults of this group;
                    ' gf_SaveRecord and gf_RetrieveRecord use whatever text the combo holds as the
                    ' batch key.
                    .SetQuerry = "SELECT BatchName AS Description FROM Trx_Notes_VariancePost_Default_Main WITH (NOLOCK) "
                    .WhereClause = "WHERE GroupCode='" & Me.GroupId & "' "
                    .ReturnValue = "Description"
                    .AllowTextValidating = False
                End With
            End If

            If Not cboTemplate Is Nothing Then
                With cboTemplate
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    ' The template source depends on chkTemplatePlan: plans are keyed by
                    ' Fin_TemplatePlanCode, plain notes by Fin_Note. Both queries alias Code and
                    ' Description, so ReturnValue works for either, and the key column names here
                    ' are the ones gf_SaveRecord, gf_ProcessData and gf_RetrieveRecord read back.
                    If chkTemplatePlan.Checked = True Then
                        .SetQuerry = "SELECT Fin_TemplatePlanCode, TemplatePlanCode AS Code, Description FROM M_Notes_TemplatePlan_Main WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode='" & Me.GroupId & "' ORDER BY TemplatePlanCode"
                    Else
                        .SetQuerry = "SELECT Fin_Note, Notes_Main_Code AS Code, Notes_Main_Description AS Description FROM M_Notes_Setup_Main WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode='" & Me.GroupId & "' ORDER BY Notes_Main_Code"
                    End If
                    .ReturnValue = "Description"
                End With

            End If


            If Not (cboPeriod Is Nothing) Then
                ' The label takes the year type captured above.
                lblPeriod.Text = pgTransactionYearType
                FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Loads the entities for the group and the given entity type through
    ''' Finproc_M_Entity_MainSelect. It binds them sorted, hides the key columns and appends four
    ''' unbound columns: Remark, Progress, Status and Select.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef IEntityType As Integer) As Boolean
        Try
            Dim lDataSet As DataSet
            Dim ldt As DataTable
            ' Both parameters are Int, so GroupId and IEntityType must convert to integers.
            Dim lGroup_Code As New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim lIEntityType As New System.Data.SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)


            Dim lStoredProcedure As String = "Finproc_M_Entity_MainSelect"

            lGroup_Code.Value = GroupId
            lIEntityType.Value = IEntityType
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStoredProcedure, lGroup_Code, lIEntityType)

            ldt = New DataTable
            With lDataSet
                If .Tables.Count > 0 Then
                    ' Clone gives an empty table with the same schema; with no result tables, ldt
                    ' stays a column-less new table.
                    ldt = .Tables(0).Clone

                    Dim dvsort As New DataView(.Tables(0))
                    ' Sorts by Description, then GroupName. For example, companies "Beta" and
                    ' "Alpha" come out as Alpha then Beta, and two rows both named Alpha are
                    ' ordered by their GroupName.
                    dvsort.Sort = "Description, " & "GroupName"
                    ' ToTable materialises the view into a new table in sorted order, so the grid
                    ' rows follow the sort without keeping the view.
                    ldt = dvsort.ToTable("")
                End If
            End With


            With dgvSummary

                .Columns.Clear()
                With dgvSummary
                    .Columns.Clear()
                    .DataSource = lDataSet.Tables(0)
                    .Refresh()
                    ' The sorted copy is the final data source, so grid row order (and the row
                    ' indexes used by the other methods) follows Description and GroupName.
                    .DataSource = ldt
                    .Refresh()

                    ' Hidden columns remain readable; Fin_Entity_Main_Code is the entity key read
                    ' when saving and when matching a stored batch.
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

                    'Remark Column
                    .Columns.Insert(8, New DataGridViewTextBoxColumn)
                    .Columns(8).HeaderText = "Remark"
                    .Columns(8).Name = "Remark"
                    ' Width scales with header length: "Remark" has 6 characters, so 6 × 21 = 126
                    ' pixels.
                    .Columns(8).Width = Len(.Columns(8).HeaderText) * 21

                    'Progress Column
                    .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn())
                    .Columns(9).HeaderText = "Progress"
                    .Columns(9).Name = "Progress"
                    ' "Progress" is 8 characters, so 8 × 16 = 128 pixels.
                    .Columns(9).Width = Len(.Columns(9).HeaderText) * 16
                    .Columns(9).ReadOnly = True

                    'Status Column
                    .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns(10).HeaderText = "Status"
                    .Columns(10).Name = "Status"
                    ' "Status" is 6 characters, so 6 × 21 = 126 pixels.
                    .Columns(10).Width = Len(.Columns(10).HeaderText) * 21
                    .Columns(10).ReadOnly = True

                    'Select Column
                    .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                    .Columns(11).HeaderText = "Select"
                    ' "Select" is 6 characters, so 6 × 10 = 60 pixels.
                    .Columns(11).Width = Len(.Columns(11).HeaderText) * 10
                    ' The name "Select" is the key every other grid method uses to find ticked
                    ' entities; it is the only column set editable here.
                    .Columns(11).Name = "Select"
                    .Columns(11).ReadOnly = False


                End With

                dgvSummary.RowHeadersVisible = False

            End With


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first failure, putting the message on that
    ''' control. The order is batch name (only when sType is "Save"), template (unless all templates
    ''' is ticked), period, aggregate code, then at least one ticked row. It returns True only when
    ''' every check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef chkAllTemplate As CheckBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef txtAggregate As DrateTix.FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        Try

            Dim lblnValid As Boolean = True
            Dim i As Integer
            ' Clears marks left by an earlier run so only the current failure shows.
            ErrorProvider.Clear()
            If sType = "Save" Then
                ' Trim means a batch name of spaces only counts as empty.
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, FMergeBusiness.clsError.resourcesError.GetString("InvalidBatchName"))
                    Return False
                End If
            End If

            ' And evaluates both operands; the template is required only when all templates is
            ' unticked.
            If chkAllTemplate.Checked = False And cboTemplate.Text = "" Then
                ErrorProvider.SetError(cboTemplate, FMergeBusiness.clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Unlike the batch name this is not trimmed, so a blank of spaces passes here;
            ' gf_SaveRecord trims it before storing.
            If txtAggregate.Text = "" Then
                ErrorProvider.SetError(txtAggregate, FMergeBusiness.clsError.resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If

            ' Stops at the first ticked row with lblnValid True. CBool of an unset cell is False,
            ' so untouched rows count as unticked. With no rows the loop is skipped, lblnValid
            ' stays True, and Rows(0) below raises, so the catch returns False.
            For i = 0 To dgvDetail.Rows.Count - 1
                If CBool(dgvDetail.Rows(i).Cells("Select").Value) = False Then
                    lblnValid = False
                Else
                    lblnValid = True
                    Exit For
                End If
            Next

            If lblnValid = False Then
                ' The message always goes on the first row's Select cell, whichever rows exist.
                dgvDetail.Rows(0).Cells("Select").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidcboEntity")
                Return False
            End If

            ' Removes a marker left by an earlier failed check once a row is ticked.
            dgvDetail.Rows(0).Cells("Select").ErrorText = ""
            Return lblnValid
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns True at the first row that is ticked or has a non-empty remark, and False when no
    ''' row qualifies or anything throws. An unset Select value compares as not ticked.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim intCount As Integer
            For intCount = 0 To dgvDetails.Rows.Count - 1
                With dgvDetails.Rows(intCount)
                    If (.Cells("Select").Value = True) Or (FMergeBusiness.clsExtended.IsDBStrNull(.Cells("Remark").Value) <> "") Then
                        Return True
                    End If
                End With
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch default in one transaction. It deletes the group and batch's existing
    ''' default, then, if any row is ticked, inserts a main row, reads back its new ID and inserts
    ''' one detail row per ticked entity. With nothing ticked only the delete runs and is committed,
    ''' so the batch is removed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef chkAllTemplate As CheckBox, ByRef chkTemplatePlan As CheckBox, ByRef txtAggregate As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim lTransactionCount, i As Integer


            'Variable
            Dim lGroup As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lBatch As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lAllTemplate As New System.Data.SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            Dim lTemplate As New System.Data.SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            Dim lTemplatePlan As New System.Data.SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)
            Dim lAggregateCode As New System.Data.SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
            Dim lLoginID As New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ' Output parameter that receives the new main row's ID; its direction is set just
            ' before the main insert.
            Dim lFinNotesVariancePostDefaultCode As New System.Data.SqlClient.SqlParameter("@FinNotesVariancePostDefaultReturnCode", SqlDbType.Int)

            Dim lStoredProcedure As String = "Finproc_Trx_Notes_VariancePost_DefaultDelete"


            ' Opened before the delete so the delete and all inserts commit or roll back together.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            lGroup.Value = Me.GroupId
            lBatch.Value = strBatchName
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lStoredProcedure, lGroup, lBatch)

            lTransactionCount = 0
            'Check transaction count before save
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' Only detects whether any row is ticked: Exit For stops at the first one, so
                    ' the count ends at 0 or 1, not the number ticked.
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            lTransactionCount = lTransactionCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If Not lTransactionCount = 0 Then

                'Variable
                lStoredProcedure = "Finproc_Trx_Notes_VariancePost_Default_MainInsert"

                lAllTemplate.Value = chkAllTemplate.Checked

                ' Template parameters mirror gf_ProcessData: all templates sends 0 and 0;
                ' otherwise the Fin_Note key with plan flag 0, or the Fin_TemplatePlanCode key
                ' with plan flag 1, matching the query gf_IntializeForm chose.
                If chkAllTemplate.Checked = True Then
                    lTemplate.Value = 0
                    lTemplatePlan.Value = 0
                Else
                    If chkTemplatePlan.Checked = False Then
                        lTemplate.Value = cboTemplate.Text("Fin_Note")
                        lTemplatePlan.Value = 0
                    Else
                        lTemplate.Value = cboTemplate.Text("Fin_TemplatePlanCode")
                        lTemplatePlan.Value = 1
                    End If
                End If

                ' Stored trimmed, so "  A1 " is saved as "A1".
                lAggregateCode.Value = Trim(txtAggregate.Text)
                lLoginID.Value = Me.LoginId

                lFinNotesVariancePostDefaultCode.Direction = ParameterDirection.Output
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lStoredProcedure, lGroup, lBatch, lAllTemplate, lTemplate, lTemplatePlan, lAggregateCode, lLoginID, lFinNotesVariancePostDefaultCode)


                'Variable
                Dim lFinNotesVariancePostDefaultID As New System.Data.SqlClient.SqlParameter("@FinNotesVariancePostDefaultCode", SqlDbType.Int)
                Dim lEntity As New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim lRemarks As New System.Data.SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)


                lStoredProcedure = "Finproc_Trx_Notes_VariancePost_Default_DetailInsert"


                ' Links every detail row to the main row just created, using the output value
                ' filled by the previous call.
                lFinNotesVariancePostDefaultID.Value = lFinNotesVariancePostDefaultCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            ' Same tick test as the counting loop, so exactly the ticked entities
                            ' get detail rows, each with its remark.
                            If .Rows(i).Cells("Select").Value = True Then
                                lEntity.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                lRemarks.Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("Remark").Value)

                                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lStoredProcedure, lFinNotesVariancePostDefaultID, lEntity, lRemarks)
                            End If
                        Next

                    End If
                End With

            End If

            ' Reached only if every call succeeded; True is returned only after the commit.
            FMergeBusiness.clsConnection.gf_CommitTrans()

            gf_SaveRecord = True
        Catch ex As Exception
            ' Rolling back also undoes the delete, so a failed save leaves the previously stored
            ' batch as it was.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when at least one default row exists for this group and the combo's batch name,
    ''' otherwise 0. For example, a COUNT of 3 gives 1. An empty result or any exception also gives
    ''' 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef cboBatch As DrateTix.FMerge_LookUp) As Integer
        Try
            Dim dsBatch As New DataSet
            gf_RetrieveDeleteRecord = 0
            Dim lstrBatchName As String = cboBatch.Text
            Dim lstrSQL As String
            Dim lGroup As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lBatch As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            lGroup.Value = Me.GroupId
            lBatch.Value = lstrBatchName

            ' Values go in as SqlParameters rather than being joined into the text.
            lstrSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_Notes_VariancePost_Default_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND BatchName = @BatchName "
            dsBatch = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, lstrSQL, lGroup, lBatch)

            With dsBatch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        Dim lintBatchcount As Integer
                        If .Rows.Count > 0 Then
                            lintBatchcount = .Rows(0).Item("NoOfBatch")
                            If lintBatchcount > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reloads a stored batch into the grid. With bIsValidatedData it only reports whether the
    ''' batch has rows. Otherwise it ticks each grid row whose entity appears in the batch, restores
    ''' remarks and template settings, then hides unticked rows. bBatchValidate comes back True when
    ''' the batch has rows and False when it has none.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                      , ByRef cboBatch As DrateTix.FMerge_LookUp _
                                      , ByRef cboTemplate As DrateTix.FMerge_LookUp _
                                      , ByRef chkAllTemplate As CheckBox _
                                      , ByRef chkAll As CheckBox _
                                      , ByRef chkTemplatePlan As CheckBox _
                                      , Optional ByRef bBatchValidate As Boolean = False _
                                      , Optional ByRef chkShowAll As CheckBox = Nothing _
                                      , Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsRetrieve As DataSet
            Dim dtbRetrieve As DataTable
            Dim lGroup As New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim lBatchName As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lStoredProcedureSetupSelect As String = "Finproc_Trx_Notes_VariancePost_DefaultSelect"
            lGroup.Value = Me.GroupId
            lBatchName.Value = cboBatch.Text
            dsRetrieve = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStoredProcedureSetupSelect, lGroup, lBatchName)


            ' Existence check only: True when the first table has rows, with no change to the grid
            ' or controls.
            If bIsValidatedData = True Then
                With dsRetrieve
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

            With dsRetrieve
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then

                        dtbRetrieve = dsRetrieve.Tables(0)
                        ' chkShowAll is optional; the "show all" and "all" boxes are cleared on
                        ' every hit so the grid reflects the stored selection.
                        If chkShowAll IsNot Nothing Then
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

            Dim dsRowMerge() As DataRow
            Dim intCount As Integer
            Dim lstrTemplateCode As String

            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsRetrieve.Tables(0).Rows.Count > 0 Then

                        ' Template settings are read from the first result row only; each matched
                        ' entity contributes its own remark.
                        If dsRetrieve.Tables(0).Rows(0).Item("AllTemplate") = True Then
                            chkAllTemplate.Checked = True
                            cboTemplate.Enabled = False
                        Else
                            chkAllTemplate.Checked = False
                            cboTemplate.Enabled = True
                        End If


                        For intCount = 0 To .Rows.Count - 1
                            ' Builds a filter such as "EntityCode=42" from the row's hidden key;
                            ' the first matching stored row supplies the remark and batch name.
                            dsRowMerge = dsRetrieve.Tables(0).Select("EntityCode=" & .Rows(intCount).Cells("Fin_Entity_Main_Code").Value & "")

                            If dsRowMerge.Length > 0 Then

                                .Rows(intCount).Cells("Remark").Value = FMergeBusiness.clsExtended.IsDBStrNull(dsRowMerge(0).Item("Remarks"))

                                .Rows(intCount).Cells("Select").Value = True
                                cboBatch.Text = dsRowMerge(0).Item("BatchName")

                                If dsRetrieve.Tables(0).Rows(0).Item("AllTemplate") = False Then
                                    ' The plan checkbox is set before calling gf_IntializeForm so
                                    ' the template lookup gets the query for the stored template
                                    ' type. ReturnID then resolves the stored code against the key
                                    ' column that query returns. This runs again for each matched
                                    ' entity with the same values.
                                    chkTemplatePlan.Checked = dsRetrieve.Tables(0).Rows(0).Item("blnTemplatePlan")
                                    gf_IntializeForm(Nothing, Nothing, Nothing, cboTemplate, Nothing, chkTemplatePlan)
                                    lstrTemplateCode = dsRetrieve.Tables(0).Rows(0).Item("FinTemplateCode")
                                    If chkTemplatePlan.Checked = True Then
                                        cboTemplate.ReturnID(lstrTemplateCode, "Fin_TemplatePlanCode")
                                    Else
                                        cboTemplate.ReturnID(lstrTemplateCode, "Fin_Note")
                                    End If
                                End If

                            Else
                                ' Rows not in the batch are reset so leftovers from an earlier
                                ' load do not stay ticked.
                                .Rows(intCount).Cells("Remark").Value = ""
                                .Rows(intCount).Cells("Select").Value = False
                            End If

                        Next

                    End If
                End If
            End With

            ' After a successful load only ticked entities stay visible; if the batch had no rows,
            ' visibility is left as it was.
            If dsRetrieve.Tables(0).Rows.Count > 0 Then
                For inti As Integer = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(inti).Cells("Select").Value = False Then
                        dgvDetail.Rows(inti).Visible = False
                    Else
                        dgvDetail.Rows(inti).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for an earlier posting with JournalType 'J' for the same group, period, aggregate code
    ''' and entity. If found, it returns the first match's journal code and number through the ByRef
    ''' arguments. When blnIsBatach is False the user is asked, and answering No clears both; in
    ''' batch mode the found values are kept without a prompt. With no match, both arguments keep
    ''' the values passed in. The function returns False only on an exception.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sAggregateCode As String, ByRef sJournalNo As String, ByRef blnIsBatach As Boolean, ByRef sFinJournalCode As String) As Boolean
        Try
            gf_ReversePreviousJournal = True
            Dim ldsNo As New DataSet
            Dim iNo As Integer = 0
            Dim sJournal As System.Windows.Forms.DialogResult
            Dim sSql, sAggregateCode2 As String

            ' Check from Trx_Notes_VariancePost_Main, if we found entry with same Entity, Period, Aggregate Code,
            ' set the JournalNo as reversal and ask for removal

            sAggregateCode2 = sAggregateCode

            Dim lGroup As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lPeriodCode As New System.Data.SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim lAggregateCode As New System.Data.SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
            Dim lEntityCode As New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)

            lGroup.Value = Me.GroupId
            ' Reads the period key column from the period lookup; the entity key below is read the
            ' same way.
            lPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            lAggregateCode.Value = sAggregateCode2
            lEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            sSql = "SELECT * FROM Trx_Notes_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                   "JournalType = 'J' AND       " & _
                   "Fin_Period_Code = @FinPeriodCode AND " & _
                   "AggregateCode2 = @AggregateCode2 AND       " & _
                   "EntityCode = @EntityCode"

            ldsNo = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, lGroup, lPeriodCode, lAggregateCode, lEntityCode)
            With ldsNo
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used if several exist.
                            iNo = 1
                            sFinJournalCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Fin_Note_VariancePost_JE_Code"))
                            sJournalNo = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("JournalNo"))
                        End If
                    End With
                End If
            End With

            If iNo > 0 Then
                If blnIsBatach = False Then
                    ' Shows the message for resource key "ReversePrevJournal" as a Yes/No prompt
                    ' and returns the user's answer.
                    sJournal = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If sJournal = System.Windows.Forms.DialogResult.Yes Then
                        sFinJournalCode = sFinJournalCode
                        sJournalNo = sJournalNo
                    Else
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                End If
            End If

        Catch ex As Exception
            gf_ReversePreviousJournal = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_Notes_VariancePost for one entity, one period and the template choice, and
    ''' hands the result back in lDataSet for gf_GenerateDataGridView. blnContinue is set False only
    ''' when the first table comes back empty; otherwise it keeps the caller's value. Returns False
    ''' on an exception.
    ''' </summary>
    Public Function gf_ProcessData(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef chkAllTemplate As CheckBox, ByRef chkTemplatePlan As CheckBox, ByRef lDataSet As DataSet, ByRef blnContinue As Boolean) As Boolean
        Try
            gf_ProcessData = True


            Dim lstrStoredProcedureName As String = "Movement_Notes_VariancePost"


            Dim lGrpCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim lblnAllTemplate As New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            Dim lTemplateCode As New SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            Dim lTemplatePlanID As New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)


            lGrpCode.Value = Me.GroupId
            lEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            lPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            lblnAllTemplate.Value = chkAllTemplate.Checked

            ' Same template mapping as gf_SaveRecord: 0 and 0 for all templates, otherwise the
            ' note key or plan key with plan flag 0 or 1.
            If chkAllTemplate.Checked = True Then
                lTemplateCode.Value = 0
                lTemplatePlanID.Value = 0
            Else
                If chkTemplatePlan.Checked = False Then
                    lTemplateCode.Value = cboTemplate.Text("Fin_Note")
                    lTemplatePlanID.Value = 0
                Else
                    lTemplateCode.Value = cboTemplate.Text("Fin_TemplatePlanCode")
                    lTemplatePlanID.Value = 1
                End If
            End If

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lstrStoredProcedureName, lGrpCode, lEntityCode, lPeriodCode, lblnAllTemplate, lTemplateCode, lTemplatePlanID)

            ' With no table at all, blnContinue is left unchanged.
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            blnContinue = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ProcessData = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ' Function populate the result grid based on the result of gf_ProcessData
    Public Function gf_GenerateDataGridView(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef lDataset As DataSet) As Boolean
        ' Appends one grid row per result row and never clears the grid, so repeated calls add to
        ' what is already shown. Any exception returns False with no message, and rows added
        ' before the failure remain.
        Try
            gf_GenerateDataGridView = True

            Dim lrowGrid As DataGridViewRow

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For i As Integer = 0 To .Rows.Count - 1
                            dgResult.Rows.Add(1)
                            lrowGrid = dgResult.Rows(dgResult.RowCount - 1)

                            ' Each cell shows text in Value and keeps a code in Tag, so a row
                            ' carries the keys as well as the descriptions.
                            lrowGrid.Cells("VariancePost").Value = .Rows(i).Item("NTAVarianceDesc")
                            lrowGrid.Cells("VariancePost").Tag = .Rows(i).Item("Fin_NTAVarianceCode")

                            lrowGrid.Cells("NTFSTemplate").Value = .Rows(i).Item("Notes_Main_Description")
                            lrowGrid.Cells("NTFSTemplate").Tag = .Rows(i).Item("Fin_Note")

                            lrowGrid.Cells("SourceColumn_Code").Value = .Rows(i).Item("SourceColumn_Code")
                            lrowGrid.Cells("SourceColumn_Code").Tag = .Rows(i).Item("SourceColumn_Code")

                            lrowGrid.Cells("SourceRow_Code").Value = .Rows(i).Item("SourceRow_Code")
                            lrowGrid.Cells("SourceRow_Code").Tag = .Rows(i).Item("SourceRow_Code")

                            ' For the source and target cells, both the cell and its description
                            ' carry the same cell key in Tag, while Value shows different text.
                            lrowGrid.Cells("SourceCell").Value = .Rows(i).Item("SourceCell")
                            lrowGrid.Cells("SourceCell").Tag = .Rows(i).Item("SourceCellFin_Code")

                            lrowGrid.Cells("SourceCellDescription").Value = .Rows(i).Item("SourceCellDescription")
                            lrowGrid.Cells("SourceCellDescription").Tag = .Rows(i).Item("SourceCellFin_Code")

                            lrowGrid.Cells("TargetColumn_Code").Value = .Rows(i).Item("TargetColumn_Code")
                            lrowGrid.Cells("TargetColumn_Code").Tag = .Rows(i).Item("TargetColumn_Code")

                            lrowGrid.Cells("TargetRow_Code").Value = .Rows(i).Item("TargetRow_Code")
                            lrowGrid.Cells("TargetRow_Code").Tag = .Rows(i).Item("TargetRow_Code")

                            lrowGrid.Cells("TargetCell").Value = .Rows(i).Item("TargetCell")
                            lrowGrid.Cells("TargetCell").Tag = .Rows(i).Item("TargetCellFin_Code")

                            lrowGrid.Cells("TargetCellDescription").Value = .Rows(i).Item("TargetCellDescription")
                            lrowGrid.Cells("TargetCellDescription").Tag = .Rows(i).Item("TargetCellFin_Code")

                            lrowGrid.Cells("Nature").Value = .Rows(i).Item("Nature")
                            lrowGrid.Cells("Nature").Tag = .Rows(i).Item("Nature")

                            ' Total goes through the null-number helper first and is then
                            ' formatted for display, so the cell holds the formatted result rather
                            ' than the raw column value.
                            lrowGrid.Cells("Total").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Item("Total")))


                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            gf_GenerateDataGridView = False
        End Try
    End Function

End Class
