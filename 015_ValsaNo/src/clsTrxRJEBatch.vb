' Drives a batch screen for reversal journal entries. It builds the sub-group/entity grid and the
' lookups, checks what the user selected, and saves a batch as one main row plus one detail row
' per selected grid row. It can also reload a saved batch into the grid and process it. Processing
' works one selected row at a time: it puts that row's code into the form's group or entity
' lookup, runs Movement_RJE_Process in its own transaction, copies the returned amounts into the
' result grid, and hands them to a journal form that is loaded by reflection. The grid column
' names set up in gf_IntializeForm (Entity, Etype, All, SetupGrouping, Remark, Progress, Status,
' Select) are read by name in validation, save, retrieve and processing. In the Etype cell, "1"
' marks a sub-group row and "2" marks an entity row. The grid initializer must run before any of
' the grid-based methods.
Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeControl.FMerge_DatePicker
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports DrateTix
Imports System.Windows.Forms
''' <summary>
''' Screen logic for a reversal-journal batch. Connection, group and user identifiers and the data
''' helpers (GroupId, strConnection, gf_ExecuteDataset, transaction calls) come from the base class
''' or the imported modules, not from this class.
''' </summary>
Public Class clsTrxRJEBatch
    Inherits clsData
    ''' <summary>
    ''' Used only by gf_GenerateJournal to read the EndDate of the selected period, which becomes
    ''' the journal date.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Used only in gf_ProcessData to prepare the result grid before gf_GenerateDataGridView
    ''' appends the returned amount rows to it.
    ''' </summary>
    Private pclsTrxReversalJournalReminder As New clsTrxReversalJournalReminder
    ''' <summary>
    ''' Copied from TransactionYearType during grid initialization and then shown in the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String

    'Not in use
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    'Not in use
    Public Overloads Overrides Function gf_IntializeForm() As Boolean
    End Function
    'Not in use
    Public Overloads Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function
    'Not in use
    Public Overloads Overrides Function gf_SaveRecord() As Boolean
    End Function
    'Not in use
    Public Overloads Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Full screen setup. It calls the grid/period overload first, then points the batch, group and
    ''' entity lookups at queries limited to the current GroupId. Last, it fills the two
    ''' allocation-segment lookups through the third overload: False for the group lookup (IDs 1 and
    ''' 3) and True for the entity lookup (IDs 1, 2 and 3, with 2 preselected).
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboBatch As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboGrpAllocateSegment As FMerge_LookUp, ByRef cboEntityAllocateSegment As FMerge_LookUp) As Boolean
        Try
            ' Initialize form default settings
            Call gf_IntializeForm(dgDetailEntry, cboPeriod, lblPeriod)
            With cboBatch
                .ConnectionString = strConnection
                ' DISTINCT lists each batch name once. ReturnValue is Description (the aliased
                ' BatchName), so cboBatch.Text holds the batch name that save, retrieve and the
                ' existence check use as the key.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_RJE_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .ReturnValue = "Description"
            End With
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) " & _
                                " INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup appear, which means sub-groups. gf_ProcessData
                ' selects an item here by Fin_Entity_Main_Code through ReturnID, so that column
                ' must stay in the SELECT.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "Order By M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                             "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY is carried inside the where-clause text so that it comes after
                ' WHERE and before the separate ORDER BY. It collapses the entity history rows so
                ' each entity is listed once.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                               "Group BY " & _
                               "Trx_Entity_History.FIn_Entity_Main_Code, " & _
                               "M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            'Group allocation segment
            Call gf_IntializeForm(cboGrpAllocateSegment, False)

            'Entity allocation segment
            Call gf_IntializeForm(cboEntityAllocateSegment, True)
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing: it clears rows and columns and inserts eight columns
    ''' at fixed indexes. gf_DatagridLookupColumn relies on SetupGrouping being index 3. Each width
    ''' is the header length times a per-column factor. For example, "Sub Group / Entity" has 18
    ''' characters, and 18 × 7 = 126; "Remark" is 6 × 60 = 360.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Dim dsLookup As DataSet
        Dim strSQL As String

        Try
            pgTransactionYearType = TransactionYearType

            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()
                'Organization Column
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox) 'Organization Column
                .Columns.Item(0).HeaderText = "Sub Group / Entity"
                .Columns.Item(0).Name = "Entity"
                ' The column Tag holds the key field name. Each row's Entity cell Tag holds the
                ' actual entity code, which save, retrieve and processing read.
                .Columns.Item(0).Tag = "Fin_Entity_Main_Code"
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 7
                .Columns.Item(0).ReadOnly = True
                ' Setup Group
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "Etype"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 8  '8-  Column width per letter
                .Columns.Item(1).Name = "Etype"
                ' Hidden, but it carries the row type (1 = sub-group, 2 = entity). Validation,
                ' save (IsGroup), retrieve (record matching) and processing (group versus entity
                ' lookup) all depend on it.
                .Columns.Item(1).Visible = False

                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                .Columns.Item(2).HeaderText = "All Setups"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 35
                .Columns.Item(2).Name = "All"
                .Columns.Item(2).ReadOnly = False

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(3).HeaderText = "Setup Grouping"
                .Columns.Item(3).Name = "SetupGrouping"
                ' This Tag is passed as the field name to AddLookupData. Each row's SetupGrouping
                ' cell Tag then holds the chosen grouping code, which validation and save read.
                .Columns.Item(3).Tag = "Fin_RJE_Setup_Group_Code"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 30

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns.Item(4).HeaderText = "Remark"
                .Columns.Item(4).Name = "Remark"
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 60  '60-  Column width per letter
                .Columns.Item(4).ReadOnly = False

                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns.Item(5).HeaderText = "Progress"
                .Columns.Item(5).Name = "Progress"
                .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 15
                .Columns.Item(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns.Item(6).HeaderText = "Status"
                .Columns.Item(6).Name = "Status"
                .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 30
                .Columns.Item(6).ReadOnly = True

                .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                .Columns.Item(7).HeaderText = "Select"
                .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 10
                .Columns.Item(7).Name = "Select"
                .Columns.Item(7).ReadOnly = False

                ' Rows come only from the entity query below, so users cannot add rows of their
                ' own.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False

            End With

            ' The CTE stacks the group's sub-groups (Etype 1, with names from M_Entity_Details)
            ' above all of the group's entities (Etype 2). ORDER BY EType, Description keeps all
            ' sub-groups first. The second SELECT has no IsGroup filter, so the same code can
            ' appear once under each Etype. That is why retrieve matches on both EntityCode and
            ' IsGroup.
            strSQL = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS " & _
                    "    ( " & _
                    "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype " & _
                        "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                        "            A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                        "        UNION ALL " & _
                        "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype FROM M_Entity_Main WITH (NOLOCK) " & _
                        "        WHERE Group_Code = '" & GroupId & "' " & _
                        "    ) " & _
                        "SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp " & _
                        "ORDER BY EType, Description"

            dsLookup = gf_ExecuteDataset(strSQL)

            With dsLookup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then filled by index, so grid row
                            ' i matches dataset row i.
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For iLoopRow As Integer = 0 To .Rows.Count - 1
                                dgDetailEntry.Rows(iLoopRow).Cells("Entity").Value = .Rows(iLoopRow)("Description")
                                dgDetailEntry.Rows(iLoopRow).Cells("Entity").Tag = .Rows(iLoopRow)("Fin_Entity_Main_Code")
                                dgDetailEntry.Rows(iLoopRow).Cells("Etype").Value = .Rows(iLoopRow)("Etype")

                                ' Each row starts with All Setups ticked. SetupGrouping is
                                ' therefore locked and beige, because a grouping code is needed
                                ' only when All is off.
                                dgDetailEntry.Rows(iLoopRow).Cells("All").Value = True

                                dgDetailEntry.Rows(iLoopRow).Cells("SetupGrouping").ReadOnly = True
                                dgDetailEntry.Rows(iLoopRow).Cells("SetupGrouping").Style.BackColor = Color.Beige

                            Next    'For iLoopRow As Integer = 0 To .Rows.Count - 1
                        End If 'If .Rows.Count > 0 Then
                    End With

                End If 'If .Tables.Count > 0 Then
            End With 'With dsLookup

            ' Fills the period lookup. The empty string is passed as the second argument.
            Call gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionYearType

            dgDetailEntry.RowHeadersVisible = False
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Sets up an allocation-segment lookup from M_SystemParameter rows of type RJESegment.
    ''' blnEntity False allows IDs 1 and 3. True allows 1, 2 and 3 and preselects ID 2.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboAllocateSegment As FMerge_LookUp, ByRef blnEntity As Boolean) As Boolean
        Dim strAllocateSegmentID As String
        Try

            'Group allocation segment
            strAllocateSegmentID = "1,2,3"
            ' The ID list is spliced as-is into the IN (...) clause below. For the group lookup
            ' this gives "ParameterID IN (1,3)".
            If blnEntity = False Then strAllocateSegmentID = "1,3"
            With cboAllocateSegment
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description " & _
                             "FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'RJESegment' AND ParameterID IN (" & strAllocateSegmentID & ")"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                If blnEntity = True Then
                    ' Preselects the item whose ParameterID is 2. This happens only for the entity
                    ' lookup.
                    .ReturnID("2", "ParameterID")
                End If
            End With
            'End group allocation segment
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the in-grid lookup for the clicked column. Only column 3 (SetupGrouping) gets one;
    ''' any other index does nothing. The ORDER BY goes inside the where-clause text because the
    ''' call has no separate sort argument. The lookup is limited to groupings of the current
    ''' GroupId.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Dim sReturnValue As String
        Dim sSelectQuerry As String
        Dim sWhereClause As String
        Try
            sWhereClause = ""
            ' Format of what to have in your lookup:
            ' ColumnName, Connection, Select Query, Where Clause, ReturnValue

            ' Setup Grouping
            Select Case iClickColumn
                Case 3
                    sSelectQuerry = "SELECT Fin_RJE_Setup_Group_Code, Code, Description " & _
                                    "FROM M_RJE_Setup_Group_Main WITH (NOLOCK) "
                    sWhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
                    sReturnValue = "Description"
                    ' The column Tag (Fin_RJE_Setup_Group_Code) names the key field that
                    ' AddLookupData works with. The remaining literal arguments are passed through
                    ' unchanged.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns.Item(iClickColumn).Tag, strConnection, sSelectQuerry, sWhereClause, sReturnValue, "", "ValsaNo", "M_RJE_Setup_Group", True)

            End Select

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Top-level check before save or process. Checks run in order and the first failure sets an
    ''' error on its control and returns False, so only one message shows at a time. Batch-name
    ''' checks run only when sType is "Save". After that come the group allocation segment, the grid
    ''' (period and selections), aggregate code 2 and the year lock.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                              ByRef dgvDetails As FMerge_DataGridViewEntry, _
                              ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                              ByRef sType As String, ByRef txtAggregateCode2 As FMerge_TextBox, _
                              ByRef cboGrpAllocateSegment As FMerge_LookUp) As Boolean

        Try
            ' Starts as True; any check that fails returns early with False.
            gf_Validate = True

            ErrorProvider.Clear()
            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidDescription"))
                    Return False
                End If

                ' The 250-character limit matches the NVarChar(250) size of @BatchName in
                ' gf_SaveRecord.
                If cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max250Char"))
                    Return False
                End If
            End If

            ' Allocation segment group
            If cboGrpAllocateSegment.Text.Trim = "" Then
                ErrorProvider.SetError(cboGrpAllocateSegment, resourcesError.GetString("DefineData"))
                Return False
            End If

            ' Datagrid
            If gf_Validate(ErrorProvider, dgvDetails, cboPeriod) = False Then
                Return False
            End If

            ' Aggregate Code 2
            If txtAggregateCode2.Text.Trim = "" Then
                ErrorProvider.SetError(txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If

            'Validate Year
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                Return False
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Grid-level checks, in this order: a period must be chosen; status, progress and error text
    ''' are reset on every row; at least one row must be selected; any selected row with All off
    ''' needs a grouping code; no chart-of-accounts code may repeat within the setups a selected row
    ''' draws on; and the row types must not be mixed. Returns False on the first group of failures,
    ''' after marking every offending cell in that group.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                               ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim iRow As Integer
        Dim iCounter As Integer
        Dim iCount As Integer
        Dim sOrigSQL As String
        Dim dsResult As DataSet
        Dim iSetupCount As Integer
        Dim iEntityCount As Integer
        Dim dr() As DataRow

        Try
            gf_Validate = True
            ErrorProvider.Clear()
            sOrigSQL = ""
            dsResult = New DataSet

            'Check if period is selected
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            With dgvDetails
                ' Clearing status and progress here means a run starts from blank rows even if an
                ' earlier process left values behind.
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("All").ErrorText = ""
                    .Rows(iRow).Cells("SetupGrouping").ErrorText = ""

                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                Next

                ' Check if there is selection
                iCount = 0
                ' Stops at the first selected row, so iCount ends as only 0 or 1; it is only
                ' checked for zero.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If CBool(.Rows(iRow).Cells("Select").Value) = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If 'If .Rows.Count > 0 Then

                If iCount = 0 Then
                    ' Incomplete selection
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("SelectRecordProceed"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Check if there is All Setup & Setup Grouping is already entered
                iCounter = 0
                For iRow = 0 To .Rows.Count - 1
                    If CBool(.Rows(iRow).Cells("Select").Value) = True Then
                        If CBool(.Rows(iRow).Cells("All").Value) = False Then
                            'if setup grouping is empty
                            If IsDBStrNull(.Rows(iRow).Cells("SetupGrouping").Tag) = "" Then
                                .Rows(iRow).Cells("SetupGrouping").ErrorText = resourcesError.GetString("AllOrSetupGrpBlank")
                                iCounter = iCounter + 1
                            End If
                        End If
                    End If 'If .Rows(iRow).Cells("Select").Value = True Then
                Next
                ' Every bad row is marked before the method fails, so the user sees all of the
                ' problem cells at once.
                If iCounter > 0 Then
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("FixErr"))
                    gf_Validate = False
                    Exit Function
                End If


                'Check Duplicate COA within All setup or Setup grouping
                iCounter = 0
                For iRow = 0 To .Rows.Count - 1
                    If CBool(.Rows(iRow).Cells("Select").Value) = True Then
                        If CBool(.Rows(iRow).Cells("All").Value) = True Then
                            ' All mode pulls every setup of the group with its accounts.
                            ' ROW_NUMBER partitioned by Fin_COA_Code numbers each account's
                            ' occurrences. For example, if account X sits in setups A and B, it
                            ' gets row_num 1 and 2, so the row_num > 1 filter below catches it.
                            sOrigSQL = "SELECT " & _
                                            "A.Fin_RJE_Setup_Code, Code, A.Description, " & _
                                            "B.Fin_COA_Code, COA_Code, C.Description AS Level4, " & _
                                            "       ROW_NUMBER() OVER (PARTITION BY B.Fin_COA_Code ORDER BY Code, COA_Code) row_num " & _
                                        "FROM M_RJE_Setup_Main A INNER JOIN M_RJE_Setup_Detail B WITH (NOLOCK) ON " & _
                                            "     A.Fin_RJE_Setup_Code = B.Fin_RJE_Setup_Code " & _
                                            "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " _
                                        & "WHERE A.GroupCode = '" & GroupId & "'"
                        End If 'If .Rows(iRow).Cells("All").Value = True Then

                        'if all set to false, use the setup grouping
                        If CBool(.Rows(iRow).Cells("All").Value) = False Then
                            ' Grouping mode limits the same duplicate check to the setups linked
                            ' to the row's chosen grouping code.
                            sOrigSQL = "SELECT " & _
                                            "C.Fin_RJE_Setup_Code, C.Code, C.Description, " & _
                                            "E.Fin_COA_Code, COA_Code, E.Description AS Level4, " & _
                                            "       ROW_NUMBER() OVER (PARTITION BY E.Fin_COA_Code ORDER BY C.Code, COA_Code) row_num " & _
                                        "FROM M_RJE_Setup_Group_Main A WITH (NOLOCK) INNER JOIN M_RJE_Setup_Group_Detail B WITH (NOLOCK) ON " & _
                                            "     A.Fin_RJE_Setup_Group_Code = B.Fin_RJE_Setup_Group_Code " & _
                                            "     INNER JOIN M_RJE_Setup_Main C WITH (NOLOCK) ON B.Fin_RJE_Setup_Code = C.Fin_RJE_Setup_Code " & _
                                            "     INNER JOIN M_RJE_Setup_Detail D WITH (NOLOCK) ON C.Fin_RJE_Setup_Code = D.Fin_RJE_Setup_Code " & _
                                            "     INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON D.Fin_COA_Code = E.Fin_COA_Code " _
                                        & "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                        "      A.Fin_RJE_Setup_Group_Code = '" & IsDBStrNull(.Rows(iRow).Cells("SetupGrouping").Tag) & "'"
                        End If 'End if All = False

                        ' One query runs per selected row. In All mode the query text is the same
                        ' for every such row, so each one gets the same answer.
                        dsResult = gf_ExecuteDataset(sOrigSQL)
                        'validate duplicate records if row_num greater than 1
                        dr = dsResult.Tables(0).Select("row_num > 1")
                        If dr.Length > 0 Then
                            ' The error text goes on the All cell or the SetupGrouping cell,
                            ' whichever one defined the set of setups being checked.
                            If CBool(.Rows(iRow).Cells("All").Value) = True Then
                                .Rows(iRow).Cells("All").ErrorText = resourcesError.GetString("COADupRJESetup")
                            End If 'If .Rows(iRow).Cells("All").Value = True Then

                            If CBool(.Rows(iRow).Cells("All").Value) = False Then
                                .Rows(iRow).Cells("SetupGrouping").ErrorText = resourcesError.GetString("COADupRJESetupGroup")
                            End If 'If .Rows(iRow).Cells("All").Value = False Then

                            iCounter = iCounter + 1
                        End If

                    End If 'If .Rows(iRow).Cells("Select").Value = True Then
                Next

                If iCounter > 0 Then
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("FixErr"))
                    gf_Validate = False
                    Exit Function
                End If


                'Check RJE setup grouping type
                iCounter = 0
                iEntityCount = 0
                iSetupCount = 0
                ' iEntityCount counts selected Etype 1 rows and iSetupCount counts selected Etype
                ' 2 rows. The cell value is compared with the string "1" or "2" through Visual
                ' Basic's loose comparison.
                For iRow = 0 To .Rows.Count - 1
                    If CBool(.Rows(iRow).Cells("Select").Value) = True Then

                        'ENTITY ONLY
                        If .Rows(iRow).Cells("Etype").Value = "1" Then
                            iEntityCount = iEntityCount + 1
                        End If

                        'SETUP ONLY
                        If .Rows(iRow).Cells("Etype").Value = "2" Then
                            iSetupCount = iSetupCount + 1
                        End If

                    End If 'If .Rows(iRow).Cells("Select").Value = True Then
                Next
                ' A batch may hold sub-group rows or entity rows, but not both.
                If iEntityCount > 0 And iSetupCount > 0 Then
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("RJEBatchGrpEnt"))
                    gf_Validate = False
                    Exit Function
                End If


                ' With no Etype 2 rows selected, only one Etype 1 row is allowed. For example, two
                ' selected sub-groups give iEntityCount = 2 and iSetupCount = 0, which fails.
                If iSetupCount = 0 And iEntityCount > 1 Then
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("RJEBatch1Grp"))
                    gf_Validate = False
                    Exit Function
                End If

            End With 'With dgvDetails


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves by replacing the batch inside one transaction. It always runs the delete procedure for
    ''' this group and batch name, logging a Delete audit only if the batch already exists. If any
    ''' row is selected, it logs an Insert, inserts the main row (receiving the new batch code),
    ''' then inserts one detail row per selected grid row. With nothing selected, the delete is
    ''' still committed, so the batch is removed. Any exception rolls everything back and returns
    ''' False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                              ByRef txtAggregateCode As FMerge_TextBox, ByRef chkReminder As CheckBox, _
                              ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef sFormName As String, _
                              ByRef cboGrpAllocateSegment As FMerge_LookUp, ByRef cboEntityAllocateSegment As FMerge_LookUp) As Boolean
        Dim spGroupCode As SqlClient.SqlParameter
        Dim spBatchName As SqlClient.SqlParameter

        Dim spAggregateCode As SqlClient.SqlParameter

        Dim spAutoReversal1 As SqlClient.SqlParameter
        Dim spAutoReversal2 As SqlClient.SqlParameter
        Dim spReversalReminder As SqlClient.SqlParameter
        Dim spGrpJrAlllocateSegment As SqlClient.SqlParameter
        Dim spEntityJrAlllocateSegment As SqlClient.SqlParameter

        Dim spFin_RJE_Batch_ReturnCode As SqlClient.SqlParameter
        Dim sSPName As String

        Dim iCount As Integer

        'For insert only
        Dim spFin_RJE_Batch_Code As SqlClient.SqlParameter
        Dim spEntityCode As SqlClient.SqlParameter
        Dim spIsGroup As SqlClient.SqlParameter
        Dim spFin_RJE_Setup_Group_Code As SqlClient.SqlParameter
        Dim spblnAll As SqlClient.SqlParameter
        Dim spRemark As SqlClient.SqlParameter
        Try
            spGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 250)

            spAggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)

            spAutoReversal1 = New SqlClient.SqlParameter("@AutoReversal1", SqlDbType.Bit)
            spAutoReversal2 = New SqlClient.SqlParameter("@AutoReversal2", SqlDbType.Bit)
            spReversalReminder = New SqlClient.SqlParameter("@ReversalReminder", SqlDbType.Bit)
            spGrpJrAlllocateSegment = New SqlClient.SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)
            spEntityJrAlllocateSegment = New SqlClient.SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)

            spFin_RJE_Batch_ReturnCode = New SqlClient.SqlParameter("@Fin_RJE_Batch_ReturnCode", SqlDbType.Int)

            sSPName = "Finproc_Trx_RJE_Batch_Delete"

            ' The transaction opens before the first write, so the delete, the main insert and
            ' every detail insert commit or roll back together.
            gf_BeginTrans()

            spGroupCode.Value = GroupId
            spBatchName.Value = cboBatch.Text

            'Audit Trial: Check existing, log
            Select Case gf_RetrieveDeleteRecord(cboBatch.Text)
                Case 1
                    If gf_AuditTrialInsert(sFormName, "", "", _
                                    "", "", cboBatch.Text, "", "", _
                                    "", "", "", "", "", "", _
                                    "Delete", True, "") = False Then
                        gf_RollbackTrans()
                        Return False
                    End If

                Case 0
                    'Do Nothing
            End Select

            ' Runs whether or not the batch existed, so saving is always delete-then-insert.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                            spGroupCode, spBatchName)

            'batch have any data?
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iLoopRow As Integer = 0 To .Rows.Count - 1
                        ' Only checks whether at least one row is selected, stopping at the first
                        ' one found.
                        If .Rows(iLoopRow).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", _
                                       "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                sSPName = "Finproc_Trx_RJE_Batch_MainInsert"

                spAggregateCode.Value = txtAggregateCode.Text
                spAutoReversal1.Value = chkAutoReversal.Checked
                spAutoReversal2.Value = chkReclassType.Checked
                spReversalReminder.Value = chkReminder.Checked
                ' Reads the ParameterID of each lookup's current selection and stores it as an
                ' integer segment code.
                spGrpJrAlllocateSegment.Value = cboGrpAllocateSegment.Text("ParameterID")
                spEntityJrAlllocateSegment.Value = cboEntityAllocateSegment.Text("ParameterID")

                spFin_RJE_Batch_ReturnCode.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                    spGroupCode, spBatchName, spAggregateCode, _
                                    spAutoReversal1, spAutoReversal2, spReversalReminder, _
                                    spGrpJrAlllocateSegment, spEntityJrAlllocateSegment, spFin_RJE_Batch_ReturnCode)

                spFin_RJE_Batch_Code = New SqlClient.SqlParameter("@Fin_RJE_Batch_Code", SqlDbType.Int)
                spEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                spIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
                spFin_RJE_Setup_Group_Code = New SqlClient.SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.NVarChar)
                spblnAll = New SqlClient.SqlParameter("@blnAll", SqlDbType.Bit)
                spRemark = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

                sSPName = "Finproc_Trx_RJE_Batch_DetailInsert"

                spFin_RJE_Batch_Code.Value = spFin_RJE_Batch_ReturnCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iLoopRow As Integer = 0 To .Rows.Count - 1
                            If .Rows(iLoopRow).Cells("Select").Value = True Then
                                spEntityCode.Value = .Rows(iLoopRow).Cells("Entity").Tag
                                ' IsGroup is true for Etype 1. Retrieve matches saved detail rows
                                ' on EntityCode plus IsGroup, because the same code can exist
                                ' under both types.
                                If .Rows(iLoopRow).Cells("Etype").Value = "1" Then
                                    spIsGroup.Value = True
                                Else
                                    spIsGroup.Value = False
                                End If

                                If .Rows(iLoopRow).Cells("All").Value = True Then
                                    spblnAll.Value = True
                                    ' All rows store grouping code 0 with blnAll True. Retrieve
                                    ' then clears and locks the grouping cell for those rows.
                                    spFin_RJE_Setup_Group_Code.Value = 0
                                Else
                                    spblnAll.Value = False
                                    spFin_RJE_Setup_Group_Code.Value = .Rows(iLoopRow).Cells("SetupGrouping").Tag
                                End If

                                spRemark.Value = IsDBStrNull(.Rows(iLoopRow).Cells("Remark").Value)

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                spFin_RJE_Batch_Code, spEntityCode, spIsGroup, _
                                                spFin_RJE_Setup_Group_Code, spblnAll, spRemark)



                            End If 'If .Rows(iLoopRow).Cells("Select").Value = True Then
                        Next 'For iLoopRow As Integer = 0 To .Rows.Count - 1


                    End If 'If .Rows.Count > 0 Then
                End With 'With dgvDetail
            End If 'If iCount <> 0 Then

            ' Commits only after the delete, the main insert and every detail insert have
            ' succeeded.
            gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch for the current group. With bIsValidatedData True it only
    ''' reports whether any record exists and leaves the screen untouched. Otherwise, if records
    ''' exist, it sets bBatchValidate to True, unticks the show-all and all boxes, fills the header
    ''' controls from the first record, and marks the matching grid rows. Rows not in the batch are
    ''' reset and hidden. If nothing is found, bBatchValidate is set to False and the grid is left
    ''' as it was.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef chkAll As CheckBox, ByRef txtAggregateCode As FMerge_TextBox, ByRef chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef cboGrpAllocateSegment As FMerge_LookUp, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim dsRecord As DataSet
        Dim dtMain As DataTable
        Dim spGroupCode As SqlClient.SqlParameter
        Dim spBatchName As SqlClient.SqlParameter
        Dim sSPName As String
        Dim bEtype As Boolean

        Dim dr() As DataRow
        Try
            spGroupCode = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            spBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            sSPName = "Finproc_Trx_RJE_Batch_Select"

            spGroupCode.Value = GroupId
            spBatchName.Value = cboBatch.Text
            dsRecord = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, spGroupCode, spBatchName)

            ' Existence-only mode: it returns True or False from the row count alone, before any
            ' control is changed.
            If bIsValidatedData = True Then
                With dsRecord
                    If .Tables(0).Rows.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End With
            End If

            With dsRecord
                If .Tables(0).Rows.Count > 0 Then
                    'added on 011120
                    dtMain = .Tables(0)
                    If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                    chkAll.Checked = False

                    ' bBatchValidate is ByRef, so the caller learns whether a saved batch was
                    ' found.
                    bBatchValidate = True
                    'end added
                Else
                    If bBatchValidate = True Then
                        bBatchValidate = False
                    End If
                End If 'If .Tables(0).Rows.Count > 0 Then

            End With 'End With dsRecord

            With dgvDetail
                'populate grid
                If .Rows.Count > 0 Then
                    If dsRecord.Tables(0).Rows.Count > 0 Then
                        ' Header values are read from the first record only. The grid must already
                        ' have rows for any of this to happen.
                        cboBatch.Text = dsRecord.Tables(0).Rows(0)("BatchName").ToString
                        txtAggregateCode.Text = dsRecord.Tables(0).Rows(0)("AggregateCode").ToString
                        ' Selects the saved group segment by its ParameterID. The entity segment
                        ' lookup is not a parameter here and keeps its current selection.
                        cboGrpAllocateSegment.ReturnID(dsRecord.Tables(0).Rows(0)("GrpJrAlllocateSegment"), "ParameterID")
                        chkReminder.Checked = False
                        chkAutoReversal.Checked = False
                        chkReclassType.Checked = False
                        chkReminder.Checked = CBool(dsRecord.Tables(0).Rows(0)("ReversalReminder"))
                        chkAutoReversal.Checked = dsRecord.Tables(0).Rows(0)("AutoReversal1")
                        chkReclassType.Checked = dsRecord.Tables(0).Rows(0)("AutoReversal2")


                        For iLoopRow As Integer = 0 To .Rows.Count - 1
                            'rje_setup_group_Code
                            If .Rows(iLoopRow).Cells("Etype").Value = "1" Then
                                bEtype = True
                            Else
                                bEtype = False
                            End If

                            ' Builds a DataTable filter from the row's code and type. For example,
                            ' Tag 12 with Etype "1" gives "EntityCode=12 AND IsGroup = 'True'",
                            ' because the Boolean becomes "True" or "False" when joined to the
                            ' string.
                            dr = dsRecord.Tables(0).Select("EntityCode=" & .Rows(iLoopRow).Cells("Entity").Tag & " AND IsGroup = '" & bEtype & "'")

                            If dr.Length > 0 Then
                                .Rows(iLoopRow).Cells("Remark").Value = IsDBStrNull(dr(0)("Remarks").ToString)

                                .Rows(iLoopRow).Cells("Select").Value = True
                                ' Saved All rows get All ticked and the grouping cleared and
                                ' locked. Saved grouping rows get the grouping description and
                                ' code back, with the cell unlocked and white.
                                If dr(0)("blnAll") = True Then
                                    .Rows(iLoopRow).Cells("All").Value = True
                                    .Rows(iLoopRow).Cells("SetupGrouping").Value = ""
                                    .Rows(iLoopRow).Cells("SetupGrouping").Tag = ""

                                    .Rows(iLoopRow).Cells("SetupGrouping").ReadOnly = True
                                    .Rows(iLoopRow).Cells("SetupGrouping").Style.BackColor = Color.Beige
                                    'added on 011120
                                    .Rows(iLoopRow).Cells("SetupGrouping").Value = ""
                                    .Rows(iLoopRow).Cells("SetupGrouping").Tag = ""
                                    'end added

                                Else 'If dr(0)("All") = True Then
                                    .Rows(iLoopRow).Cells("All").Value = False
                                    .Rows(iLoopRow).Cells("SetupGrouping").Value = IsDBStrNull(dr(0)("RJESetupGroupDesc"))
                                    .Rows(iLoopRow).Cells("SetupGrouping").Tag = IsDBNumberNothing(dr(0)("Fin_RJE_Setup_Group_Code"))

                                    .Rows(iLoopRow).Cells("SetupGrouping").ReadOnly = False
                                    .Rows(iLoopRow).Cells("SetupGrouping").Style.BackColor = Color.White
                                End If 'If dr(0)("All") = True Then
                            Else
                                'For new added setup code
                                .Rows(iLoopRow).Cells("All").Value = True
                                ' A grid row with no saved record is reset to the same defaults as
                                ' a fresh grid and left unselected.
                                .Rows(iLoopRow).Cells("SetupGrouping").Value = ""
                                .Rows(iLoopRow).Cells("SetupGrouping").Tag = ""

                                .Rows(iLoopRow).Cells("SetupGrouping").ReadOnly = True
                                .Rows(iLoopRow).Cells("SetupGrouping").Style.BackColor = Color.Beige
                                'added on 011120
                                .Rows(iLoopRow).Cells("SetupGrouping").Value = ""
                                .Rows(iLoopRow).Cells("SetupGrouping").Tag = ""
                                'end added

                                .Rows(iLoopRow).Cells("Remark").Value = ""
                                .Rows(iLoopRow).Cells("Select").Value = False
                            End If 'If dr.Length > 0 Then
                        Next 'For iLoopRow As Integer = 0 To .Rows.Count - 1
                    End If 'If dsRecord.Tables(0).Rows.Count > 0 Then
                End If 'If .Rows.Count > 0 Then
            End With 'With dgvDetail

            'added on 010920 to show unusable batch
            If dsRecord.Tables(0).Rows.Count > 0 Then
                With dgvDetail
                    For iLoopRow As Integer = 0 To .RowCount - 1
                        If .Rows(iLoopRow).Cells("Select").Value = False Then
                            .Rows(iLoopRow).Visible = False
                        Else
                            .Rows(iLoopRow).Visible = True
                        End If
                    Next
                End With
            End If
            'end added

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when at least one Trx_RJE_Batch_Main row has this batch name in the current group.
    ''' It returns 0 when there are none, when no result comes back, and on any exception, which is
    ''' swallowed without a message.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim dsRecord As DataSet
        Dim iBatch As Integer
        Dim sBatchQuerry As String
        Dim sBatchNameSQL As String
        Try
            dsRecord = New DataSet
            gf_RetrieveDeleteRecord = 0

            ' Single quotes are doubled before the name is joined into the SQL text. For example,
            ' O'Neil becomes O''Neil.
            sBatchNameSQL = sBatchName.Replace("'", "''")

            sBatchQuerry = "SELECT COUNT(*) AS NoOfBatch FROM Trx_RJE_Batch_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sBatchNameSQL & "' "
            dsRecord = gf_ExecuteDataset(sBatchQuerry)

            If dsRecord.Tables.Count > 0 Then
                With dsRecord
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iBatch = .Rows(0)("NoOfBatch")

                            If iBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If

                    End With

                End With
            End If
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    'Main process function
    Public Function gf_ProcessData(ByRef Trx_RJE_Batch As Trx_RJE_Batch) As Boolean
        ' Processes each selected grid row in turn. Each row gets its own transaction covering an
        ' audit entry and the Movement_RJE_Process call. After commit, the returned amounts go
        ' into the result grid. If they total non-zero, gf_GenerateJournal posts a journal, and
        ' the row's Status and Progress cells report the outcome. Returns False if an audit insert
        ' fails, which stops all remaining rows, or if an exception occurs.
        Dim i As Integer
        Dim dsPreviousJournalResult As DataSet
        Dim sSPName As String
        Dim sPeriod As String
        Dim sEntityCode As String
        Dim sFormName As String
        Dim bGroup As Boolean
        Dim spGroupCode As SqlClient.SqlParameter
        Dim spEntityCode As SqlClient.SqlParameter
        Dim spbGroupOnly As SqlClient.SqlParameter
        Dim spPeriod_Code As SqlClient.SqlParameter
        Dim spGrpJrAlllocateSegment As SqlClient.SqlParameter
        Dim spEntityJrAlllocateSegment As SqlClient.SqlParameter
        Dim spFin_RJE_Setup_Group_Code As SqlClient.SqlParameter
        Dim spAggregateCode2 As SqlClient.SqlParameter

        Dim sRemark As String
        Dim sErrorStatus As String
        Dim dblTotalDebit, dblTotalCredit As Double

        Dim sYear As String
        Dim sPeriodWithName As String
        Dim sYearType As String
        Dim sYearTypeNoAdjustment As String
        ' Marks an open transaction so the catch block rolls back only then. After commit it is
        ' False, so an error during journal generation does not touch the committed movement.
        Dim bInTrans As Boolean = False

        Try
            gf_ProcessData = True
            sPeriod = ""
            sFormName = ""
            sErrorStatus = ""
            dsPreviousJournalResult = New DataSet

            ' The period code is read once and used for every row's audit year and period text.
            sPeriod = Trx_RJE_Batch.cboPeriod.Text("Fin_Period_Code")
            With Trx_RJE_Batch.dgvDetails

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next

                    .Get_UserChoose_first_VerticalScrollRowIndex_Display()
                    For i = 0 To .Rows.Count - 1
                        .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                        If .Rows(i).Cells("Select").Value = True Then
                            sEntityCode = .Rows(i).Cells("Entity").Tag
                            If .Rows(i).Cells("Etype").Value = "1" Then
                                bGroup = True
                            Else
                                bGroup = False
                            End If
                            sRemark = .Rows(i).Cells("Remark").Value
                            sFormName = ""

                            If bGroup Then
                                Trx_RJE_Batch.cboGroup.ReturnID(sEntityCode, "Fin_Entity_Main_Code")
                                Trx_RJE_Batch.cboEntity.Text = ""
                            Else
                                Trx_RJE_Batch.cboGroup.Text = ""
                                Trx_RJE_Batch.cboEntity.ReturnID(sEntityCode, "Fin_Entity_Main_Code")
                            End If
                            Trx_RJE_Batch.chkIsGroup.Checked = bGroup

                            Trx_RJE_Batch.BringToFront()
                            .Rows(i).Cells("Status").Value = "Processing..."
                            ' Progress rises in steps of 25: 25 before the procedure, 50 when rows
                            ' return, and 75 after the result grid is filled. It ends at 100 when
                            ' completed, or 0 when there is no data or an error.
                            .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 25
                            ' DoEvents lets the grid repaint during the long loop, and
                            ' BringToFront keeps the batch form above the journal form.
                            Application.DoEvents()
                            Trx_RJE_Batch.BringToFront()

                            ' Assign variable
                            spGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

                            spEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)

                            spbGroupOnly = New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)

                            spPeriod_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

                            spGrpJrAlllocateSegment = New SqlClient.SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)

                            spEntityJrAlllocateSegment = New SqlClient.SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)

                            spFin_RJE_Setup_Group_Code = New SqlClient.SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)

                            spAggregateCode2 = New SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)

                            sSPName = "Movement_RJE_Process"

                            spGroupCode.Value = GroupId
                            ' An empty sub-group key sends the entity code with @bGroupOnly True;
                            ' otherwise the sub-group code goes with @bGroupOnly False. For
                            ' example, entity row 45 gives @EntityCode 45 and @bGroupOnly True.
                            If Trx_RJE_Batch.cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                                spEntityCode.Value = Trx_RJE_Batch.cboEntity.Text("Fin_Entity_Main_Code")
                                spbGroupOnly.Value = True
                            Else
                                spEntityCode.Value = Trx_RJE_Batch.cboGroup.Text("Fin_Entity_Main_Code")
                                spbGroupOnly.Value = False
                            End If
                            spPeriod_Code.Value = Trx_RJE_Batch.cboPeriod.Text("Fin_Period_Code")
                            spGrpJrAlllocateSegment.Value = Trx_RJE_Batch.cboGrpAllocateSegment.Text("ParameterID")
                            spEntityJrAlllocateSegment.Value = Trx_RJE_Batch.cboEntityAllocateSegment.Text("ParameterID")
                            ' All rows send grouping code 0, the same convention used in
                            ' gf_SaveRecord.
                            If .Rows(i).Cells("All").Value = True Then
                                spFin_RJE_Setup_Group_Code.Value = 0
                            Else
                                spFin_RJE_Setup_Group_Code.Value = .Rows(i).Cells("SetupGrouping").Tag
                            End If

                            spAggregateCode2.Value = IsDBStrNull(Trx_RJE_Batch.txtAggregateCode2.Text)


                            ' Call Stored Procedure
                            gf_BeginTrans()
                            bInTrans = True

                            sYear = ""
                            sPeriodWithName = ""
                            ' Fills sYear and sPeriodWithName (both ByRef) for the audit entry.
                            Call gs_RetrieveFinancialYearNPeriod(sPeriod, sYear, sPeriodWithName)

                            ' A failed audit insert rolls back and leaves the whole method. Later
                            ' rows are not processed and the scroll position is not restored.
                            If gf_AuditTrialInsert(Trx_RJE_Batch.Name, "", "", "", "", "", "", _
                                               Trx_RJE_Batch.cboGroup.Text, Trx_RJE_Batch.cboEntity.Text, "", "", sYear, sPeriodWithName, "", "Process Data", True, "") = False Then
                                gf_RollbackTrans()
                                gf_ProcessData = False
                                Exit Function
                            End If

                            dsPreviousJournalResult = gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sSPName, _
                                            spGroupCode, spEntityCode, spbGroupOnly, _
                                            spPeriod_Code, spGrpJrAlllocateSegment, spEntityJrAlllocateSegment, spFin_RJE_Setup_Group_Code, spAggregateCode2)

                            gf_CommitTrans()
                            bInTrans = False

                            'dsPreviousJournalResult can return 0 row or 1 row data
                            If dsPreviousJournalResult.Tables.Count > 0 Then
                                If dsPreviousJournalResult.Tables(0).Rows.Count > 0 Then
                                    Trx_RJE_Batch.BringToFront()
                                    .Rows(i).Cells("Status").Value = "Processing..."
                                    .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 25
                                    Application.DoEvents()
                                    Trx_RJE_Batch.BringToFront()

                                    ' Prepares the result grid for this row before
                                    ' gf_GenerateDataGridView appends the returned amount rows.
                                    Call pclsTrxReversalJournalReminder.gf_ReversalInitialize(Trx_RJE_Batch.dgResult, 0)

                                    Call gf_GenerateDataGridView(Trx_RJE_Batch.dgResult, dsPreviousJournalResult)

                                    'added on 280120
                                    Trx_RJE_Batch.BringToFront()
                                    .Rows(i).Cells("Status").Value = "Processing..."
                                    .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 25
                                    Application.DoEvents()
                                    Trx_RJE_Batch.BringToFront()
                                    'end added

                                    dblTotalDebit = 0
                                    dblTotalCredit = 0
                                    ' Totals start at zero because TotalBalance adds onto the
                                    ' values passed in.
                                    Call TotalBalance(Trx_RJE_Batch.dgResult, dblTotalDebit, dblTotalCredit)

                                    ' A zero debit and credit total means there is nothing to
                                    ' post, so no journal form is loaded for this row.
                                    If dblTotalDebit = 0 And dblTotalCredit = 0 Then
                                        With .Rows(i)
                                            .Cells("Progress").Value = 0
                                            With .Cells("Status")
                                                sYearType = TransactionYearType.ToLower
                                                .Value = "No data to process"
                                                .Style.BackColor = Color.LightGoldenrodYellow
                                            End With
                                        End With
                                        Application.DoEvents()
                                        Trx_RJE_Batch.BringToFront()
                                    Else
                                        ' sErrorStatus comes back holding the journal form's
                                        ' returned status or an exception message.
                                        Call gf_GenerateJournal(Trx_RJE_Batch.dgResult, _
                                                                Trx_RJE_Batch.cboGroup, _
                                                                Trx_RJE_Batch.cboEntity, _
                                                                Trx_RJE_Batch.chkIsGroup, _
                                                                Trx_RJE_Batch.txtAggregateCode2, _
                                                                Trx_RJE_Batch.cboPeriod, _
                                                                Trx_RJE_Batch.chkReminder, _
                                                                Trx_RJE_Batch.chkAutoReversal, _
                                                                Trx_RJE_Batch.chkReclassType, _
                                                                sRemark, sErrorStatus)

                                        If sErrorStatus <> "" Then
                                            .Rows(i).Cells("Progress").Value = 0
                                            .Rows(i).Cells("Status").Value = sErrorStatus
                                            .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Trx_RJE_Batch.BringToFront()
                                        End If

                                        Trx_RJE_Batch.BringToFront()
                                        ' A row is marked Completed (green, 100) only if its
                                        ' status is still "Processing...", meaning no error text
                                        ' was written.
                                        If .Rows(i).Cells("Status").Value = "Processing..." Then
                                            .Rows(i).Cells("Status").Value = "Completed"
                                            .Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                            .Rows(i).Cells("Progress").Value = 100
                                        Else
                                            .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        End If

                                        Application.DoEvents()
                                        Trx_RJE_Batch.BringToFront()
                                        Trx_RJE_Batch.Activate()

                                    End If
                                Else
                                    ' A table with no rows means the procedure computed nothing
                                    ' for this row, which is a different message from the
                                    ' zero-total case.
                                    With .Rows(i)
                                        With .Cells("Status")
                                            sYearTypeNoAdjustment = TransactionYearType.ToLower
                                            .Value = "No adjustment is required because system can't compute any amount"
                                            .Style.BackColor = Color.LightGoldenrodYellow
                                        End With
                                    End With
                                End If
                            End If
                        End If 'If .Rows(i).Cells("Select").Value = True Then
                    Next
                    .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

                End If 'If .Rows.Count > 0 Then

            End With 'With dgvDetails
        Catch ex As Exception
            ' Rolls back only if the exception happened while a row's transaction was open.
            If bInTrans Then gf_RollbackTrans()
            gf_ProcessData = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Appends one result-grid row per returned record. The COA code and description are shown, and
    ''' Fin_COA_Code is kept in both tags. JrAmt's sign decides the side: 200 shows as Debit 200 and
    ''' Credit 0, while -150 shows as Debit 0 and Credit 150. Any exception returns False without a
    ''' message.
    ''' </summary>
    Private Function gf_GenerateDataGridView(ByRef dgResult As FMerge_DataGridViewEntry, _
                                ByRef lDataset As DataSet) As Boolean
        Dim drow As DataGridViewRow

        Try
            gf_GenerateDataGridView = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        For iLoopRow As Integer = 0 To .Rows.Count - 1
                            ' Rows are added after any rows already in the grid; nothing is
                            ' cleared here.
                            dgResult.Rows.Add(1)
                            drow = dgResult.Rows(dgResult.RowCount - 1)

                            drow.Cells("Fin_COA_Code").Value = .Rows(iLoopRow)("COA_Code")
                            drow.Cells("Description").Value = .Rows(iLoopRow)("Level4") 'Desc
                            drow.Cells("Fin_COA_Code").Tag = .Rows(iLoopRow)("Fin_COA_Code")
                            drow.Cells("Description").Tag = .Rows(iLoopRow)("Fin_COA_Code")

                            ' A zero amount takes the debit branch, showing 0 on both sides.
                            If IsDBNumberNull(.Rows(iLoopRow)("JrAmt")) >= 0 Then
                                ' Passing True as the decimal-places argument converts to -1, so
                                ' FormatNumber uses the regional default number of decimals.
                                drow.Cells("Debit").Value = FormatNumber(.Rows(iLoopRow)("JrAmt"), True)
                                drow.Cells("Credit").Value = FormatNumber(0, True)
                            Else
                                drow.Cells("Debit").Value = 0
                                drow.Cells("Credit").Value = FormatNumber((.Rows(iLoopRow)("JrAmt") * (-1)), True)
                            End If

                            ' Industry, location and asset codes ride in the cell tags so the
                            ' journal form can read them with each line.
                            drow.Cells("IndustriesCode").Tag = .Rows(iLoopRow)("Fin_IndustriesCode")
                            drow.Cells("CustomerLocation").Tag = .Rows(iLoopRow)("Fin_Customer_Location")
                            drow.Cells("CustomerAssets").Tag = .Rows(iLoopRow)("Fin_Customer_Assets")
                        Next 'For iLoopRow As Integer = 0 To .Rows.Count - 1
                    End With 'With .Tables(0)
                End If
            End With 'With lDataset
        Catch ex As Exception
            gf_GenerateDataGridView = False
        End Try
    End Function

    ''' <summary>
    ''' Adds every row's Debit and Credit into the ByRef totals, so the caller must start them at
    ''' zero. An empty grid forces both totals to zero.
    ''' </summary>
    Private Sub TotalBalance(ByRef dgResult As FMerge_DataGridViewEntry, ByRef numTotalDebit As Double, ByRef numTotalCredit As Double)
        Dim iRow As Integer
        With dgResult
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    numTotalDebit = numTotalDebit + IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                    numTotalCredit = numTotalCredit + IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                Next
            Else
                numTotalDebit = 0
                numTotalCredit = 0
            End If
        End With

    End Sub

    ''' <summary>
    ''' Takes the journal date from the period's EndDate and looks up the previous journal. It then
    ''' loads Trx_JournalEntry from ObreRix.exe in the startup folder and calls its methods by
    ''' name. The argument order in CallByName is late-bound and must match gf_LoadRJEResult's
    ''' signature exactly. A mismatch only shows at run time.
    ''' </summary>
    Public Function gf_GenerateJournal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                    ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                    ByRef chkIsGroup As CheckBox, ByRef txtAggregateCode As FMerge_TextBox, _
                                    ByRef cboPeriod As FMerge_LookUp, ByRef chkReminder As CheckBox, _
                                    ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, _
                                    ByRef strRemark As String, ByRef strBatchErrorStatus As String) As Boolean
        ' Does nothing when the result grid is empty. On any exception it returns the message
        ' through strBatchErrorStatus, which gf_ProcessData shows as the row's status.
        Dim assembly As System.Reflection.Assembly
        Dim sAssemblyName As String
        Dim sClassName As String
        Dim sFinJournalCode As String
        Dim sJournalCode As String

        Dim myAssemblyName As Reflection.AssemblyName
        Dim myForm As Form
        Dim myFormType As Type
        Dim dtpPeriod As FMergeControl.FMerge_DatePicker

        Try
            If dgResult.RowCount > 0 Then
                dtpPeriod = New FMergeControl.FMerge_DatePicker
                sFinJournalCode = ""
                sJournalCode = ""

                ' The period's end date becomes the journal date handed to the journal form.
                dtpPeriod.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                ' Looks up a previous non-reversal journal for the same sub-group or entity,
                ' aggregate code and period. If one is found, its internal and display numbers go
                ' into sFinJournalCode and sJournalCode; otherwise they stay empty.
                Call gf_ReversePreviousJournal(cboGroup, cboEntity, txtAggregateCode.Text, cboPeriod, sFinJournalCode, sJournalCode)

                sAssemblyName = "ObreRix"
                sClassName = "Trx_JournalEntry"

                myAssemblyName = New Reflection.AssemblyName
                myAssemblyName.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & sAssemblyName & ".exe"

                ' Loads the assembly from the executable in the application's startup folder,
                ' using the CodeBase path.
                assembly = Reflection.Assembly.Load(myAssemblyName)

                myForm = Nothing
                ' With throwOnError True and ignoreCase True, a missing type raises an exception.
                ' The catch block then turns it into the row's error status.
                myFormType = assembly.GetType(sAssemblyName & "." & sClassName, True, True)

                If Not (myFormType Is Nothing) Then
                    myForm = CType(Activator.CreateInstance(myFormType), Form)
                    myForm.StartPosition = FormStartPosition.CenterScreen
                    With myForm
                        ' The form is created, loaded and queried here without being shown.
                        ' Whatever string gf_LoadWizardResultBatch returns becomes the row's error
                        ' status, and an empty result counts as success in gf_ProcessData.
                        CallByName(myForm, "gf_LoadRJEResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpPeriod, txtAggregateCode.Text, chkIsGroup.Checked, False, chkReminder.Checked, False, strRemark, sJournalCode, sFinJournalCode, chkAutoReversal.Checked, chkReclassType.Checked)
                        strBatchErrorStatus = CallByName(myForm, "gf_LoadWizardResultBatch", CallType.Method)
                    End With
                    myForm.Dispose()
                End If 'If Not (myFormType Is Nothing) Then
            End If
        Catch ex As Exception
            strBatchErrorStatus = ex.Message
            gf_GenerateJournal = False
        End Try
    End Function

    ''' <summary>
    ''' Finds an earlier journal to reverse. Exactly one of the sub-group and entity codes carries
    ''' the selected code and the other stays "0". The query matches both the owner columns and the
    ''' aggregate columns, plus the aggregate code and period, and skips journals whose remarks mark
    ''' them as reversals. Only the first match is used. Outputs are left unchanged when nothing
    ''' matches, and any exception returns False silently.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                                  ByRef sAggregateCode As String, ByRef cboPeriod As FMerge_LookUp, _
                                                  ByRef sFinJournalCode As String, ByRef sJournalCode As String) As Boolean
        Dim dsResult As DataSet
        Dim sSQL As String
        Dim sGroupCode As String
        Dim sEntityCode As String

        'Assign new aggregate code
        Dim sAggCode As String

        Try
            gf_ReversePreviousJournal = True

            dsResult = New DataSet

            sGroupCode = "0"
            sEntityCode = "0"

            ' For example, with entity 45 selected and no sub-group, sGroupCode stays "0" and
            ' sEntityCode becomes "45". The query then needs ISNULL(SubGroupCode,0) = '0' and
            ' ISNULL(EntityCode,0) = '45'.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            Else
                sGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
            End If

            sAggCode = sAggregateCode
            ' Single quotes are doubled before the aggregate code is joined into the SQL text.
            sAggCode = sAggCode.Replace("'", "''")

            ' The join keeps journals whose JournalDate falls inside a period of the same group,
            ' so Fin_Period_Code can filter on the period chosen on the screen.
            sSQL = "SELECT " & _
                    "Fin_JournalCode,JournalNo " & _
                   "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                   "WHERE A.GroupCode='" & GroupId & "' AND " & _
                   "      ISNULL(SubGroupCode,0) = '" & sGroupCode & "' AND " & _
                   "      ISNULL(EntityCode,0) = '" & sEntityCode & "' AND " & _
                   "      AggregateGroupCode = '" & sGroupCode & "' AND " & _
                   "      AggregateEntityCode = '" & sEntityCode & "' AND " & _
                   "      AggregateCode = '" & sAggCode & "' AND " & _
                   "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                   "      Remarks NOT LIKE '%Reversal of Journal%'"
            dsResult = gf_ExecuteDataset(sSQL)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinJournalCode = IsDBStrNull(.Rows(0)("Fin_JournalCode"))
                            sJournalCode = IsDBStrNull(.Rows(0)("JournalNo"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ReversePreviousJournal = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the save permission when blnIsSave is True and the delete permission otherwise, both
    ''' for the RJETranx form key and the current user group. It returns False if the check throws.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("RJETranx", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("RJETranx", UserGroupId)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the RJETranx form key and the current user group. It
    ''' returns False if the check throws.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("RJETranx", UserGroupId)
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


End Class
