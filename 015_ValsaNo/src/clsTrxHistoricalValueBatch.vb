' Keeps named batches of entity selections for a group and runs a historical-value movement for
' each selected entity, turning the procedure's result rows into journal lines that are posted
' through a journal-entry form created at run time from another assembly. gf_IntializeForm builds
' the entity grid and the lookups, gf_RetrieveRecord loads a saved batch into that grid,
' gf_Validate checks the screen, and gf_SaveRecordDefault replaces the stored batch inside one
' transaction. gf_ProcessData then walks the selected rows in order through gf_ValidateImportTB,
' the Movement_HistoricalValue_Process procedure, gf_GenerateDataGridView and gf_GenerateJournal.
' All of these methods share the grid's named columns: Select, All, GroupingPlan (whose cell Tag
' holds the plan code), Remark, Status and Progress. They also share the global GroupId.
Option Explicit On

Imports FMergeBusiness.clsData
Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports FMergeControl
Imports FMergeBusiness
Imports ValsaNo.GlobalModule


''' <summary>
''' Business class behind the historical-value batch screen; it takes the form's controls by
''' reference and reads and writes their values directly.
''' </summary>
Public Class clsTrxHistoricalValueBatch
    Inherits clsData
    ''' <summary>
    ''' Used only to reset the journal-line result grid before each entity's lines are added to it.
    ''' </summary>
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Used to look up the end date of the chosen period, which becomes the journal batch date.
    ''' </summary>
    Private pclsPeriod As New FMergeBusiness.clsPeriod()
    Private pclsW_BatchMIForeignExchangeReserve As New clsW_BatchMIForeignExchangeReserve


    ''' <summary>
    ''' Copy of the global TransactionYearType taken when the form is initialized and shown in the
    ''' period label.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Runs the three-control overload first so the entity grid exists, then points the batch and
    ''' entity lookups at their queries, both limited to the current GroupId.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry _
                                    , ByRef cboPeriod As FMerge_LookUp _
                                    , ByRef lblPeriod As Label _
                                    , ByRef cboBatch As FMerge_LookUp _
                                    , ByRef cboEntity As FMerge_LookUp) As Boolean
        Try

            ' Fills the grid and the period lookup; the lookup setup below does not depend on the
            ' grid.
            gf_IntializeForm(dgDetailEntry, cboPeriod, lblPeriod)

            'Start: Look up for batch name
            With cboBatch
                ' Each lookup runs its own query, so it needs the shared connection string before
                ' SetQuerry, WhereClause and ReturnValue are used.
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT gives one entry per saved batch name, because the batch table holds one
                ' row per entity in a batch. Picking a name here is what gf_RetrieveRecord later
                ' reads through cboBatch.Text.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_HistoricalValueBatch_Default WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .ReturnValue = "Description"
            End With

            'Start: Look up for select entity code
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Joins each entity's history rows to the entity master so that the description
                ' can be shown and SubGroup_Code comes back as an empty string instead of null.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                                "FROM Trx_Entity_History WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY is added to the where clause because the history table can hold
                ' several rows per entity, and without it the lookup would list one entry for each
                ' history row.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "'" & _
                                " Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description," & _
                                " SubGroup_Code"
                ' Sorted by the same description that is returned as the lookup value, so entries
                ' appear alphabetically.
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the entity grid from one query and appends six editable or status columns after the
    ''' query's eight columns. It then loads the period lookup and shows the year type. The column
    ''' indexes 8 to 13 used here are also relied on by gf_DatagridLookupColumn, which treats column
    ''' 9 as the plan lookup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry _
                                    , ByRef cboPeriod As FMerge_LookUp _
                                    , ByRef lblPeriod As Label) As Boolean

        Dim strQuery As String
        Dim dsResult As DataSet
        Dim dtResult As New DataTable
        Dim dtView As DataView
        Dim iRecords As Integer

        Try
            ' Captured once so the period label and later messages use the year type in force when
            ' the form opened.
            pgTransactionYearType = TransactionYearType

            ' Each entity's history row must have both the latest TrxDate and no EndDate. With
            ' several open rows the highest code is used.
            strQuery = "SELECT A.Fin_Entity_Main_Code, Group_Code, A.Description, A.IsGroup, IsNull(C.Description,'-') as GroupName, " & _
                        "       D.Description as EntityType , B.Imediate_Holding_Company_Code, B.TrxDate " & _
                        "FROM M_Entity_Main A WITH (NOLOCK) " & _
                        "LEFT JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                        "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "     LEFT JOIN M_Entity_Details C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                        "     INNER JOIN M_EntityType D WITH (NOLOCK) ON D.EntityTypeCode = B.EntityTypeCode" & _
                        " WHERE Group_Code = '" & GroupId & "' AND " & _
                        "      B.TrxDate=(SELECT Max(TrxDate) FROM Trx_Entity_History WITH (NOLOCK) " & _
                        "                 WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code)" & _
                        " AND       B.EntityHistoryCode= " & _
                        "(SELECT MAX(EntityHistoryCode) FROM Trx_Entity_History WITH (NOLOCK) " & _
                        "                            WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code AND " & _
                        "                                  EndDate IS NULL)" & _
                        " AND       A.Fin_Entity_Main_Code IN " & _
                        "(SELECT DISTINCT EntityCode FROM M_HistoricalValueSetup WITH (NOLOCK) " & _
                        "                                 WHERE GroupCode = '" & GroupId & "'" & _
                        ") ORDER BY A.Description"

            ' The IN subquery limits the grid to entities that have at least one historical-value
            ' setup row for the group, so entities without setups never appear for selection.
            dsResult = clsConnection.gf_ExecuteDataset(strQuery)

            ' The result is re-sorted through a DataView by Description and then GroupName;
            ' ToTable gives a new table in that order, which becomes the grid source.
            If dsResult.Tables.Count > 0 Then
                dtResult = dsResult.Tables(0).Clone
                dtView = New DataView(dsResult.Tables(0))
                dtView.Sort = "Description, GroupName"
                dtResult = dtView.ToTable("")
            End If
            'initialize datagridview for company and entity association
            dgDetailEntry.Columns.Clear()
            ' Binding creates one grid column per query column (indexes 0 to 7). The hidden ones
            ' are still read by name later, for example Fin_Entity_Main_Code when saving and
            ' processing.
            With dgDetailEntry
                .DataSource = dtResult
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("IsGroup").Visible = False

                'Company
                .Columns("Description").HeaderText = "Company"
                ' Widths are the header length times a factor; for example "Company" is 7
                ' characters, so 7 * 40 = 280 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 40
                .Columns("Description").ReadOnly = True

                ' Index 8 is the first position after the eight bound columns, so this check box
                ' and the columns inserted after it come last in that order. Checked means every
                ' setup of the entity is used and no plan is needed.
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns.Item(8).HeaderText = "All Setups"
                .Columns.Item(8).Width = Len(.Columns(8).HeaderText) * 35
                .Columns.Item(8).Name = "All"
                .Columns.Item(8).ReadOnly = False

                'Setups Grouping
                .Columns.Insert(9, New FMerge_DataGridViewEntry.LookupColumn)
                ' "Setup Grouping" is 14 characters, so 14 * 30 = 420 pixels wide.
                .Columns.Item(9).HeaderText = "Setup Grouping"
                .Columns.Item(9).Name = "GroupingPlan"
                ' The column Tag names the key field of the plan lookup. gf_DatagridLookupColumn
                ' passes this Tag to AddLookupData, and the chosen plan code ends up in each
                ' cell's Tag.
                .Columns.Item(9).Tag = "Fin_HistoricalValuePlanCode"
                .Columns.Item(9).Width = Len(.Columns.Item(9).HeaderText) * 30

                'Remark
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                ' Free text that is saved as the batch row's Remarks and passed on as the journal
                ' remark when processing.
                .Columns.Item(10).HeaderText = "Remark"
                .Columns.Item(10).Name = "Remark"
                .Columns.Item(10).Width = Len(.Columns.Item(10).HeaderText) * 60
                .Columns.Item(10).ReadOnly = False

                'Progress
                .Columns.Insert(11, New FMerge_DataGridViewEntry.ProgressColumn)
                ' Filled in steps of 25 by gf_ProcessData and set to 100 when an entity completes;
                ' it is read-only because only the code changes it.
                .Columns.Item(11).HeaderText = "Progress"
                .Columns.Item(11).Name = "Progress"
                .Columns.Item(11).Width = Len(.Columns.Item(11).HeaderText) * 15
                .Columns.Item(11).ReadOnly = True

                'Status
                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_TextBox)
                ' Holds the per-entity result text from processing; gf_ProcessData compares this
                ' value with "Processing..." to decide between Completed and a warning.
                .Columns.Item(12).HeaderText = "Status"
                .Columns.Item(12).Name = "Status"
                .Columns.Item(12).Width = Len(.Columns.Item(12).HeaderText) * 30
                .Columns.Item(12).ReadOnly = True

                ' Rows with this box ticked are the only ones saved and processed; "Select" is 6
                ' characters, so the column is 60 pixels wide.
                .Columns.Insert(13, New DataGridViewCheckBoxColumn())
                .Columns.Item(13).HeaderText = "Select"
                .Columns.Item(13).Width = Len(.Columns.Item(13).HeaderText) * 10
                .Columns.Item(13).Name = "Select"
                .Columns.Item(13).ReadOnly = False

                If dgDetailEntry.Rows.Count > 0 Then
                    For iRecords = 0 To dgDetailEntry.Rows.Count - 1
                        ' New rows default to All setups, so the plan cell is locked and shaded
                        ' beige until All is cleared; a row that is selected with All cleared must
                        ' then get a plan to pass gf_Validate.
                        .Rows(iRecords).Cells.Item("All").Value = True
                        .Rows(iRecords).Cells.Item("GroupingPlan").ReadOnly = True
                        .Rows(iRecords).Cells.Item("GroupingPlan").Style.BackColor = Color.Beige
                    Next
                End If

            End With

            ' Loads the period choices; the period chosen there supplies the Fin_Period_Code used
            ' by validation, processing and journal lookup.
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
            dgDetailEntry.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills the plan lookup for the clicked cell with the plans defined for that row's entity.
    ''' Clicks on other columns do nothing, and index 9 must match the position where GroupingPlan
    ''' was inserted.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry _
                                        , ByRef iClickColumn As Integer, ByRef iClickRow As Integer)

        'datagrid look up constant
        Dim strTableName, strDescriptionColumn, strWhereClause As String
        Dim strSourceApplication, strSourceTable As String

        Try
            ' Passed to AddLookupData together with the setup table name; both are fixed strings
            ' for this screen.
            strSourceApplication = "ValsaNo"
            strSourceTable = "M_HistoricalValue_Plan_Setup"

            strWhereClause = ""

            Dim strEntityMainCode As String = ""

            Select Case iClickColumn

                ' Only the GroupingPlan column (inserted at index 9) has a row-dependent lookup.
                Case 9 'Grouping Plan of all companies

                    'retrieve selected entity code
                    strEntityMainCode = CStr(dgDetailEntry.Rows.Item(iClickRow).Cells("Fin_Entity_Main_Code").Value)

                    ' The query returns the internal plan code first, then the visible code and
                    ' description; the internal code is the field named by the column Tag and is
                    ' what later lands in the cell Tag.
                    strTableName = "SELECT Fin_HistoricalValuePlanCode, HistoricalValuePlanCode As [Code], " & _
                                    "HistoricalValuePlanDesc As [Description] FROM M_HistoricalValuePlan_Main WITH (NOLOCK) "
                    ' Plans are filtered to the clicked row's entity as well as the group, so each
                    ' row only offers its own entity's plans, ordered by plan code.
                    strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                    "EntityCode = '" & strEntityMainCode & "' ORDER BY HistoricalValuePlanCode"
                    strDescriptionColumn = "Description"

                    ' The column Tag ("Fin_HistoricalValuePlanCode") tells the grid which returned
                    ' field to keep as the cell's key, and "Description" is the field shown in the
                    ' cell.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, strTableName, _
                                                    strWhereClause, strDescriptionColumn, "", strSourceApplication, strSourceTable, True)

            End Select


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full check for saving or processing. The batch-name checks run only when sType is "Save".
    ''' After that come the period and row checks, the aggregate code and the year lock, and the
    ''' first failure stops the check and marks its control on the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                , ByRef dgvDetails As FMerge_DataGridViewEntry _
                                , ByRef cboBatch As FMerge_LookUp _
                                , ByRef cboPeriod As FMerge_LookUp _
                                , ByRef sType As String _
                                , ByRef txtAggregateCode2 As FMerge_TextBox) As Boolean

        Try

            gf_Validate = True
            ErrorProvider.Clear()

            ' The name limit of 250 characters matches the @BatchName parameter size used by
            ' gf_SaveRecordDefault.
            If sType = "Save" Then

                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidDescription"))
                    Return False
                End If

                If cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max250Char"))
                    Return False
                End If
            End If

            ' This overload clears the ErrorProvider again, which does no harm because the Save
            ' checks above have already returned on failure.
            If Not gf_Validate(ErrorProvider, dgvDetails, cboPeriod) Then
                Return False
            End If

            ' Trim means an aggregate code made only of spaces counts as empty.
            If txtAggregateCode2.Text.Trim = "" Then
                ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If

            ' The year-lock check runs last, after all screen inputs have passed.
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the period and the grid. It first clears the Status, Progress and plan error text
    ''' left by an earlier run, then needs at least one selected row. Every selected row that does
    ''' not use All must then carry a plan code in its GroupingPlan Tag.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                , ByRef dgvDetails As FMerge_DataGridViewEntry _
                                , ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim iCntRows, iCntCheckedRow, iCntValidation As Integer

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            'Check period
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Resets every row, selected or not, so the results of a previous run do not survive
            ' into the next one.
            With dgvDetails
                For iCntRows = 0 To .Rows.Count - 1
                    .Rows(iCntRows).Cells("Status").Value = ""
                    .Rows(iCntRows).Cells("Progress").Value = 0
                    .Rows(iCntRows).Cells("Status").Style.BackColor = Color.White
                    .Rows(iCntRows).Cells("GroupingPlan").ErrorText = ""

                Next
            End With


            iCntCheckedRow = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' The loop stops at the first ticked row, so iCntCheckedRow only ever ends as
                    ' 0 or 1 and works as a found flag.
                    For iCntRows = 0 To .Rows.Count - 1
                        If CBool(.Rows(iCntRows).Cells("Select").Value) = True Then
                            iCntCheckedRow = iCntCheckedRow + 1
                            Exit For
                        End If
                    Next iCntRows
                End If
            End With

            ' With no row selected, the error goes on the whole grid; this also guarantees that at
            ' least one row exists before Rows(0) is used further down.
            If iCntCheckedRow = 0 Then
                ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' This counter is not read after being set; the result is carried in gf_Validate
            ' itself.
            iCntValidation = 1

            With dgvDetails
                ' The loop goes on after a failure so that every selected row with All cleared and
                ' no plan gets its own cell error, not only the first one.
                For iCntRows = 0 To .Rows.Count - 1
                    If CBool(.Rows(iCntRows).Cells("Select").Value) = True Then
                        If Not CBool(.Rows(iCntRows).Cells("All").Value) Then
                            ' The plan code lives in the cell Tag and not in the displayed value;
                            ' a row whose plan text is shown but whose Tag is empty still fails
                            ' here.
                            If IsDBStrNull(.Rows(iCntRows).Cells("GroupingPlan").Tag) = "" Then
                                .Rows(iCntRows).Cells("GroupingPlan").ErrorText = clsError.resourcesError.GetString("AllOrPlanBlank")
                                gf_Validate = False
                            End If
                        End If
                    End If
                Next iCntRows
            End With

            ' Stops here so the Select error clearing below runs only when every row passed.
            If Not gf_Validate Then
                Exit Function
            End If

            ' Safe to index row 0 here because the selected-row check above has already returned
            ' when the grid was empty.
            dgvDetails.Rows(0).Cells("Select").ErrorText = ""

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a saved batch inside one transaction: all rows for the group and batch name are
    ''' deleted, then each selected grid row is inserted again. With bDelete True only the delete
    ''' part runs. The audit trail gets a "Delete" entry when the batch already existed and an
    ''' "Insert" entry when rows are written, and a failed audit insert rolls the whole transaction
    ''' back.
    ''' </summary>
    Public Function gf_SaveRecordDefault(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, _
                                    ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregateCode As FMerge_TextBox, _
                                    ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean

        ' These parameter objects are built once; the group, batch and aggregate values stay
        ' fixed, while the entity, remark, All flag and plan values are reassigned for each
        ' inserted row.
        Dim SQLParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim SQLParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
        Dim SQLParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim SQLParamAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
        Dim SQLParamFinHVPlan As New SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.NVarChar)
        Dim SQLParamAll As New SqlParameter("@blnAll", SqlDbType.Bit)
        Dim SQLParamRemark As New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

        Dim strStoredProcedure As String
        Dim dgvRow As Integer
        Dim TotalRecordCount As Integer


        Try

            ' The delete procedure runs first whether or not the batch exists, so saving under an
            ' existing name overwrites it and does not add a second copy.
            strStoredProcedure = "Finproc_Trx_HistoricalValueBatch_DefaultDelete"
            ' The count query in gf_RetrieveDeleteRecord and the audit inserts run between this
            ' point and the commit, alongside the delete and insert calls made with True as their
            ' first argument.
            clsConnection.gf_BeginTrans() 'Begin Transaction
            'programming actual saving...
            '-----------------------------------------------------------------------------------------------------------
            ' New record
            '-----------------------------------------------------------------------------------------------------------
            SQLParamGroupCode.Value = GroupId
            SQLParamBatchName.Value = cboBatch.Text

            ' Returns 1 when any row already has this batch name and 0 otherwise, also when the
            ' count fails, in which case no delete audit entry is written.
            TotalRecordCount = gf_RetrieveDeleteRecord(cboBatch.Text)
            If TotalRecordCount = 1 Then

                ' Written before the delete procedure so that a failed audit insert leaves the
                ' existing batch untouched after the rollback.
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", _
                                             "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans() : Return False
                End If

            End If
            ' If no rows match, the delete removes nothing and the save goes on to the insert.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, SQLParamGroupCode, _
                                            SQLParamBatchName)

            ' bDelete True ends here with the batch removed and the transaction committed, and no
            ' insert audit entry.
            If Not bDelete Then
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, _
                                           "", "", "", "", _
                                           "", "", "", "", "Insert", True, "") Then
                    clsConnection.gf_RollbackTrans() : Return False
                End If


                strStoredProcedure = "Finproc_Trx_HistoricalValueBatch_DefaultInsert"

                ' One aggregate code is stored on every row of the batch; gf_RetrieveRecord reads
                ' it back from the first returned row.
                SQLParamAggregateCode.Value = txtAggregateCode.Text

                With dgvDetail
                    If .Rows.Count > 0 Then
                        ' Only ticked rows are written, so unticked entities are dropped from the
                        ' batch even if they were in it before.
                        For dgvRow = 0 To .Rows.Count - 1
                            If .Rows(dgvRow).Cells("Select").Value = True Then
                                SQLParamEntityCode.Value = .Rows(dgvRow).Cells("Fin_Entity_Main_Code").Value
                                SQLParamRemark.Value = .Rows(dgvRow).Cells("Remark").Value
                                ' A row using All is stored with the All flag on and plan code 0,
                                ' so any plan chosen earlier in that row is not saved; otherwise
                                ' the plan code is taken from the cell Tag, not from the displayed
                                ' text.
                                If .Rows(dgvRow).Cells("All").Value = True Then
                                    SQLParamAll.Value = True
                                    SQLParamFinHVPlan.Value = 0
                                Else
                                    SQLParamAll.Value = False
                                    SQLParamFinHVPlan.Value = .Rows(dgvRow).Cells("GroupingPlan").Tag
                                End If
                                ' Each call reuses the same parameter objects with the values just
                                ' assigned, one insert per selected entity.
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, SQLParamGroupCode, _
                                                             SQLParamBatchName, SQLParamEntityCode, SQLParamAggregateCode, _
                                                             SQLParamFinHVPlan, SQLParamAll, SQLParamRemark)

                            End If
                        Next
                    End If
                End With
            End If
            ' Reached only when every audit insert and procedure call succeeded; any exception
            ' leads to the rollback below.
            clsConnection.gf_CommitTrans() 'Commit Transaction
            gf_SaveRecordDefault = True

        Catch ex As Exception
            ' Undoes both the delete and any inserts, so a failed save leaves the stored batch as
            ' it was before.
            clsConnection.gf_RollbackTrans() 'RollBack Transaction
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecordDefault = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch. With bIsValidatedData it only reports whether the batch
    ''' has any rows and touches nothing else. Otherwise it copies the batch name, aggregate code
    ''' and each entity's settings into the grid, then hides every unselected row. bBatchValidate is
    ''' set True when the batch was found and cleared when it was not.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry _
                                        , ByRef cboBatch As FMerge_LookUp _
                                        , ByRef chkAll As CheckBox _
                                        , ByRef txtAggregateCode As FMerge_TextBox _
                                        , Optional ByRef bBatchValidate As Boolean = False _
                                        , Optional ByRef chkShowAll As CheckBox = Nothing _
                                        , Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        ' @BatchName is 255 long here, wider than the 250 used when saving, so any name that
        ' passes validation fits.
        Dim SQLParamGroupID As New SqlParameter("@Group_Code", SqlDbType.Int)
        Dim SQLParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

        Dim dsResult As DataSet
        Dim strStoredProcedure As String
        Dim iRowCount, iRow As Integer

        Try

            strStoredProcedure = "Finproc_Trx_HistoricalValueBatch_DefaultSelect"

            SQLParamGroupID.Value = GroupId
            SQLParamBatchName.Value = cboBatch.Text

            ' Every row of the result describes one entity of the batch and repeats the
            ' batch-level BatchName and AggregateCode.
            dsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, SQLParamGroupID, SQLParamBatchName)

            ' Existence check only: the method returns before the grid, check boxes or text boxes
            ' are changed.
            If bIsValidatedData Then
                If dsResult.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else

                ' A found batch clears the "show all" and "all" check boxes on the form and flags
                ' the batch as loaded through bBatchValidate.
                If dsResult.Tables(0).Rows.Count > 0 Then

                    Dim CPTY As DataTable = dsResult.Tables(0)

                    ' chkShowAll is optional, so it is only cleared when the caller passed one.
                    If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                    chkAll.Checked = False
                    bBatchValidate = True

                Else
                    ' When nothing is found, the grid below is left exactly as it was and all rows
                    ' stay visible.
                    If bBatchValidate Then
                        bBatchValidate = False
                    End If
                End If

            End If

            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsResult.Tables(0).Rows.Count > 0 Then
                        ' Taken from the first row because each row repeats the batch-level name
                        ' and aggregate code.
                        cboBatch.Text = dsResult.Tables(0).Rows(0).Item("BatchName").ToString
                        txtAggregateCode.Text = dsResult.Tables(0).Rows(0).Item("AggregateCode").ToString

                        For iRow = 0 To .Rows.Count - 1

                            ' Builds a numeric filter such as "EntityCode=12" from the hidden
                            ' entity code, matching the grid row to its stored batch row; at most
                            ' the first match is used.
                            Dim foundEntity() As DataRow = dsResult.Tables(0).Select("EntityCode=" & .Rows(iRow).Cells("Fin_Entity_Main_Code").Value & _
                            "")

                            If foundEntity.Length > 0 Then

                                .Rows(iRow).Cells("Remark").Value = IsDBStrNull(foundEntity(0).Item("Remarks").ToString)
                                .Rows(iRow).Cells("Select").Value = True

                                ' Mirrors the save rule: a stored All flag means that no plan
                                ' applies, so the plan cell is cleared, locked and shaded as on a
                                ' new row.
                                If foundEntity(0).Item("blnAll") = True Then
                                    .Rows(iRow).Cells("All").Value = True
                                    .Rows(iRow).Cells("GroupingPlan").Value = ""
                                    .Rows(iRow).Cells("GroupingPlan").Tag = ""
                                    .Rows(iRow).Cells("GroupingPlan").ReadOnly = True
                                    .Rows(iRow).Cells("GroupingPlan").Style.BackColor = Color.Beige
                                    .Rows(iRow).Cells("GroupingPlan").Value = ""
                                    .Rows(iRow).Cells("GroupingPlan").Tag = ""

                                Else
                                    ' A stored plan is shown by its description, while its code
                                    ' goes into the cell Tag, the value that validation, saving
                                    ' and processing read; the cell becomes editable again.
                                    .Rows(iRow).Cells("All").Value = False
                                    .Rows(iRow).Cells("GroupingPlan").Value = IsDBStrNull(foundEntity(0).Item("HistoricalValuePlanDesc"))
                                    .Rows(iRow).Cells("GroupingPlan").Tag = IsDBNumberNothing(foundEntity(0).Item("Fin_HistoricalValuePlanCode"))
                                    .Rows(iRow).Cells("GroupingPlan").ReadOnly = False
                                    .Rows(iRow).Cells("GroupingPlan").Style.BackColor = Color.White

                                End If

                            Else
                                ' Entities that are not in the batch are unticked so they are not
                                ' saved or processed with this batch; their All box and plan Tag
                                ' keep their previous values.
                                .Rows(iRow).Cells("GroupingPlan").Value = ""
                                .Rows(iRow).Cells("Remark").Value = ""
                                .Rows(iRow).Cells("Select").Value = False
                            End If

                        Next iRow

                    End If
                End If
            End With

            ' When a batch was loaded, the grid shows only its entities; with no batch found, the
            ' visibility of rows is not changed.
            If dsResult.Tables(0).Rows.Count > 0 Then

                For iRowCount = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(iRowCount).Cells("Select").Value = False Then
                        dgvDetail.Rows(iRowCount).Visible = False

                    Else
                        dgvDetail.Rows(iRowCount).Visible = True
                    End If
                Next

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Tells whether the group already has rows under the given batch name: 1 when the count is
    ''' above zero, and 0 when it is zero, when no table comes back, or when the query throws.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim dsResult As New DataSet
        Dim dtResult As DataTable
        Dim strQuerry As String
        Dim strBatchName As String
        Dim iNoOfBatch As Integer

        Try

            gf_RetrieveDeleteRecord = 0
            ' Doubling single quotes keeps names that contain them inside the SQL literal; for
            ' example Q1 'A' becomes Q1 ''A''.
            strBatchName = sBatchName.Replace("'", "''")

            ' COUNT(*) always returns one row, so the checks below mainly guard against a missing
            ' result table.
            strQuerry = "SELECT COUNT(*) AS NoOfBatch FROM Trx_HistoricalValueBatch_Default WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & strBatchName & "' "
            dsResult = clsConnection.gf_ExecuteDataset(strQuerry)

            If dsResult.Tables.Count > 0 Then
                With dsResult
                    dtResult = .Tables(0)
                    If dtResult.Rows.Count > 0 Then
                        iNoOfBatch = CInt(dtResult.Rows(0).Item("NoOfBatch"))
                        If iNoOfBatch > 0 Then
                            gf_RetrieveDeleteRecord = 1
                        Else
                            gf_RetrieveDeleteRecord = 0
                        End If
                    End If
                    dtResult = Nothing
                End With
            End If

        Catch ex As Exception
            ' Errors are not reported here; the caller just treats the batch as new and skips the
            ' delete audit entry.
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' Processes each selected entity one at a time. It checks the trial balance import and the
    ''' setups, runs the movement procedure in its own transaction with an audit entry, turns the
    ''' procedure's rows into journal lines in dgResult and posts them through gf_GenerateJournal.
    ''' Progress rises in steps of 25 and Status ends as Completed, an error text or a no-adjustment
    ''' note. An audit failure or a procedure exception stops the whole loop and returns False.
    ''' </summary>
    Public Function gf_ProcessData(ByRef Trx_HistoricalValue_Batch As Trx_HistoricalValue_Batch, _
                                    ByRef cboEntity As FMerge_LookUp, _
                                    ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                    ByRef cboBatch As FMerge_LookUp, _
                                    ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef txtAggregateCode As FMerge_TextBox, _
                                    ByRef dgResult As FMerge_DataGridViewEntry) As Boolean

        Dim dsResult As DataSet
        Dim strPeriod As String
        Dim strEntityCode As String
        Dim strErrorMsg As String
        Dim strAggregateCode As String
        Dim strBatchAggregate As String

        'stored procedure
        Dim strStoredProcedure As String

        Dim SQLParamGroupCode As SqlParameter
        Dim SQLParamEntityCode As SqlParameter
        Dim SQLParamPeriodCode As SqlParameter
        Dim SQLParamHistoricalValuePlan As SqlParameter
        Dim SQLParamIsReport As SqlParameter

        Dim iRow As Integer

        Try
            gf_ProcessData = True

            strPeriod = ""

            strEntityCode = ""
            strAggregateCode = ""
            strErrorMsg = ""
            ' dsResult starts as an empty DataSet; each entity's procedure call replaces it.
            dsResult = New DataSet

            'retrieve selected period code
            strPeriod = cboPeriod.Text("Fin_Period_Code")


            ' Status and Progress are reset for every row before any entity runs, so rows that are
            ' not selected also end up blank.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        .Rows(iRow).Cells("Status").Value = ""
                        .Rows(iRow).Cells("Progress").Value = 0
                        .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    Next iRow

                    ' Rows are handled in grid order, and entities already committed stay
                    ' committed even if a later one stops the loop.
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("Select").Value = True Then
                            'retrieve selected entity code
                            strEntityCode = CStr(.Rows(iRow).Cells("Fin_Entity_Main_Code").Value)
                            ' The row's Remark is passed on as the journal remark; a row whose
                            ' remark cell was never filled gives an empty string here.
                            strBatchAggregate = CStr(.Rows(iRow).Cells("Remark").Value)
                            strAggregateCode = ""
                            ' The row's entity code is given to cboEntity before cboEntity goes to
                            ' the audit insert, gf_GenerateJournal and gf_ReversePreviousJournal,
                            ' which read the entity through
                            ' cboEntity.Text("Fin_Entity_Main_Code"). strAggregateCode is reset
                            ' here because gf_ValidateImportTB returns its failure message through
                            ' it.
                            cboEntity.ReturnID(strEntityCode, "Fin_Entity_Main_Code")

                            'validate for processing
                            If gf_ValidateImportTB(dgvDetail, strPeriod, strEntityCode, iRow, strAggregateCode) = True Then
                                'progress 
                                Trx_HistoricalValue_Batch.BringToFront()
                                ' First step: after validation passes, Progress goes from 0 to 25.
                                ' DoEvents lets the grid repaint during this long-running loop,
                                ' and BringToFront keeps the batch form on top.
                                .Rows(iRow).Cells("Status").Value = "Processing..."
                                .Rows(iRow).Cells("Progress").Value = .Rows(iRow).Cells("Progress").Value + 25
                                Application.DoEvents()
                                Trx_HistoricalValue_Batch.BringToFront()

                                'initialize sql parameter
                                SQLParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                                ' New parameter objects are made for each entity, so no value from
                                ' an earlier row can carry over.
                                SQLParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
                                SQLParamPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                                SQLParamHistoricalValuePlan = New SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
                                SQLParamIsReport = New SqlParameter("@bIsReport", SqlDbType.Bit)
                                strStoredProcedure = "Movement_HistoricalValue_Process"
                                'setup valuefor group
                                SQLParamGroupCode.Value = GroupId
                                SQLParamEntityCode.Value = .Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                                'setup value for period
                                SQLParamPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

                                ' Plan code 0 is sent when the row uses All, which is the same
                                ' rule used when saving; otherwise the code comes from the cell
                                ' Tag.
                                If .Rows(iRow).Cells("All").Value = True Then
                                    SQLParamHistoricalValuePlan.Value = 0
                                Else
                                    SQLParamHistoricalValuePlan.Value = .Rows(iRow).Cells("GroupingPlan").Tag
                                End If

                                ' Runs the procedure in processing mode and not report mode.
                                SQLParamIsReport.Value = False

                                'begin transaction
                                clsConnection.gf_BeginTrans()

                                'Insert audit trail
                                Dim iAFin_Year_Code As String = ""
                                ' Filled by gs_RetrieveFinancialYearNPeriod from the period code
                                ' so that the audit entry records the year and period.
                                Dim iAPeriod_Code As String = ""
                                Call gs_RetrieveFinancialYearNPeriod(strPeriod, iAFin_Year_Code, iAPeriod_Code)

                                ' The audit entry is written inside the same transaction as the
                                ' procedure, so one cannot be committed without the other. A
                                ' failure here rolls back and leaves the function, so the
                                ' remaining entities are not processed.
                                If Not gf_AuditTrialInsert(Trx_HistoricalValue_Batch.Name, "", "", "", "", "", "", "", cboEntity.Text, "", _
                                                            "", iAFin_Year_Code, iAPeriod_Code, _
                                                            "", "Process Data", True, "") Then
                                    clsConnection.gf_RollbackTrans()
                                    gf_ProcessData = False
                                    Exit Function
                                End If

                                ' The inner handler rolls back before rethrowing so the open
                                ' transaction is closed; the outer catch then returns False and
                                ' the loop stops for the remaining entities.
                                Try
                                    dsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, strStoredProcedure, SQLParamGroupCode, _
                                                                SQLParamEntityCode, SQLParamPeriodCode, SQLParamHistoricalValuePlan, _
                                                                SQLParamIsReport)
                                Catch
                                    clsConnection.gf_RollbackTrans()
                                    Throw
                                End Try
                                'commit transaction
                                clsConnection.gf_CommitTrans()


                                ' The transaction is already committed here, so problems in
                                ' journal generation below only change this row's status and do
                                ' not undo the procedure's work.
                                If dsResult.Tables.Count > 0 Then
                                    If dsResult.Tables(0).Rows.Count > 0 Then
                                        Trx_HistoricalValue_Batch.BringToFront()
                                        .Rows(iRow).Cells("Status").Value = "Processing..."
                                        .Rows(iRow).Cells("Progress").Value = .Rows(iRow).Cells("Progress").Value + 25
                                        Application.DoEvents()
                                        Trx_HistoricalValue_Batch.BringToFront()

                                        ' The result grid is reset for each entity, so dgResult
                                        ' only holds this entity's journal lines when the journal
                                        ' is generated.
                                        pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, Nothing, Nothing, Nothing, 0, "", "")
                                        strErrorMsg = ""
                                        ' On failure the grid is emptied, which makes
                                        ' gf_GenerateJournal do nothing and keeps this message as
                                        ' the row status; if the grid was filled, the journal step
                                        ' may replace strErrorMsg with its own result.
                                        If Not gf_GenerateDataGridView(dgResult, dsResult) Then
                                            dgResult.Rows.Clear()
                                            strErrorMsg = "The journal lines could not be generated."
                                        End If

                                        Trx_HistoricalValue_Batch.BringToFront()
                                        .Rows(iRow).Cells("Status").Value = "Processing..."
                                        .Rows(iRow).Cells("Progress").Value = .Rows(iRow).Cells("Progress").Value + 25
                                        Application.DoEvents()
                                        Trx_HistoricalValue_Batch.BringToFront()

                                        ' strErrorMsg is passed by reference and receives the
                                        ' result of the journal form's batch method or an
                                        ' exception message; an empty result means success.
                                        gf_GenerateJournal(dgResult, cboEntity, txtAggregateCode, cboPeriod, strBatchAggregate, strErrorMsg)

                                        ' An error resets Progress to 0 and puts the message in
                                        ' Status, so the "Processing..." check below fails and the
                                        ' row stays yellow.
                                        If strErrorMsg <> "" Then
                                            .Rows(iRow).Cells("Progress").Value = 0
                                            .Rows(iRow).Cells("Status").Value = strErrorMsg
                                            .Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Trx_HistoricalValue_Batch.BringToFront()

                                        End If

                                        Trx_HistoricalValue_Batch.BringToFront()

                                        ' Status is still "Processing..." only when no error text
                                        ' was written, so this check decides whether the entity
                                        ' counts as Completed at 100.
                                        If .Rows(iRow).Cells("Status").Value = "Processing..." Then
                                            .Rows(iRow).Cells("Status").Value = "Completed"
                                            .Rows(iRow).Cells("Status").Style.BackColor = Color.LimeGreen
                                            .Rows(iRow).Cells("Progress").Value = 100
                                        Else
                                            .Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                        End If


                                        Application.DoEvents()
                                        Trx_HistoricalValue_Batch.BringToFront()
                                        Trx_HistoricalValue_Batch.Activate()

                                    Else
                                        ' Reached when the procedure returned a table with no
                                        ' rows, meaning there is nothing to post for this entity.
                                        With .Rows(iRow)
                                            With .Cells("Status")
                                                .Value = "No adjustment is required because either no movement or the exchange " & vbNewLine & _
                                                           "closing rates for current and previous " & TransactionYearType.ToLower & " are the same."
                                                .Style.BackColor = Color.LightGoldenrodYellow
                                            End With
                                        End With
                                    End If

                                End If
                            Else
                                'update error message for entity
                                With .Rows(iRow)
                                    ' Failed validation shows the message that gf_ValidateImportTB
                                    ' left in strAggregateCode, and the row is skipped without a
                                    ' transaction or audit entry.
                                    With .Cells("Status")
                                        .Value = strAggregateCode
                                        .Style.BackColor = Color.LightGoldenrodYellow
                                    End With
                                End With
                            End If

                        End If

                    Next iRow
                End If

            End With

        Catch ex As Exception
            ' Exceptions from the procedure arrive here after the inner rollback; entities already
            ' committed keep their results.
            gf_ProcessData = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Checks that one entity may be processed for the period. First a trial balance import must
    ''' exist for the group, period and entity. Then at least one historical-value setup must exist
    ''' up to that period, either any setup when the row has no plan code or only the setups in the
    ''' chosen plan. On failure it returns False with the reason in sErrorMsg.
    ''' </summary>
    Private Function gf_ValidateImportTB(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                         ByRef strPeriod As String, _
                                         ByRef strEntity As String, _
                                         ByRef iRow As Integer, _
                                         ByRef sErrorMsg As String) As Boolean

        Dim dsResult As DataSet
        Dim strQuerry As String
        Dim strCurrentYearType As String

        Try
            gf_ValidateImportTB = True

            'retrieve current year type
            strCurrentYearType = TransactionYearType.ToLower

            ' Starts as an empty DataSet and is replaced by each query result below.
            dsResult = New DataSet

            'validate trial balance import
            strQuerry = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Fin_Period_Code = '" & strPeriod & "' AND EntityCode = '" & strEntity & "'"
            dsResult = clsConnection.gf_ExecuteDataset(strQuerry)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty import table and a missing result table both give the same
                        ' message, naming the current year type in lower case.
                        If .Rows.Count = 0 Then
                            sErrorMsg = "You are not allowed to continue because trial balance for current " + strCurrentYearType + " has not been imported."
                            Return False
                        End If
                    End With
                Else
                    sErrorMsg = "You are not allowed to continue because trial balance for current " + strCurrentYearType + " has not been imported."
                    Return False
                End If
            End With

            ' An empty plan Tag means all setups: any setup for the entity whose period code is up
            ' to the selected one counts.
            If IsDBStrNull(dgvDetail.Rows(iRow).Cells("GroupingPlan").Tag) = "" Then
                strQuerry = "SELECT Fin_HistoricalValueCode FROM M_HistoricalValueSetup WITH (NOLOCK) WHERE " & _
                            "GroupCode = '" & GroupId & "' AND EntityCode = '" & strEntity & "' " & _
                            "      AND Fin_Period_Code <= '" & strPeriod & "'"
            Else
                ' With a plan, only setups listed in that plan's detail rows count; the plan code
                ' is passed as the @PlanCode parameter.
                strQuerry = "SELECT A.Fin_HistoricalValueCode FROM M_HistoricalValuePlan_Detail A WITH (NOLOCK) " & _
                            "INNER JOIN M_HistoricalValueSetup B WITH (NOLOCK) ON " & _
                            "     B.Fin_HistoricalValueCode = A.Fin_HistoricalValueCode" & _
                             " WHERE GroupCode = '" & GroupId & "' AND EntityCode = '" & strEntity & "' " & _
                            "      AND Fin_Period_Code <= '" & strPeriod & "'" & _
                            "      AND A.Fin_HistoricalValuePlanCode = @PlanCode"

            End If

            ' The @PlanCode parameter is always sent; the all-setups query simply does not refer
            ' to it.
            dsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuerry, New SqlParameter("@PlanCode", IsDBStrNull(dgvDetail.Rows(iRow).Cells("GroupingPlan").Tag)))

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' One matching setup row is enough for the entity to pass.
                        If .Rows.Count > 0 Then
                            gf_ValidateImportTB = True
                            Exit Function
                        End If
                    End With
                End If
            End With


            ' The message tells apart an entity without any usable setup from a chosen plan that
            ' has none for this period.
            If IsDBStrNull(dgvDetail.Rows(iRow).Cells("GroupingPlan").Tag) = "" Then
                sErrorMsg = clsError.resourcesError.GetString("InvalidHistoricalValue")
                Return False
            Else
                sErrorMsg = clsError.resourcesError.GetString("InvalidGroupingPlan")
                Return False
            End If

        Catch ex As Exception
            ' On an exception sErrorMsg is left as it was, so the row's Status may show whatever
            ' the caller passed in.
            gf_ValidateImportTB = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Appends one journal line to dgResult for each row of the procedure's first table. The line
    ''' gets the account code, its level-four description and the amount split into Debit or Credit
    ''' by sign, with rate 1 and whole-number rounding. Any exception returns False without
    ''' reporting, and gf_ProcessData then clears the grid.
    ''' </summary>
    Private Function gf_GenerateDataGridView(ByRef dgResult As FMerge_DataGridViewEntry, _
                                             ByRef lDataset As DataSet) As Boolean

        Dim iCount As Integer
        Dim dgvRow As DataGridViewRow

        Try
            gf_GenerateDataGridView = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For iCount = 0 To .Rows.Count - 1


                            ' The new row is always the last one, so it is read back through
                            ' RowCount - 1 to fill its cells.
                            dgResult.Rows.Add(1)
                            dgvRow = dgResult.Rows(dgResult.RowCount - 1)
                            ' The internal account key is kept in the Tag while the visible
                            ' account code goes in Value; the Description cell carries the same
                            ' key in its Tag.
                            dgvRow.Cells("Fin_COA_Code").Tag = .Rows(iCount).Item("Fin_COA_Code")
                            dgvRow.Cells("Fin_COA_Code").Value = .Rows(iCount).Item("COA_Code")

                            dgvRow.Cells("Description").Tag = .Rows(iCount).Item("Fin_COA_Code")
                            dgvRow.Cells("Description").Value = .Rows(iCount).Item("Level4")
                            dgvRow.Cells("Type").Value = ""
                            dgvRow.Cells("Type").Tag = ""
                            dgvRow.Cells("COA_LevelOne_Code").Value = ""
                            dgvRow.Cells("COA_LevelOne_Code").Tag = ""

                            ' Positive or zero amounts go to Debit and negative ones to Credit as
                            ' a positive value; for example ComputeAmt -1234.56 gives Debit 0 and
                            ' Credit 1,234.56 before rounding.
                            If IsDBNumberNull(.Rows(iCount).Item("ComputeAmt")) >= 0 Then
                                dgvRow.Cells("Debit").Value = FormatNumber(.Rows(iCount).Item("ComputeAmt"))
                                dgvRow.Cells("Credit").Value = FormatNumber(0)
                            Else
                                dgvRow.Cells("Debit").Value = 0
                                dgvRow.Cells("Credit").Value = FormatNumber(.Rows(iCount).Item("ComputeAmt") * -1)
                            End If

                            ' Rate 1 means the foreign amounts equal the local ones here.
                            dgvRow.Cells("Rate").Value = 1
                            dgvRow.Cells("Forex_Debit").Value = FormatNumber(dgvRow.Cells(5).Value * dgvRow.Cells(4).Value)
                            dgvRow.Cells("Forex_Credit").Value = FormatNumber(dgvRow.Cells(6).Value * dgvRow.Cells(4).Value)

                            ' These positional reads overwrite the products just computed:
                            ' Forex_Debit and Forex_Credit take the rounded values of the cells at
                            ' positions 2 and 3, so their meaning depends on the column order set
                            ' up by gf_WizardAcqInitialize.
                            dgvRow.Cells("Forex_Debit").Value = FormatNumber(Math.Round(CDbl(dgvRow.Cells(2).Value), 0))
                            dgvRow.Cells("Forex_Credit").Value = FormatNumber(Math.Round(CDbl(dgvRow.Cells(3).Value), 0))

                            ' False as FormatNumber's second argument converts to 0 decimal
                            ' places, so for example 1234.56 becomes 1235 and is shown as "1,235",
                            ' while the Forex columns above keep the default decimal places.
                            dgvRow.Cells("Debit").Value = FormatNumber(Math.Round(CDbl(dgvRow.Cells(5).Value), 0), False)
                            dgvRow.Cells("Credit").Value = FormatNumber(Math.Round(CDbl(dgvRow.Cells(6).Value), 0), False)

                        Next
                    End With
                End If

            End With

        Catch ex As Exception
            ' The error is swallowed; the caller only sees False and replaces the row status with
            ' its own message.
            gf_GenerateDataGridView = False
        End Try


    End Function

    ''' <summary>
    ''' Builds the journal for one entity from dgResult through the Trx_JournalEntry form in
    ''' ObreRix.exe. Nothing is done when dgResult has no rows.
    ''' </summary>
    Private Function gf_GenerateJournal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                         ByRef cboEntity As FMerge_LookUp, _
                                         ByRef txtAggregateCode As FMerge_TextBox, _
                                         ByRef cboPeriod As FMerge_LookUp, _
                                         ByRef strRemark As String, _
                                         ByRef strBatchErrorStatus As String) As Boolean

        ' The date picker and check box are created only to carry values into the journal form;
        ' they are never shown.
        Dim dtBatchDate As FMergeControl.FMerge_DatePicker
        Dim chkIsGroup As System.Windows.Forms.CheckBox

        Dim sFJCode As String
        Dim sJNO As String
        Dim Assmb As System.Reflection.Assembly
        Dim formToload As Form

        Dim strAssName As String
        Dim strClassName As String
        Dim myAssemblyName As System.Reflection.AssemblyName
        Dim strType As Type

        Try
            If dgResult.RowCount > 0 Then

                dtBatchDate = New FMergeControl.FMerge_DatePicker
                chkIsGroup = New System.Windows.Forms.CheckBox
                sFJCode = ""
                sJNO = ""

                ' The journal is dated on the last day of the chosen period, read from the period
                ' record's EndDate.
                dtBatchDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                chkIsGroup.Checked = False

                ' Looks for a journal already posted for this entity, aggregate code and period;
                ' when one exists its codes go into sFJCode and sJNO, otherwise both stay empty.
                ' Both are passed to the journal form below.
                Call gf_ReversePreviousJournal(cboEntity, txtAggregateCode.Text, cboPeriod, chkIsGroup, sFJCode, sJNO)

                strAssName = "ObreRix"
                strClassName = "Trx_JournalEntry"

                myAssemblyName = New System.Reflection.AssemblyName()
                myAssemblyName.CodeBase = Application.StartupPath & "\" & strAssName & ".exe"
                ' The assembly is loaded by path from the application's startup folder, so
                ' ObreRix.exe must sit beside this program.
                Assmb = System.Reflection.Assembly.Load(myAssemblyName)
                formToload = Nothing

                ' With throwOnError True a missing type raises instead of returning Nothing, so
                ' that case ends in the catch and its message becomes the row status.
                strType = Assmb.GetType(strAssName & "." & strClassName, True, True)

                If Not strType Is Nothing Then

                    ' Create as instance of the form specified type in strAssName assembly
                    formToload = DirectCast(Activator.CreateInstance(strType), Form)
                    ' The form is only created and driven by method calls; it is not shown before
                    ' it is disposed.
                    formToload.StartPosition = FormStartPosition.CenterScreen

                    ' This is a late-bound call, so arguments are matched by position to
                    ' gf_LoadWizardResult in ObreRix. Their count, order and types must stay
                    ' in step with that method. cboEntity fills two of the argument positions.
                    CallByName(formToload, "gf_LoadWizardResult", CallType.Method, dgResult, _
                                                                                cboEntity, _
                                                                                cboEntity, _
                                                                                dtBatchDate, _
                                                                                txtAggregateCode.Text, _
                                                                                False, _
                                                                                False, _
                                                                                False, _
                                                                                False, _
                                                                                strRemark, _
                                                                                sJNO, _
                                                                                True, _
                                                                                sFJCode)

                    ' The second late-bound call returns the batch result text, which the caller
                    ' treats as an error when it is not empty.
                    strBatchErrorStatus = CallByName(formToload, "gf_LoadWizardResultBatch", CallType.Method)
                    ' The form is disposed after each entity, so every entity gets a fresh form
                    ' instance.
                    formToload.Dispose()
                End If


            End If

        Catch ex As Exception
            ' The exception message becomes the row's error status in gf_ProcessData instead of
            ' being raised.
            strBatchErrorStatus = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Finds the journal already posted for the entity, the aggregate code and the chosen period,
    ''' and returns its internal code and journal number through the ByRef arguments. When none is
    ''' found they are left as passed, and an exception returns False with them unchanged.
    ''' </summary>
    Private Function gf_ReversePreviousJournal(ByRef cboEntity As FMerge_LookUp, _
                                                ByRef sAggregateCode As String, _
                                                ByRef cboPeriod As FMerge_LookUp, _
                                                ByRef chkIsGroup As CheckBox, _
                                                ByRef sFinJournalCode As String, _
                                                ByRef sJournalCode As String) As Boolean

        Dim dsResult As New System.Data.DataSet
        Dim strQuery As String
        Dim sAggregateCodes As String

        Try
            gf_ReversePreviousJournal = True


            ' The aggregate code is copied and then has its single quotes doubled in the query, so
            ' for example O'Neil is matched as O''Neil inside the SQL literal.
            sAggregateCodes = sAggregateCode

            ' The join to M_Period matches a journal to the period whose start and end dates
            ' contain its journal date; the same entity code must appear both as EntityCode (null
            ' read as 0) and as AggregateEntityCode.
            strQuery = "SELECT Fin_JournalCode,JournalNo FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "     A.GroupCode = B.GroupCode AND JournalDate >= StartDate AND JournalDate <= EndDate " & _
                        "WHERE A.GroupCode='" & GroupId & "' AND " & _
                        "      ISNULL(EntityCode,0) = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                        "      AggregateEntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                        "      AggregateCode = '" & sAggregateCodes.Replace("'", "''") & "' AND " & _
                        "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"

            dsResult = clsConnection.gf_ExecuteDataset(strQuery)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching journal is used when several exist.
                            sFinJournalCode = IsDBStrNull(.Rows(0).Item("Fin_JournalCode"))
                            sJournalCode = IsDBStrNull(.Rows(0).Item("JournalNo"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are not reported; the journal form then gets the empty codes that
            ' gf_GenerateJournal started with.
            gf_ReversePreviousJournal = False
        End Try

    End Function

    ''' <summary>
    ''' blnIsSave chooses between the save and delete permission checks for the "ReinstateHistVal"
    ''' form and the current user group; an exception is reported and counts as denied.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("ReinstateHistVal", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("ReinstateHistVal", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the same "ReinstateHistVal" form and user group; an
    ''' exception is reported and counts as denied.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ReinstateHistVal", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
