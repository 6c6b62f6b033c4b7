' Backs a batch screen for key financial data. It sets up lookups for entity, batch and period,
' and fills an entry grid with the group's entities plus Progress, Status and Select columns. It
' then saves, reloads or checks named batches of ticked entities. The grid built by
' gf_dgvInitialize is the shared state: gf_Validate, gf_SaveRecord, gf_RetrieveRecord and
' gf_ValidateCopy all read or write its "Select" cells, and two of them read its
' "Fin_Entity_Main_Code" values, so the grid must be initialised before any of them runs. Saving
' replaces a batch by name inside one transaction, while gf_ProcessSaveData runs the movement
' procedure for one entity and period.
#Region "Imports"
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports System.Drawing
#End Region

''' <summary>
''' Adds overloads that take the screen's controls by reference, so the screen passes in its
''' lookups, grid and check boxes and gets them filled or read.
''' </summary>
Public Class clsBatchKeyFinancialData
    Inherits FMergeBusiness.clsData

#Region "Date Type"
    ''' <summary>
    ''' Copy of TransactionYearType taken when the controls overload of gf_IntializeForm runs and
    ''' shown in the period label; it stays empty until then.
    ''' </summary>
    Public pgTransactionYearType As String
#End Region

    Public Overrides Function gf_DeleteRecord() As Boolean
        '---------------------------------------------------------------------------
        ' Purpose   : To delete the record in database
        ' Parameter : -
        ' Return    : -
        ' Created On: 12 April 2008
        '---------------------------------------------------------------------------
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        '---------------------------------------------------------------------------
        ' Purpose   : To intialize capability of screen control
        ' Parameter : -
        ' Return    : -
        ' Created On: 12 April 2008
        '---------------------------------------------------------------------------
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        '---------------------------------------------------------------------------
        ' Purpose   : To retrieve record from database
        ' Parameter : -
        ' Return    : dataset
        ' Created On: 12 April 2008
        '---------------------------------------------------------------------------
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        '---------------------------------------------------------------------------
        ' Purpose   : To save record to database
        ' Parameter : -
        ' Return    : boolean (true = success / false = unsuccess )
        ' Created On: 12 April 2008
        '---------------------------------------------------------------------------
    End Function

    Public Overrides Function gf_Validate() As Boolean
        '---------------------------------------------------------------------------
        ' Purpose   : To validate controls value to stop invalid data saved into database
        ' Parameter : -
        ' Return    : boolean (true = success / false = unsuccess )
        ' Created On: 12 April 2008
        '---------------------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Wires the entity and batch lookups to the shared connection, limits both lists to the
    ''' current GroupId, loads the period lookup and shows the transaction year type; any exception
    ''' goes to the shared error handler with its True flag.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = TransactionYearType

            With cboEntity
                .ConnectionString = strConnection
                ' Joins entity history to the entity master, so only entities that have history
                ' rows are offered; a NULL SubGroup_Code comes back as an empty string.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                                "M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM " & _
                                    "Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY collapses the many history rows one entity can have into a single
                ' entry, e.g. three history rows for the same entity code give one list item.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY " & _
                    "Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            ' Retrieve record to the item value lookup
            With cboBatch
                .ConnectionString = strConnection
                ' Lists the group's existing batch names under the column name Description, so the
                ' same ReturnValue setting as the entity lookup applies.
                .SetQuerry = "SELECT BatchName AS Description " & _
                        "FROM Trx_KeyFinancial_Data_Default_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                .ReturnValue = "Description"
                ' Text validation is off for the batch box; gf_SaveRecord takes whatever name is
                ' typed, so a name not yet in the list starts a new batch.
                .AllowTextValidating = False
            End With

            ' Retrieve Period
            gf_retrieveLookUpPeriod(cboPeriod, "")
            ' The period lookup is loaded first with an empty filter string; the label then shows
            ' the year type stored above.
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the entity grid from Finproc_M_Entity_MainSelect for the current group with entity
    ''' type 2, sorted by Description and then GroupName. It then appends the three unbound working
    ''' columns that the rest of the class depends on.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sp_Param1 As New SqlParameter("@Group_Code", SqlDbType.Int)
        Dim sp_Param2 As New SqlParameter("@IEntityType", SqlDbType.Int)
        Dim sp_ProcName As String = "Finproc_M_Entity_MainSelect"
        Dim ds As New DataSet
        Dim dt As New DataTable

        sp_Param1.Value = GroupId
        sp_Param2.Value = 2

        ds = gf_ExecuteStoredProcedureDataSet( _
                CommandType.StoredProcedure, _
                sp_ProcName, sp_Param1, sp_Param2)

        ' Retrieve table from dataset
        With ds
            If .Tables.Count > 0 Then
                ' The clone is replaced a few lines below by the sorted copy; dv.ToTable keeps
                ' every column in its original order, which the index-based inserts further down
                ' rely on.
                dt = .Tables(0).Clone 'duplicate the dataTable structure
                Dim dv As New DataView(.Tables(0))
                ' Example: rows Beta/G1, Alpha/G2 and Alpha/G1 come out as Alpha/G1, Alpha/G2,
                ' Beta/G1.
                dv.Sort = "Description, GroupName" 'perform ascending order
                dt = dv.ToTable("")
            End If
        End With

        ' Clear
        dgvDetails.Columns.Clear()

        ' The columns are cleared before rebinding, so calling this again does not keep the
        ' Progress, Status and Select columns from an earlier call next to the rebound ones.
        With dgvDetails
            .DataSource = dt
            .Refresh()
        End With

        With dgvDetails
            ' Set display columns
            .Columns("Fin_Entity_Main_Code").Visible = False
            ' Hidden columns stay in the grid, and gf_SaveRecord and gf_RetrieveRecord read
            ' Fin_Entity_Main_Code from each row; these names must match the procedure's result
            ' columns or the lookup by name fails.
            .Columns("Group_Code").Visible = False
            .Columns("TrxDate").Visible = False
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("IsGroup").Visible = False
            .Columns("GroupName").Visible = False
            .Columns("EntityType").Visible = False

            .Columns("Description").HeaderText = "Company"
            .Columns("Description").Width = 130
            .Columns("Description").ReadOnly = True

            ' Inserting at fixed positions 8, 9 and 10 assumes the bound table has at least eight
            ' columns; each insert pushes later columns right, so the three new columns end up
            ' side by side.
            .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn) 'progress bar
            .Columns(8).HeaderText = "Progress"
            .Columns(8).Name = "Progress"
            .Columns(8).Width = 150
            .Columns(8).ReadOnly = True

            .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox) 'display status details
            .Columns(9).HeaderText = "Status"
            .Columns(9).Name = "Status"
            .Columns(9).Width = 220
            .Columns(9).ReadOnly = True

            .Columns.Insert(10, New DataGridViewCheckBoxColumn) 'used for transfer data to trx_keyfinandata
            .Columns(10).HeaderText = "Select"
            ' Width follows the header length: "Select" has 6 characters, giving 60 pixels.
            .Columns(10).Width = Len(.Columns(10).HeaderText) * 10
            .Columns(10).Name = "Select"
            ' Select is the only editable column; its tick marks which entities belong to the
            ' batch in validation, saving, reloading and the copy check.
            .Columns(10).ReadOnly = False
        End With

    End Function

    ''' <summary>
    ''' Checks the screen before saving or processing. The batch name is checked only when sType is
    ''' "Save", while a period and at least one ticked row are always required. The method stops at
    ''' the first problem and puts its message on the offending control, so only one error shows at
    ''' a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                Optional ByVal sType As String = "Save") As Boolean
        '---------------------------------------------------------------------------
        ' Purpose   : To validate controls value to stop invalid data saved into database
        ' Parameter : -
        ' Return    : boolean (true = success / false = unsuccess )
        ' Created On: 12 April 2008
        '---------------------------------------------------------------------------
        Try
            Dim intCount As Integer
            Dim i As Integer

            gf_Validate = True

            ' Clear previous error message from screen
            ErrorProvider.Clear()

            If sType = "Save" Then
                ' Blank or spaces-only names fail here; the name is trimmed only for this test.
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Perform length checking
                If cboBatch.Text.Length > 255 Then
                    ' The 255 limit matches the NVarChar(255) size of @BatchName in gf_SaveRecord
                    ' and gf_RetrieveRecord; the untrimmed length is measured, so trailing spaces
                    ' count.
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            ' The period text is not trimmed, so only a truly empty box fails this check.
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            intCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then

                    ' The loop stops at the first ticked row, so intCount ends as 0 or 1 and works
                    ' as a found flag rather than a count.
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value Then
                            intCount += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            ' Any exception, such as a missing "Select" column on a grid not yet initialised, is
            ' reported with the False flag and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the named batch. The old rows for the group and batch name are deleted; then, when
    ''' at least one row is ticked, a new main row and one detail row per ticked entity are
    ''' inserted. An audit failure rolls back and returns False, and an exception rolls back, is
    ''' reported and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef chkIsMultiplePeriod As CheckBox, _
                                  ByRef sFormName As String) As Boolean

        Try
            Dim intCount As Integer
            Dim sp_ProcName As String
            Dim I As Integer

            ' Insert to Trx_KeyFinancial_Data_Default_Main
            Dim sp_Param_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sp_Param_BatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            ' delete existing first 
            Dim sp_Param_IsMultiplePeriod As New SqlParameter("@IsMultiplePeriod", SqlDbType.Bit)
            Dim sp_Param_LoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim sp_Param_Fin_KeyFinanDefault_ReturnCode As New SqlParameter("@Fin_KeyFinanDefault_ReturnCode", SqlDbType.Int)
            Dim sp_DelProcName As String = "Finproc_Trx_KeyFinancial_Data_Default_Delete"

            ' The transaction opened here is committed only after the delete and all inserts have
            ' run; the catch block rolls it back.
            gf_BeginTrans()

            sp_Param_GroupCode.Value = GroupId
            sp_Param_BatchName.Value = strBatchName

            ' A Delete audit entry is written only when the name already exists for the group;
            ' gf_RetrieveDeleteRecord returns 0 both for a new name and for a failed lookup, and
            ' either case skips the entry.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                '******************** Audit Trail ********************
                If Not gf_AuditTrialInsert(sFormName, _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        strBatchName, _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "Delete", _
                                        True) Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If
            ' The delete procedure runs on every save, whether or not the name exists, so saving
            ' with nothing ticked removes the batch and commits without inserting anything.
            gf_ExecuteStoredProcedure(True, _
                                      CommandType.StoredProcedure, _
                                      sp_DelProcName, _
                                      sp_Param_GroupCode, _
                                      sp_Param_BatchName)

            ' Advice: the batch name can be make as primary key so that we can 
            ' do the insert inside the movement program
            ' Check table whether 1 record can have 2 batch name
            intCount = 0

            With dgvDetail

                If .Rows.Count > 0 Then

                    For I = 0 To .Rows.Count - 1

                        If .Rows(I).Cells("Select").Value = True Then
                            intCount += 1
                            Exit For
                        End If
                    Next
                End If
            End With


            If Not intCount = 0 Then

                '******************** Audit Trail ********************
                If Not gf_AuditTrialInsert(sFormName, _
                                         "", _
                                         "", _
                                         "", _
                                         "", _
                                         strBatchName, _
                                         "", _
                                         "", _
                                         "", _
                                         "", _
                                         "", _
                                         "", _
                                         "", _
                                         "", _
                                         "Insert", _
                                         True) Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                sp_ProcName = "Finproc_Trx_KeyFinancial_Data_Default_MainInsert"

                ' The multiple-period flag is stored once per batch, on the main row.
                sp_Param_IsMultiplePeriod.Value = chkIsMultiplePeriod.Checked
                sp_Param_LoginId.Value = LoginId

                ' The main insert hands back the new batch's key through this output parameter;
                ' the detail rows need that key, so the main insert must run before the detail
                ' loop.
                sp_Param_Fin_KeyFinanDefault_ReturnCode.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, _
                                      CommandType.StoredProcedure, _
                                      sp_ProcName, _
                                      sp_Param_GroupCode, _
                                      sp_Param_BatchName, _
                                      sp_Param_IsMultiplePeriod, _
                                      sp_Param_LoginId, _
                                      sp_Param_Fin_KeyFinanDefault_ReturnCode)

                Dim sp_Param_Fin_KeyFinan_DefaultCode As New SqlParameter("@Fin_KeyFinan_DefaultCode", SqlDbType.Int)
                Dim sp_Param_EntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)

                ' Insert to Trx_KeyFinancial_Data_Default_Detail
                sp_ProcName = "Finproc_Trx_KeyFinancial_Data_Default_DetailInsert"

                ' Read after the main insert has executed, when ADO.NET has copied the output
                ' value back into the parameter.
                sp_Param_Fin_KeyFinan_DefaultCode.Value = sp_Param_Fin_KeyFinanDefault_ReturnCode.Value

                With dgvDetail

                    If .Rows.Count > 0 Then

                        For I = 0 To .Rows.Count - 1

                            ' The same two parameter objects are reused for every ticked row and
                            ' only the entity code changes, e.g. ticked rows with entity codes 4
                            ' and 9 give two detail inserts sharing one batch key.
                            If .Rows(I).Cells("Select").Value = True Then
                                sp_Param_EntityCode.Value = .Rows(I).Cells("Fin_Entity_Main_Code").Value

                                gf_ExecuteStoredProcedure(True, _
                                           CommandType.StoredProcedure, _
                                           sp_ProcName, _
                                           sp_Param_Fin_KeyFinan_DefaultCode, _
                                           sp_Param_EntityCode)
                            End If
                        Next
                    End If

                End With
            End If

            gf_CommitTrans()

            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the group already has a batch with this name and 0 otherwise; 0 is also
    ''' returned when the query throws or yields no table or row.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim ds As New DataSet
            Dim strSQLQuery As String
            Dim intNoOfBatch As Integer = 0
            Dim strBatchName As String
            ' Check batch name from Trx_KeyFinancial_Data_Default_Main table
            strBatchName = sBatchName.Replace("'", "''")
            strSQLQuery = "SELECT COUNT(*) as NoOfBatch FROM Trx_KeyFinancial_Data_Default_Main WITH (NOLOCK) WHERE " & _
                            "GroupCode = '" & GroupId & "' AND " & _
                            "BatchName = '" & strBatchName & "' "

            ds = gf_ExecuteDataset(strSQLQuery)

            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        ' COUNT(*) yields one row, and any count above zero maps to 1, so a name
                        ' stored twice still returns 1.
                        intNoOfBatch = .Rows(0).Item("NoOfBatch")
                        If intNoOfBatch > 0 Then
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
    ''' Loads a saved batch by the name typed in cboBatch and marks its entities in the grid. With
    ''' bIsValidatedData True it only reports whether the batch has any rows and leaves the screen
    ''' untouched. Otherwise it resets the check boxes, passes bBatchValidate back, ticks the rows
    ''' whose entity belongs to the batch and hides the rest. Errors, including a result with no
    ''' table, end in False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                      ByRef chkIsMultiplePeriod As CheckBox, _
                                      ByRef chkAll As CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        '--------------------------------------------------------------------------
        ' Purpose   : To retrieve record from database
        ' Parameter : -
        ' Return    : -
        ' Created On: 13 April 2008
        '---------------------------------------------------------------------------
        Try
            Dim sp_Param_Group_Code As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim sp_Param_BatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sp_ProcName As String

            Dim ds As DataSet
            Dim dt As DataTable

            Dim dr() As DataRow
            Dim i As Integer

            sp_ProcName = "Finproc_Trx_KeyFinancial_Data_DefaultSelect"

            sp_Param_Group_Code.Value = GroupId
            sp_Param_BatchName.Value = cboBatch.Text

            ds = gf_ExecuteStoredProcedureDataSet( _
                   CommandType.StoredProcedure, _
                   sp_ProcName, _
                   sp_Param_Group_Code, _
                   sp_Param_BatchName)

            ' Existence-only branch: returns before any control or grid row is changed.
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
            Else
                With ds
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dt = ds.Tables(0)
                            ' A found batch clears the show-all and select-all boxes and sets
                            ' bBatchValidate to True for the caller through ByRef; chkShowAll is
                            ' optional and may be Nothing.
                            If chkShowAll IsNot Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            ' When the name has no rows, bBatchValidate ends as False, so the
                            ' caller can tell an unknown batch from a loaded one.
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


            With dgvDetail
                If .Rows.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' IsMultiplePeriod is read from the first row only; gf_SaveRecord stores
                        ' it once per batch on the main row.
                        If ds.Tables(0).Rows(0).Item("IsMultiplePeriod") = True Then
                            chkIsMultiplePeriod.Checked = True
                        Else
                            chkIsMultiplePeriod.Checked = False
                        End If
                        For i = 0 To .Rows.Count - 1
                            ' Grid rows are matched to batch rows by entity code through a
                            ' DataTable filter, e.g. a row with code 15 gives the expression
                            ' EntityCode=15; each match also writes the stored BatchName back into
                            ' cboBatch.Text.
                            dr = ds.Tables(0).Select("EntityCode=" & .Rows(i).Cells("Fin_Entity_Main_Code").Value & "")
                            If dr.Length > 0 Then
                                .Rows(i).Cells("Select").Value = True
                                cboBatch.Text = dr(0).Item("BatchName")
                            Else
                                .Rows(i).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' Marked off all the non-selected line items
            If ds.Tables(0).Rows.Count > 0 Then
                ' Runs only when the batch had rows: unticked entities are hidden, so the grid
                ' shows just the batch members; with no rows, ticks and visibility stay as they
                ' were.
                For i = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = False Then
                        dgvDetail.Rows(i).Visible = False
                    Else
                        dgvDetail.Rows(i).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True as soon as one row is ticked; an empty grid, no ticks or an exception give
    ''' False. Unlike gf_Validate, it sets no error message.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        '==========================================================================
        ' Purpose   : To check whether has choose the info
        ' Parameter : -
        ' Return    : boolean (true = success / false = unsuccess )
        ' Created On: 13 April 2008
        '==========================================================================
        Try
            Dim intLoop As Integer
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For intLoop = 0 To .Rows.Count - 1
                        With .Rows(intLoop)
                            If .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs Movement_BI_KeyFinancial for one entity and the given period, using the current group
    ''' and login. It first writes a "Process Data" audit entry with the entity text, period and
    ''' financial year. On failure it returns False, and on an exception it also passes the message
    ''' back through sErrorMsg.
    ''' </summary>
    Public Function gf_ProcessSaveData(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sPeriodCode As String, _
                                       ByRef sErrorMsg As String, ByRef sFormName As String) As Boolean
        Try
            Dim sp_Param_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sp_Param_EntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sp_Param_Fin_Period_Code As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim sp_Param_LoginID As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim sp_ProcName As String
            Dim sFinYear As String
            Dim sPeriod As String

            gf_ProcessSaveData = True
            sp_ProcName = "Movement_BI_KeyFinancial"

            'Audit Trail
            sPeriod = ""
            sFinYear = ""
            ' Fills sPeriod and sFinYear from the period code; both are used only in the audit
            ' entry.
            Call gs_RetrieveFinancialYearNPeriod(sPeriodCode, sPeriod, sFinYear)

            sp_Param_GroupCode.Value = GroupId
            ' The entity code comes from the lookup's Text indexed by column name, while the audit
            ' entry below uses its plain Text.
            sp_Param_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' The period code arrives as a string and is sent in an Int parameter, so it must hold
            ' a whole number.
            sp_Param_Fin_Period_Code.Value = sPeriodCode
            sp_Param_LoginID.Value = LoginId

            '******************** Audit Trail ********************
            If Not gf_AuditTrialInsert(sFormName, _
                                            "", _
                                            "", _
                                            "", _
                                            "", _
                                            "", _
                                            "", _
                                            "", _
                                            cboEntity.Text, _
                                            "", _
                                            "", _
                                            sPeriod, _
                                            sFinYear, _
                                            "", _
                                            "Process Data", _
                                            True) Then
                ' When the audit entry fails, the movement procedure is skipped and False is
                ' returned.
                gf_RollbackTrans()
                gf_ProcessSaveData = False
                Exit Function
            End If


            gf_ExecuteStoredProcedure(True, _
                                      CommandType.StoredProcedure, _
                                      sp_ProcName, _
                                      sp_Param_GroupCode, _
                                      sp_Param_EntityCode, _
                                      sp_Param_Fin_Period_Code, _
                                      sp_Param_LoginID)

        Catch ex As Exception
            gf_ProcessSaveData = False
            sErrorMsg = ex.Message
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's right on the "KeyFinanceTrans" form: the save right when blnIsSave
    ''' is True, the delete right otherwise. An exception is reported and denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("KeyFinanceTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("KeyFinanceTrans", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process right on the same "KeyFinanceTrans" form key used for save and delete; an
    ''' exception is reported and denies it.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            Return gf_ValidateAllowProcessForm("KeyFinanceTrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
