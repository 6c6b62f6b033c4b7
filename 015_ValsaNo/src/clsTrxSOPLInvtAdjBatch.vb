' Builds and runs batches of SOPL inventory adjustments, one grid row per sub group or entity.
' gf_IntializeForm creates the detail grid columns and fills the lookups; every other method finds
' cells by the column names it sets, so it must run first. gf_Validate checks the grid.
' gf_SaveRecord replaces a batch stored under the same name, and gf_RetrieveRecord maps a stored
' batch back onto grid rows. gf_ProcessData runs the movement procedure for each selected row,
' fills the result grid with gf_GenerateDataGridView and TotalBalance, and calls
' gf_GenerateJournal. All queries and procedure calls are limited to the current GroupId.
#Region "Imports"
Imports FMergeBusiness
Imports DrateTix
Imports System.Text
Imports System.Reflection
Imports RalviRel.clsFormTools
Imports RalviRel.clsFormTools.clsGrid
Imports RalviRel.clsFormTools.clsMessage
Imports RalviRel.clsFormTools.clsKeyboard
#End Region

''' <summary>
''' Inherits clsData, which is where the unqualified GroupId and TransactionYearType used below are
''' resolved. The code reads GroupId both bare and as clsData.GroupId.
''' </summary>
Public Class clsTrxSOPLInvtAdjBatch : Inherits FMergeBusiness.clsData

#Region "Variables Declaration"
    ''' <summary>
    ''' Used only to fill the two allocate-segment lookups in the full gf_IntializeForm overload.
    ''' </summary>
    Private pclsTrxRJEBatch As New clsTrxRJEBatch
    ''' <summary>
    ''' Used in gf_GenerateJournal to read the EndDate of the selected period.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Copied from TransactionYearType on each grid initialisation and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String
#End Region

#Region "Inherits Functions"
    Public Overrides Function gf_DeleteRecord() As Boolean
        'DeleteClick
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'IntializeForm
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'RetrieveClick
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'SaveClick
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'Validate
    End Function

#End Region

#Region "User Defined Functions"

#Region "Intialize Form Functions"

    ''' <summary>
    ''' Full initialiser. It first runs the three-argument overload, which builds the grid and fills
    ''' the period lookup. It then gives the batch, group and entity lookups their query parts,
    ''' fills both allocate-segment lookups through pclsTrxRJEBatch, and preselects the group
    ''' allocate-segment entry. Any exception goes to gclsError with the display flag set.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef lblPeriod As Label, ByRef cboBatch As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, ByRef cboGrpAllocateSegment As FMerge_LookUp, _
                                 ByRef cboEntityAllocateSegment As FMerge_LookUp) As Boolean
        Try
            ' Runs first so the grid columns exist before anything else touches the form.
            Call gf_IntializeForm(dgDetailEntry, cboPeriod, lblPeriod)

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT lists each stored batch name of the group once. Names are the key that
                ' gf_RetrieveRecord and gf_SaveRecord look batches up by.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_SOPLInvtAdj_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .ReturnValue = "Description"
            End With

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' IsGroup='True' limits this lookup to sub groups. gf_ProcessData selects from it
                ' by Fin_Entity_Main_Code for rows whose Etype is 1.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' "
                .OrderBy = "Order By M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                             "M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' An entity can have many Trx_Entity_History rows. The GROUP BY on code,
                ' description and sub group collapses them so each entity appears once.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                               "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            ' The same helper fills both allocate-segment lookups. The only difference is the
            ' Boolean: False for the group lookup and True for the entity lookup.
            Call pclsTrxRJEBatch.gf_IntializeForm(cboGrpAllocateSegment, False)
            Call pclsTrxRJEBatch.gf_IntializeForm(cboEntityAllocateSegment, True)

            ' Selects the group allocate-segment entry whose ParameterID is "3" as the default.
            ' The non-blank check in gf_Validate passes unless the user clears it.
            cboGrpAllocateSegment.ReturnID("3", "ParameterID")
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing and loads one row per sub group and per entity of the
    ''' group. It then fills the period lookup and label. The Name of each column is the key that
    ''' validation, save, retrieve and processing use to read cells.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef lblPeriod As Label) As Boolean
        Try
            ' Captured once here so the label below and any later reader share the same value.
            pgTransactionYearType = TransactionYearType

            With dgDetailEntry
                ' Clearing both rows and columns makes the method re-runnable, so calling it again
                ' does not duplicate columns or rows.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(0).HeaderText = "Sub Group / Entity"
                .Columns(0).Name = "Entity"
                ' The column Tag holds the field name. Each cell's Tag holds the actual
                ' Fin_Entity_Main_Code, which is what save and processing send to the database.
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' Widths scale with the header length. For example, "Sub Group / Entity" has 18
                ' characters, so 18 × 7 gives 126.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 7
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Etype"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "Etype"
                ' Hidden. It holds 1 for a sub group and 2 for an entity, as produced by the query
                ' below. Validation, save, retrieve and processing all branch on it.
                .Columns(1).Visible = False

                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                .Columns(2).HeaderText = "All Setups"
                ' "All Setups" is 10 characters, giving 10 × 35 = 350. When checked, the row uses
                ' every SOPL adjustment setup of the group instead of one setup grouping.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 35
                .Columns(2).Name = "All"
                .Columns(2).ReadOnly = False

                ' Lookup column at index 3. gf_DatagridLookupColumn only reacts to clicks on index
                ' 3 and passes this Tag as the key field, so the column must stay at that
                ' position.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Setup Grouping"
                .Columns(3).Name = "SetupGrouping"
                .Columns(3).Tag = "Fin_SOPLInvtAdjGrp_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 30

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(4).HeaderText = "Remark"
                .Columns(4).Name = "Remark"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 60
                .Columns(4).ReadOnly = False

                ' gf_ProcessData raises this in steps of 25 while a row runs and sets it to 100 on
                ' completion.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(5).HeaderText = "Progress"
                .Columns(5).Name = "Progress"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 15
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(6).HeaderText = "Status"
                .Columns(6).Name = "Status"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 30
                .Columns(6).ReadOnly = True

                ' Only rows ticked here are validated, saved and processed.
                .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                .Columns(7).HeaderText = "Select"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 10
                .Columns(7).Name = "Select"
                .Columns(7).ReadOnly = False
                ' Without this the grid would show an empty new-row placeholder at the end. The
                ' loops over Rows.Count would then include it.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' The CTE unions sub groups (IsGroup = 1, described from M_Entity_Details) as Etype 1
            ' with M_Entity_Main rows of the group as Etype 2. The second branch has no IsGroup
            ' filter. So a code can appear under both Etype values, which is why retrieval matches
            ' on code and IsGroup together. ORDER BY EType lists sub groups first.
            Dim strQuerry As String = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS " & _
                                       "    ( " & _
                                       "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype " & _
                                       "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                                       "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                       "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                                       "        UNION ALL " & _
                                       "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype FROM M_Entity_Main WITH (NOLOCK) " & _
                                       "        WHERE Group_Code = '" & GroupId & "' " & _
                                       "    ) SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp ORDER BY EType, Description"

            Dim dsRecord As DataSet = clsConnection.gf_ExecuteDataset(strQuerry)
            With dsRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' ***** Fill history to the data grid view *****
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For iCnt As Integer = 0 To .Rows.Count - 1
                                dgDetailEntry.Rows(iCnt).Cells("Entity").Value = .Rows(iCnt).Item("Description")
                                dgDetailEntry.Rows(iCnt).Cells("Entity").Tag = .Rows(iCnt).Item("Fin_Entity_Main_Code")
                                dgDetailEntry.Rows(iCnt).Cells("Etype").Value = .Rows(iCnt).Item("Etype")
                                ' Each row starts as "all setups". Its setup-grouping cell is
                                ' locked and tinted beige, the same convention gf_RetrieveRecord
                                ' uses for rows with blnAll set.
                                dgDetailEntry.Rows(iCnt).Cells("All").Value = True
                                dgDetailEntry.Rows(iCnt).Cells("SetupGrouping").ReadOnly = True
                                dgDetailEntry.Rows(iCnt).Cells("SetupGrouping").Style.BackColor = Color.Beige
                            Next
                        End If
                    End With
                End If
            End With

            ' The empty second argument passes no extra filter to the period lookup loader.
            Call gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

            dgDetailEntry.RowHeadersVisible = False
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Configures the lookup for a clicked grid cell. Only column index 3 (SetupGrouping) is
    ''' handled; any other column index does nothing. The lookup lists the group's setup groupings
    ''' ordered by Code and returns the Description, with the column Tag as the key field.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                       ByRef iClickColumn As Integer, _
                                       ByRef iClickRow As Integer)

        Dim strFrom As String
        Dim strWhere As String = ""
        Dim strReturn As String

        Try
            Select Case iClickColumn
                Case 3
                    strFrom = "SELECT Fin_SOPLInvtAdjGrp_Code, Code, Description FROM M_SOPLInvtAdj_Grp_Main WITH (NOLOCK) "
                    strWhere = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
                    strReturn = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, strFrom, strWhere, strReturn, "", "ValsaNo", "M_SOPLInvtAdj_Grp", True)
            End Select
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Validate Data Entered Functions"

    ''' <summary>
    ''' Save-time validation that stops at the first failure, with one message on the ErrorProvider.
    ''' Only when sType is "Save" does it check that the batch name is present and at most 250
    ''' characters. It then requires an allocate segment, runs the grid checks of the shorter
    ''' overload, requires Aggregate Code 2, and finally checks the year lock for the period. Each
    ''' Exit Function returns the function's own default value, False. So a failing check yields
    ''' False even though blnDataValidated is only returned on the normal path.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                ByRef cboBatch As FMerge_LookUp, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef sType As String, _
                                ByRef txtAggregateCode2 As FMerge_TextBox, _
                                ByRef cboGrpAllocateSegment As FMerge_LookUp) As Boolean
        Dim blnDataValidated As Boolean
        Try
            blnDataValidated = True
            ' Clears errors left from an earlier attempt so only the current failure is shown.
            ErrorProvider.Clear()

            ' Any other sType value skips both batch-name checks and goes straight to the segment
            ' and grid checks.
            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ' Msg: Invalid description
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidDescription"))
                    blnDataValidated = False
                    Exit Function
                End If

                ' 250 matches the NVarChar size of @BatchName in gf_SaveRecord, so a longer name
                ' is stopped here before it reaches the parameter.
                If cboBatch.Text.Length > 250 Then
                    ' Msg: Maximum length can insert is 250 characters
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max250Char"))
                    blnDataValidated = False
                    Exit Function
                End If
            End If

            If cboGrpAllocateSegment.Text.Trim = "" Then
                ErrorProvider.SetError(cboGrpAllocateSegment, clsError.resourcesError.GetString("DefineData"))
                blnDataValidated = False
                Exit Function
            End If

            ' The nested overload clears the ErrorProvider again. Nothing is lost, because every
            ' earlier check in this method has already passed at this point.
            If gf_Validate(ErrorProvider, dgvDetails, cboPeriod) = False Then
                blnDataValidated = False
                Exit Function
            End If

            If txtAggregateCode2.Text.Trim = "" Then
                ' Msg: Invalid Aggregate Code 2
                ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                blnDataValidated = False
                Exit Function
            End If

            ' The year-lock check on the selected period runs last, after all grid and field
            ' checks have passed.
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                blnDataValidated = False
                Exit Function
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            blnDataValidated = False
        End Try

        Return blnDataValidated
    End Function

    ''' <summary>
    ''' Grid-level checks in this order: a period is chosen, at least one row is selected, each
    ''' selected non-All row has a setup grouping, no selected row's setups share a closing COA, and
    ''' sub groups and entities are not mixed. Per-cell errors are set for every offending row
    ''' before one overall message is raised, so the user sees all problem rows at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                            ByRef dgvDetails As FMerge_DataGridViewEntry, _
                            ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim iCnt As Integer
        Dim blnDataValidated As Boolean

        ' For validate closing method if same closing COA
        Dim strClsMethod As String = ""
        Dim dsRecordClsMethod As New DataSet

        Dim iClosingMethodCnt As Integer
        Dim intTotalErr As Integer
        Dim iSelectRecCnt As Integer
        Dim iEntity As Integer = 0
        Dim iIsGroup As Integer = 0
        Dim arrDup() As DataRow
        Try
            blnDataValidated = True
            ErrorProvider.Clear()

            If cboPeriod.Text = "" Then
                ' Msg: Invalid Period
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                blnDataValidated = False
                Exit Function
            End If

            With dgvDetails
                ' Clears per-row errors, status text, progress and colour left over from an
                ' earlier validation or processing run.
                For iCnt = 0 To .Rows.Count - 1
                    .Rows(iCnt).Cells("All").ErrorText = ""
                    .Rows(iCnt).Cells("SetupGrouping").ErrorText = ""
                    .Rows(iCnt).Cells("Status").Value = ""
                    .Rows(iCnt).Cells("Progress").Value = 0
                    .Rows(iCnt).Cells("Status").Style.BackColor = Color.White
                Next

                iSelectRecCnt = 0
                If .Rows.Count > 0 Then
                    ' Stops at the first ticked row, so iSelectRecCnt is only ever 0 or 1 and
                    ' works as a flag.
                    For iCnt = 0 To .Rows.Count - 1
                        If CBool(.Rows(iCnt).Cells("Select").Value) = True Then
                            iSelectRecCnt = iSelectRecCnt + 1
                            Exit For
                        End If
                    Next
                End If
                If iSelectRecCnt = 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                    blnDataValidated = False
                    Exit Function
                End If

                intTotalErr = 0
                For iCnt = 0 To .Rows.Count - 1
                    If CBool(.Rows(iCnt).Cells("Select").Value) = True Then
                        If CBool(.Rows(iCnt).Cells("All").Value) = False Then
                            ' Reads the cell Tag, not its text, because the Tag carries the setup
                            ' grouping code that save and processing send. A Tag that reads as an
                            ' empty string counts as not chosen.
                            If IsDBStrNull(.Rows(iCnt).Cells("SetupGrouping").Tag) = "" Then
                                .Rows(iCnt).Cells("SetupGrouping").ErrorText = clsError.resourcesError.GetString("AllOrSetupGrpBlank")
                                intTotalErr = intTotalErr + 1
                            End If
                        End If
                    End If
                Next

                ' intTotalErr counts the rows flagged above. The loop finishes over all rows
                ' before this single stop, so each blank cell keeps its own error text.
                If intTotalErr > 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("FixErr"))
                    blnDataValidated = False
                    Exit Function
                End If


                iClosingMethodCnt = 0
                intTotalErr = 0
                For iCnt = 0 To .Rows.Count - 1
                    If CBool(.Rows(iCnt).Cells("Select").Value) = True Then
                        If CBool(.Rows(iCnt).Cells("All").Value) = True Then
                            ' For an All row, every setup of the group is checked. ROW_NUMBER
                            ' restarts for each closing COA, so two setups closing into the same
                            ' account get row_num 1 and 2. For example, setups with codes A1 and
                            ' B2 both closing to one account produce a row_num of 2 for B2, and
                            ' the row is flagged.
                            strClsMethod = "SELECT Fin_SOPLInvtAdj_Code, Code, A.Description, B.Fin_COA_Code, COA_COde," & _
                                          " B.Description AS Level4, " & _
                                          "       ROW_NUMBER() OVER (PARTITION BY B.Fin_COA_Code ORDER BY Code, COA_Code) row_num" & _
                                          " FROM M_SOPLInvtAdj A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                          "     A.Fin_CloseInv_COA_Code = B.Fin_COA_Code WHERE A.GroupCode = '" & clsData.GroupId & "'"
                        End If
                        ' For a row with a chosen grouping, only the setups listed in that
                        ' grouping's detail rows are numbered. So a duplicate elsewhere in the
                        ' group does not affect this row.
                        If CBool(.Rows(iCnt).Cells("All").Value) = False Then
                            strClsMethod = "SELECT C.Fin_SOPLInvtAdj_Code, C.Code, C.Description, D.Fin_COA_Code, COA_Code," & _
                                        " D.Description AS Level4, " & _
                                        "       ROW_NUMBER() OVER (PARTITION BY D.Fin_COA_Code ORDER BY C.Code, COA_Code) row_num" & _
                                        " FROM M_SOPLInvtAdj_Grp_Main A WITH (NOLOCK) INNER JOIN M_SOPLInvtAdj_Grp_Detail B WITH (NOLOCK) ON " & _
                                        "     A.Fin_SOPLInvtAdjGrp_Code = B.Fin_SOPLInvtAdjGrp_Code " & _
                                        "     INNER JOIN M_SOPLInvtAdj C WITH (NOLOCK) ON B.Fin_SOPLInvtAdj_Code = C.Fin_SOPLInvtAdj_Code " & _
                                        "     INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON D.Fin_COA_Code = C.Fin_CloseInv_COA_Code" & _
                                        " WHERE A.GroupCode = '" & clsData.GroupId & "' AND " & _
                                        "      A.Fin_SOPLInvtAdjGrp_Code = '" & clsExtended.IsDBStrNull(.Rows(iCnt).Cells("SetupGrouping").Tag) & "'"
                        End If

                        ' One query runs per selected row. For several All rows it is the same
                        ' query each time.
                        dsRecordClsMethod = clsConnection.gf_ExecuteDataset(strClsMethod)
                        ' DataTable.Select keeps only the second and later setups of each closing
                        ' COA. Any result at all means a duplicate.
                        arrDup = dsRecordClsMethod.Tables(0).Select("row_num > 1")
                        If arrDup.Length > 0 Then
                            ' The error goes on the cell that chose the setups: the All checkbox
                            ' or the SetupGrouping lookup.
                            If CBool(.Rows(iCnt).Cells("All").Value) = True Then
                                .Rows(iCnt).Cells("All").ErrorText = clsError.resourcesError.GetString("ClosingCOADupSOPLAdjSetup")
                            End If
                            If CBool(.Rows(iCnt).Cells("All").Value) = False Then
                                .Rows(iCnt).Cells("SetupGrouping").ErrorText = clsError.resourcesError.GetString("ClosingCOADupSOPLInvtAdjGroup")
                            End If

                            iClosingMethodCnt = iClosingMethodCnt + 1
                        End If
                    End If
                Next

                If iClosingMethodCnt > 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("FixErr"))
                    blnDataValidated = False
                    Exit Function
                End If

                'Validate Entity and Sub Group
                intTotalErr = 0
                iEntity = 0
                iIsGroup = 0
                ' Etype holds the number from the load query and is compared with the strings "1"
                ' and "2". VB's late-bound comparison converts between them, so 1 equals "1".
                For iCnt = 0 To .Rows.Count - 1
                    If CBool(.Rows(iCnt).Cells("Select").Value) = True Then
                        If .Rows(iCnt).Cells("Etype").Value = "1" Then
                            iIsGroup = iIsGroup + 1
                        End If
                        If .Rows(iCnt).Cells("Etype").Value = "2" Then
                            iEntity = iEntity + 1
                        End If
                    End If
                Next
                ' 1 batch can process only 1 group and can have many entities
                If iIsGroup > 0 And iEntity > 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SOPLInvtAdjBatchGrpEnt"))
                    blnDataValidated = False
                    Exit Function
                End If
                If iEntity = 0 And iIsGroup > 1 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SOPLInvtAdjBatch1Grp"))
                    blnDataValidated = False
                    Exit Function
                End If

            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            blnDataValidated = False
        End Try

        Return blnDataValidated
    End Function

#End Region

#Region "SaveClick Functions"

    ''' <summary>
    ''' Saves the grid as a batch under the name in cboBatch, inside one transaction. If that name
    ''' already exists, a Delete audit entry is written. The delete procedure then runs for the
    ''' group and name. If any row is selected, an Insert audit entry is written, the main row is
    ''' inserted, and one detail row per selected grid row is inserted under the new batch code. An
    ''' audit failure or any exception rolls everything back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef cboBatch As FMerge_LookUp, _
                                  ByRef cboPeriod As FMerge_LookUp, _
                                  ByRef txtAggregateCode As FMerge_TextBox, _
                                  ByRef sFormName As String, _
                                  ByRef cboGrpAllocateSegment As FMerge_LookUp, _
                                  ByRef cboEntityAllocateSegment As FMerge_LookUp) As Boolean
        ' param feeds the main insert. Its first two entries, group and name, are also handed to
        ' the delete procedure through param2. param1 carries the detail insert values.
        Dim param(5) As SqlClient.SqlParameter
        Dim param1(5) As SqlClient.SqlParameter
        Dim param2(1) As SqlClient.SqlParameter
        Dim iStoreProcedure As String
        Dim iCnt As Integer
        Dim iSelected As Integer

        Try
            param(0) = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            param(1) = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            param(2) = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            param(3) = New SqlClient.SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)
            param(4) = New SqlClient.SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)
            param(5) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Batch_ReturnCode", SqlDbType.Int)

            iStoreProcedure = "Finproc_Trx_SOPLInvtAdj_Batch_Delete"

            clsConnection.gf_BeginTrans()

            param(0).Value = GroupId
            param(1).Value = cboBatch.Text

            ' Determine Data Exist or Insert
            If gf_RetrieveDeleteRecord(cboBatch.Text) = 1 Then
                ' Commit Log
                Dim sFin_COA_Code As String = ""
                Dim sLevel4Code As String = ""
                Dim sBoardCategoryDescription As String = ""
                Dim sFin_IndustriesCode As String = ""
                Dim sAggregateCode As String = ""
                Dim sAllocBaseCode As String = ""
                Dim sIndustryDefCode As String = ""
                Dim sCustLocCode As String = ""
                Dim sCustAssetCode As String = ""
                Dim sType As String = "Delete"
                Dim blnIsShowCriaInObj As Boolean = True
                Dim strRemark As String = ""
                ' An audit failure rolls back and returns before anything is deleted or inserted.
                If gf_AuditTrialInsert(sFormName, sFin_COA_Code, sLevel4Code, sBoardCategoryDescription, _
                                       sFin_IndustriesCode, _
                                       cboBatch.Text, sAggregateCode, sAllocBaseCode, "", "", sIndustryDefCode, _
                                       sCustLocCode, sCustAssetCode, "", _
                                       sType, blnIsShowCriaInObj, strRemark) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            param2(0) = param(0)
            param2(1) = param(1)
            ' The delete runs whether or not a batch existed. A new name deletes nothing, and an
            ' existing name loses its old rows before the new ones are inserted, so details are
            ' replaced rather than merged.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, iStoreProcedure, param2)

            iSelected = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1
                        ' Same first-ticked-row scan as validation. When no row is ticked, the
                        ' transaction commits after only the delete, so saving an existing name
                        ' with nothing selected removes that batch.
                        If .Rows(iCnt).Cells("Select").Value = True Then
                            iSelected = iSelected + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iSelected <> 0 Then
                ' Commit Log
                Dim sFin_COA_Code As String = ""
                Dim sLevel4Code As String = ""
                Dim sBoardCategoryDescription As String = ""
                Dim sFin_IndustriesCode As String = ""
                Dim sAggregateCode As String = ""
                Dim sAllocBaseCode As String = ""
                Dim sIndustryDefCode As String = ""
                Dim sCustLocCode As String = ""
                Dim sCustAssetCode As String = ""
                Dim sType As String = "Insert"
                Dim blnIsShowCriaInObj As Boolean = True
                Dim strRemark As String = ""

                If gf_AuditTrialInsert(sFormName, sFin_COA_Code, sLevel4Code, sBoardCategoryDescription, _
                                       sFin_IndustriesCode, _
                                       cboBatch.Text, sAggregateCode, sAllocBaseCode, "", "", sIndustryDefCode, _
                                       sCustLocCode, sCustAssetCode, "", _
                                       sType, blnIsShowCriaInObj, strRemark) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                iStoreProcedure = "Finproc_Trx_SOPLInvtAdj_Batch_MainInsert"

                param(2).Value = txtAggregateCode.Text
                ' The two allocate-segment values are stored as the ParameterID column of the
                ' selected lookup entries. gf_RetrieveRecord later selects the group entry back by
                ' that ID.
                param(3).Value = cboGrpAllocateSegment.Text("ParameterID")
                param(4).Value = cboEntityAllocateSegment.Text("ParameterID")
                param(5).Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, iStoreProcedure, param)

                param1(0) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Batch_Code", SqlDbType.Int)
                param1(1) = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                param1(2) = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
                param1(3) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.NVarChar)
                param1(4) = New SqlClient.SqlParameter("@blnAll", SqlDbType.Bit)
                param1(5) = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)


                iStoreProcedure = "Finproc_Trx_SOPLInvtAdj_Batch_DetailInsert"
                param1(0).Value = param(5).Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iCnt = 0 To .Rows.Count - 1
                            If .Rows(iCnt).Cells("Select").Value = True Then
                                param1(1).Value = .Rows(iCnt).Cells("Entity").Tag
                                ' Etype "1" marks a sub group, stored as IsGroup True. Anything
                                ' else is stored as an entity.
                                If .Rows(iCnt).Cells("Etype").Value = "1" Then
                                    param1(2).Value = True ' is group
                                Else
                                    param1(2).Value = False ' is entity
                                End If
                                ' All rows store blnAll True with grouping code 0. gf_ProcessData
                                ' also sends 0 for All rows, and gf_RetrieveRecord rebuilds these
                                ' rows as locked "all setups" rows.
                                If .Rows(iCnt).Cells("All").Value = True Then
                                    param1(4).Value = True
                                    param1(3).Value = 0
                                Else
                                    param1(4).Value = False
                                    param1(3).Value = .Rows(iCnt).Cells("SetupGrouping").Tag 'Setup Grouping
                                End If
                                ' A null Remark cell is stored through IsDBStrNull rather than
                                ' passed as a raw cell value.
                                param1(5).Value = clsExtended.IsDBStrNull(.Rows(iCnt).Cells("Remark").Value)

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, iStoreProcedure, param1)
                            End If
                        Next
                    End If
                End With

            End If

            ' Commits only after every detail row is inserted. An exception on any row rolls back
            ' the delete and the main row too.
            clsConnection.gf_CommitTrans()

            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "RetrieveClick Functions"

    ''' <summary>
    ''' Loads the batch named in cboBatch through Finproc_Trx_SOPLInvtAdj_Batch_Select. With
    ''' bIsValidatedData set, it only reports whether rows came back. Otherwise it fills the batch
    ''' name, aggregate code and group allocate segment from the first row. It marks each grid row
    ''' selected or not according to whether a stored detail matches it, and hides unselected rows
    ''' when the batch exists. bBatchValidate is written back to the caller as True when the batch
    ''' is found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef cboBatch As FMerge_LookUp, _
                                  ByRef chkAll As CheckBox, _
                                  ByRef txtAggregateCode As FMerge_TextBox, _
                                  ByRef cboGrpAllocateSegment As FMerge_LookUp, _
                                  Optional ByRef bBatchValidate As Boolean = False, _
                                  Optional ByRef chkShowAll As CheckBox = Nothing, _
                                  Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim param(1) As SqlClient.SqlParameter
        Dim dsRecord As DataSet
        Dim dtRecord As DataTable
        Dim iStoreProcedure As String
        Dim blnIsGroup As Boolean
        Dim strw() As DataRow
        Dim iCnt As Integer
        Dim iRecCnt As Integer

        Try
            param(0) = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            param(1) = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            iStoreProcedure = "Finproc_Trx_SOPLInvtAdj_Batch_Select"

            param(0).Value = GroupId
            param(1).Value = cboBatch.Text

            dsRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, iStoreProcedure, param)

            ' Existence-only mode returns before any control is touched.
            If bIsValidatedData = True Then
                If dsRecord.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

            ' A found batch unticks both checkboxes and flags the batch as found. An empty result
            ' only ever clears the flag.
            If dsRecord.Tables(0).Rows.Count > 0 Then
                dtRecord = dsRecord.Tables(0)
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

            With dgvDetail
                ' Insert value to column if dt have value and else
                If .Rows.Count > 0 Then
                    If dsRecord.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dsRecord.Tables(0).Rows(0).Item("BatchName").ToString
                        txtAggregateCode.Text = dsRecord.Tables(0).Rows(0).Item("AggregateCode").ToString
                        ' Reselects the group allocate-segment entry by the ParameterID that
                        ' gf_SaveRecord stored.
                        cboGrpAllocateSegment.ReturnID(dsRecord.Tables(0).Rows(0).Item("GrpJrAlllocateSegment"), "ParameterID")

                        For iCnt = 0 To .Rows.Count - 1
                            If .Rows(iCnt).Cells("Etype").Value = "1" Then
                                blnIsGroup = True ' is group
                            Else
                                blnIsGroup = False ' is entity
                            End If

                            ' Matches on both entity code and group flag, because the grid can
                            ' hold the same code once as a sub group and once as an entity. A
                            ' Boolean concatenated into the filter becomes "True" or "False". For
                            ' example, a sub-group row tagged 12 builds "EntityCode=12 AND IsGroup
                            ' = 'True'".
                            strw = dsRecord.Tables(0).Select("EntityCode=" & .Rows(iCnt).Cells("Entity").Tag & " " & _
                                                             "AND IsGroup = '" & blnIsGroup & "'")
                            If strw.Length > 0 Then
                                .Rows(iCnt).Cells("Remark").Value = clsExtended.IsDBStrNull(strw(0).Item("Remarks").ToString)
                                .Rows(iCnt).Cells("Select").Value = True

                                ' A stored blnAll gives the locked beige "all setups" state.
                                ' Otherwise the stored grouping's description and code are
                                ' restored and the cell is unlocked in white.
                                If strw(0).Item("blnAll") = True Then
                                    .Rows(iCnt).Cells("All").Value = True
                                    .Rows(iCnt).Cells("SetupGrouping").Value = ""
                                    .Rows(iCnt).Cells("SetupGrouping").Tag = ""
                                    .Rows(iCnt).Cells("SetupGrouping").ReadOnly = True
                                    .Rows(iCnt).Cells("SetupGrouping").Style.BackColor = Color.Beige
                                    .Rows(iCnt).Cells("SetupGrouping").Value = ""
                                    .Rows(iCnt).Cells("SetupGrouping").Tag = ""
                                Else
                                    .Rows(iCnt).Cells("All").Value = False
                                    .Rows(iCnt).Cells("SetupGrouping").Value = clsExtended.IsDBStrNull(strw(0).Item("SOPLInvtAdjSetupGroupDesc"))
                                    .Rows(iCnt).Cells("SetupGrouping").Tag = clsExtended.IsDBNumberNothing(strw(0).Item("Fin_SOPLInvtAdjGrp_Code"))
                                    .Rows(iCnt).Cells("SetupGrouping").ReadOnly = False
                                    .Rows(iCnt).Cells("SetupGrouping").Style.BackColor = Color.White
                                End If
                            Else
                                ' Grid rows with no stored detail are reset to the defaults set by
                                ' gf_IntializeForm and deselected.
                                .Rows(iCnt).Cells("All").Value = True
                                .Rows(iCnt).Cells("SetupGrouping").Value = ""
                                .Rows(iCnt).Cells("SetupGrouping").Tag = ""
                                .Rows(iCnt).Cells("SetupGrouping").ReadOnly = True
                                .Rows(iCnt).Cells("SetupGrouping").Style.BackColor = Color.Beige
                                .Rows(iCnt).Cells("SetupGrouping").Value = ""
                                .Rows(iCnt).Cells("SetupGrouping").Tag = ""
                                .Rows(iCnt).Cells("Remark").Value = ""
                                .Rows(iCnt).Cells("Select").Value = False
                            End If

                        Next
                    End If
                End If
            End With

            ' Runs only when a batch was found, leaving just its rows visible. When nothing is
            ' found, row visibility is left as it was.
            If dsRecord.Tables(0).Rows.Count > 0 Then
                For iRecCnt = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(iRecCnt).Cells("Select").Value = False Then
                        dgvDetail.Rows(iRecCnt).Visible = False
                    Else
                        dgvDetail.Rows(iRecCnt).Visible = True
                    End If
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Validate Delete Data Entered Functions"
    ''' <summary>
    ''' Returns 1 when at least one Trx_SOPLInvtAdj_Batch_Main row of the current group has this
    ''' name. It returns 0 when the count is zero or the query throws. gf_SaveRecord uses it to
    ''' decide whether to write a Delete audit entry.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim dsRecord As New DataSet
        Dim strSql As String
        Dim iData As Integer
        Dim sBatchNameRep As String
        Try
            gf_RetrieveDeleteRecord = False

            ' Doubling single quotes keeps a name containing an apostrophe inside its SQL string
            ' literal. For example, Q1 'A' becomes Q1 ''A''.
            sBatchNameRep = sBatchName.Replace("'", "''")
            strSql = "SELECT COUNT(*) AS NoOfBatch FROM Trx_SOPLInvtAdj_Batch_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "BatchName = '" & sBatchNameRep & "' "
            dsRecord = clsConnection.gf_ExecuteDataset(strSql)
            With dsRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iData = CInt(.Rows(0).Item("NoOfBatch"))
                            If iData > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function


#End Region

#Region "Process Data"

    ''' <summary>
    ''' Processes each selected grid row in turn. For each row it points the form's group or entity
    ''' lookup at that row and confirms its setup grouping still exists. It then runs
    ''' Movement_SOPLInvtAdj_Process together with an audit entry in one transaction, loads the
    ''' result into dgResult, and either reports no data or builds the journal. Each row's Status
    ''' and Progress show the outcome. An audit failure or an exception stops the whole run and
    ''' returns False; otherwise the method returns True.
    ''' </summary>
    Public Function gf_ProcessData(ByRef Trx_SOPLInvtAdj_Batch As Trx_SOPLInvtAdj_Batch) As Boolean
        Dim blnOK As Boolean
        Dim iCnt As Integer
        Dim dsMovement As DataSet
        Dim strPeriod As String = ""
        Dim strEntity As String = ""
        Dim strRemark As String = ""
        Dim strBatchErrorStatus As String = ""
        Dim blnIsGroup As Boolean
        Dim strSetupGroupType As String
        Dim blnSetupGroupExists As Boolean
        Dim strQuerry As String
        Dim param1(7) As SqlClient.SqlParameter
        Dim strFinYear As String
        Dim strPeriodCode As String
        Dim ndblTotalDebit As Double
        Dim ndblTotalCredit As Double
        Dim bInTrans As Boolean = False

        Try
            gf_ProcessData = True

            ' Read once for the audit entries, where it is split into financial year and period
            ' code.
            strPeriod = Trx_SOPLInvtAdj_Batch.cboPeriod.Text("Fin_Period_Code")
            blnOK = True
            'Get All SOPL Adj Setup from Row
            With Trx_SOPLInvtAdj_Batch.dgvDetails
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1
                        .Rows(iCnt).Cells("Status").Value = ""
                        .Rows(iCnt).Cells("Progress").Value = 0
                        .Rows(iCnt).Cells("Status").Style.BackColor = Color.White
                    Next
                    ' Remembers the user's scroll position so it can be restored at the end. Each
                    ' row is scrolled into view while it runs.
                    .Get_UserChoose_first_VerticalScrollRowIndex_Display()
                    For iCnt = 0 To .Rows.Count - 1
                        Call .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iCnt)

                        If .Rows(iCnt).Cells("Select").Value = True Then
                            ' Reset for every row, so a missing grouping on one row does not block
                            ' the rows after it.
                            blnOK = True
                            strEntity = .Rows(iCnt).Cells("Entity").Tag
                            If .Rows(iCnt).Cells("Etype").Value = "1" Then
                                blnIsGroup = True
                            Else
                                blnIsGroup = False
                            End If
                            strRemark = .Rows(iCnt).Cells("Remark").Value

                            'Seletect Group Business Unit or Entities
                            If blnIsGroup = True Then
                                ' Group
                                Trx_SOPLInvtAdj_Batch.cboGroup.ReturnID(strEntity, "Fin_Entity_Main_Code")
                                Trx_SOPLInvtAdj_Batch.cboEntity.Text = ""
                            Else
                                ' Entity
                                Trx_SOPLInvtAdj_Batch.cboGroup.Text = ""
                                Trx_SOPLInvtAdj_Batch.cboEntity.ReturnID(strEntity, "Fin_Entity_Main_Code")
                            End If
                            Trx_SOPLInvtAdj_Batch.chkIsGroup.Checked = blnIsGroup ' 1 = Group, 0 = Entity Sub Group/Entity

                            ' A grouping code is checked at run time against
                            ' M_SOPLInvtAdj_Grp_Main. If it no longer matches a row there, the row
                            ' is skipped and the message at the end of this branch is shown.
                            If .Rows(iCnt).Cells("All").Value = False Then
                                strSetupGroupType = ""
                                blnSetupGroupExists = True 'Initialized
                                strSetupGroupType = .Rows(iCnt).Cells("SetupGrouping").Tag
                                blnSetupGroupExists = gf_CheckSetupGroupExists(strSetupGroupType)
                                If blnSetupGroupExists = False Then
                                    blnOK = False
                                End If
                            End If

                            If blnOK = True Then

                                'Run Storeprocedure On Setups
                                Trx_SOPLInvtAdj_Batch.BringToFront()
                                .Rows(iCnt).Cells("Status").Value = "Processing..."
                                .Rows(iCnt).Cells("Progress").Value += 25
                                Application.DoEvents()
                                Trx_SOPLInvtAdj_Batch.BringToFront()

                                param1(0) = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                                param1(1) = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                                param1(2) = New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
                                param1(3) = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                                param1(4) = New SqlClient.SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)
                                param1(5) = New SqlClient.SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)
                                param1(6) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
                                param1(7) = New SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)

                                strQuerry = "Movement_SOPLInvtAdj_Process"

                                param1(0).Value = GroupId
                                ' An empty group code means an entity row: its entity code is sent
                                ' with @bGroupOnly True. A sub-group row sends the group code with
                                ' @bGroupOnly False.
                                If Trx_SOPLInvtAdj_Batch.cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                                    param1(1).Value = Trx_SOPLInvtAdj_Batch.cboEntity.Text("Fin_Entity_Main_Code")
                                    param1(2).Value = True
                                Else
                                    param1(1).Value = Trx_SOPLInvtAdj_Batch.cboGroup.Text("Fin_Entity_Main_Code")
                                    param1(2).Value = False
                                End If
                                param1(3).Value = Trx_SOPLInvtAdj_Batch.cboPeriod.Text("Fin_Period_Code")
                                param1(4).Value = Trx_SOPLInvtAdj_Batch.cboGrpAllocateSegment.Text("ParameterID")
                                param1(5).Value = Trx_SOPLInvtAdj_Batch.cboEntityAllocateSegment.Text("ParameterID")

                                ' All rows send grouping code 0, matching what gf_SaveRecord
                                ' stores for them.
                                If .Rows(iCnt).Cells("All").Value = True Then
                                    param1(6).Value = 0
                                Else
                                    param1(6).Value = .Rows(iCnt).Cells("SetupGrouping").Tag
                                End If

                                param1(7).Value = clsExtended.IsDBStrNull(Trx_SOPLInvtAdj_Batch.txtAggregateCode2.Text)

                                ' The transaction covers only the audit entry and the movement
                                ' procedure. bInTrans tells the Catch block whether a rollback is
                                ' still owed.
                                clsConnection.gf_BeginTrans()
                                bInTrans = True

                                ' Commit Log
                                strFinYear = ""
                                strPeriodCode = ""
                                ' Fills strFinYear and strPeriodCode from the period code so the
                                ' audit entry records year and period separately.
                                clsExtended.gs_RetrieveFinancialYearNPeriod(strPeriod, strFinYear, strPeriodCode)
                                Dim sFin_COA_Code As String = ""
                                Dim sLevel4Code As String = ""
                                Dim sBoardCategoryDescription As String = ""
                                Dim sFin_IndustriesCode As String = ""
                                Dim sAggregateCode As String = ""
                                Dim sAllocBaseCode As String = ""
                                Dim sIndustryDefCode As String = ""
                                Dim sCustLocCode As String = ""
                                Dim sCustAssetCode As String = ""
                                Dim sType As String = "Process Data"
                                Dim blnIsShowCriaInObj As Boolean = True
                                With Trx_SOPLInvtAdj_Batch
                                    ' A failed audit insert rolls back and leaves the method at
                                    ' once, so the remaining rows are not processed.
                                    If gf_AuditTrialInsert(.Name, sFin_COA_Code, sLevel4Code, sBoardCategoryDescription, _
                                                           sFin_IndustriesCode, _
                                                           sAggregateCode, sAllocBaseCode, .cboGroup.Text, .cboEntity.Text, "", _
                                                           sIndustryDefCode, strFinYear, strPeriodCode, sCustLocCode, _
                                                           sType, blnIsShowCriaInObj, sCustAssetCode) = False Then
                                        clsConnection.gf_RollbackTrans()
                                        gf_ProcessData = False
                                        Exit Function
                                    End If
                                End With

                                dsMovement = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, strQuerry, param1)


                                ' Committed before the journal step, so an error while generating
                                ' the journal does not undo the movement run or its audit entry.
                                clsConnection.gf_CommitTrans()
                                bInTrans = False

                                ' There are three outcomes. Rows with a non-zero total produce a
                                ' journal, rows that total zero show "No data to process", and an
                                ' empty first table shows the no-adjustment message.
                                If dsMovement.Tables.Count > 0 Then
                                    ' Commit Log
                                    If dsMovement.Tables(0).Rows.Count > 0 Then
                                        Trx_SOPLInvtAdj_Batch.BringToFront()
                                        .Rows(iCnt).Cells("Status").Value = "Processing..."
                                        .Rows(iCnt).Cells("Progress").Value += 25
                                        Application.DoEvents()
                                        Trx_SOPLInvtAdj_Batch.BringToFront()

                                        'Initialize dgvResult
                                        Call gf_ReversalInitialize(Trx_SOPLInvtAdj_Batch.dgResult, 0)
                                        'Generate Rows to the results grid control
                                        Call gf_GenerateDataGridView(Trx_SOPLInvtAdj_Batch.dgResult, dsMovement)

                                        Trx_SOPLInvtAdj_Batch.BringToFront()
                                        .Rows(iCnt).Cells("Status").Value = "Processing..."
                                        .Rows(iCnt).Cells("Progress").Value += 25
                                        Application.DoEvents()
                                        Trx_SOPLInvtAdj_Batch.BringToFront()

                                        ' Both totals are zeroed first because TotalBalance adds
                                        ' onto whatever values it receives.
                                        ndblTotalDebit = 0
                                        ndblTotalCredit = 0
                                        Call TotalBalance(Trx_SOPLInvtAdj_Batch.dgResult, ndblTotalDebit, ndblTotalCredit)
                                        ' For example, if every JrAmt is 0, both totals stay 0 and
                                        ' no journal is generated for the row.
                                        If ndblTotalDebit = 0 And ndblTotalCredit = 0 Then
                                            With .Rows(iCnt)
                                                .Cells("Progress").Value = 0
                                                With .Cells("Status")
                                                    .Value = "No data to process"
                                                    .Style.BackColor = Color.LightGoldenrodYellow
                                                End With
                                            End With
                                            Application.DoEvents()
                                            Trx_SOPLInvtAdj_Batch.BringToFront()
                                        Else
                                            gf_GenerateJournal(Trx_SOPLInvtAdj_Batch.dgResult, Trx_SOPLInvtAdj_Batch.cboGroup, _
                                                               Trx_SOPLInvtAdj_Batch.cboEntity, Trx_SOPLInvtAdj_Batch.chkIsGroup, _
                                                               Trx_SOPLInvtAdj_Batch.txtAggregateCode2, _
                                                               Trx_SOPLInvtAdj_Batch.cboPeriod, _
                                                               strRemark, strBatchErrorStatus)
                                            ' A non-empty error from gf_GenerateJournal replaces
                                            ' the status text and resets progress to 0.
                                            If strBatchErrorStatus <> "" Then
                                                .Rows(iCnt).Cells("Progress").Value = 0
                                                .Rows(iCnt).Cells("Status").Value = strBatchErrorStatus
                                                .Rows(iCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                Application.DoEvents()
                                                Trx_SOPLInvtAdj_Batch.BringToFront()
                                            End If
                                            Trx_SOPLInvtAdj_Batch.BringToFront()
                                            ' The row is marked Completed at 100 only if its
                                            ' status is still "Processing...". Otherwise it keeps
                                            ' the error text on a yellow background.
                                            If .Rows(iCnt).Cells("Status").Value = "Processing..." Then
                                                .Rows(iCnt).Cells("Status").Value = "Completed"
                                                .Rows(iCnt).Cells("Status").Style.BackColor = Color.LimeGreen
                                                .Rows(iCnt).Cells("Progress").Value = 100
                                            Else
                                                .Rows(iCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            End If
                                            Application.DoEvents()
                                            Trx_SOPLInvtAdj_Batch.BringToFront()
                                            Trx_SOPLInvtAdj_Batch.Activate()
                                        End If
                                    Else

                                        With .Rows(iCnt).Cells("Status")
                                            .Value = "No adj entry has been generated because no data available for processing"
                                            .Style.BackColor = Color.LightGoldenrodYellow
                                        End With
                                    End If
                                End If
                            Else
                                ' Reached when blnOK is False, meaning the row's setup grouping no
                                ' longer exists for the group.
                                With .Rows(iCnt).Cells("Status")
                                    .Value = "The selected setup grouping does not exist."
                                    .Style.BackColor = Color.LightGoldenrodYellow
                                End With
                            End If
                        End If
                    Next
                    Call .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                End If
            End With
        Catch ex As Exception
            ' Rolls back only when the exception happened between BeginTrans and CommitTrans for
            ' the current row. Rows already committed stay committed.
            If bInTrans Then clsConnection.gf_RollbackTrans()
            gf_ProcessData = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when M_SOPLInvtAdj_Grp_Main has a row for the current group with this grouping
    ''' code. It returns False when no row comes back, when no table comes back, or when the query
    ''' throws.
    ''' </summary>
    Private Function gf_CheckSetupGroupExists(ByRef sFin_SOPLInvtAdjGrp_Code As String) As Boolean
        Dim dsRecord As DataSet
        Dim strQuery As String

        Try
            gf_CheckSetupGroupExists = True

            dsRecord = New DataSet
            strQuery = "SELECT Fin_SOPLInvtAdjGrp_Code, Code, Description FROM M_SOPLInvtAdj_Grp_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "Fin_SOPLInvtAdjGrp_Code = '" & sFin_SOPLInvtAdjGrp_Code & "'"
            dsRecord = clsConnection.gf_ExecuteDataset(strQuery)

            With dsRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gf_CheckSetupGroupExists = False
                        End If
                    End With
                Else
                    gf_CheckSetupGroupExists = False
                End If
            End With

        Catch ex As Exception
            gf_CheckSetupGroupExists = False
        End Try
    End Function
#End Region

#Region "Initialize for Reversal DataGridView Column"
    ''' <summary>
    ''' Rebuilds the result grid columns that gf_GenerateDataGridView fills by name. An iType of 1
    ''' gives wide amount columns and narrow segment columns; any other value reverses this. For
    ''' example, "Credit" is 6 characters, giving 150 with iType 1 and 66 otherwise. It returns
    ''' False on any exception.
    ''' </summary>
    Private Function gf_ReversalInitialize(ByRef dgResult As FMerge_DataGridViewEntry, ByRef iType As Integer) As Boolean
        Try
            With dgResult
                .Rows.Clear()
                .Columns.Clear()

                'Account Code 
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "Account Code"
                ' The account code and description columns share the Fin_COA_Code Tag, and
                ' gf_GenerateDataGridView stores the same key in both cells.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                'Description 
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                'Debit 
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                ' The trailing space makes "Debit " 6 characters, the same as "Credit", so both
                ' amount columns get equal widths.
                .Columns(2).HeaderText = "Debit "
                If iType = 1 Then
                    .Columns(2).Width = Len(.Columns(2).HeaderText) * 25
                Else
                    .Columns(2).Width = Len(.Columns(2).HeaderText) * 11
                End If
                .Columns(2).Name = "Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Amounts are read-only because they come only from the movement procedure.
                .Columns(2).ReadOnly = True

                'Credit 
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(3).HeaderText = "Credit"
                If iType = 1 Then
                    .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
                Else
                    .Columns(3).Width = Len(.Columns(3).HeaderText) * 11
                End If
                .Columns(3).Name = "Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).ReadOnly = True

                'Business Segment
                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                If iType = 1 Then
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 8
                Else
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 45
                End If
                .Columns(4).Name = "IndustriesCode"

                'Customer Location
                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_Customer_Location"
                If iType = 1 Then
                    .Columns(5).Width = Len(.Columns(5).HeaderText) * 6
                Else
                    .Columns(5).Width = Len(.Columns(5).HeaderText) * 45
                End If
                .Columns(5).Name = "CustomerLocation"

                'Customer Assets
                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_Customer_Assets"
                If iType = 1 Then
                    .Columns(6).Width = Len(.Columns(6).HeaderText) * 6
                Else
                    .Columns(6).Width = Len(.Columns(6).HeaderText) * 45
                End If
                .Columns(6).Name = "CustomerAssets"

            End With

            gf_ReversalInitialize = True
        Catch ex As Exception
            gf_ReversalInitialize = False
        End Try

    End Function
#End Region

#Region "GridView Control"

    ''' <summary>
    ''' Appends one result row per row of the first table. A JrAmt of zero or more goes to Debit
    ''' with a formatted zero Credit. A negative JrAmt goes to Credit as its positive value with
    ''' Debit 0; for example, -250.5 gives Debit 0 and Credit 250.5 formatted. Business segment,
    ''' location and asset codes are kept only in cell Tags. An exception returns False and leaves
    ''' any rows already added.
    ''' </summary>
    Private Function gf_GenerateDataGridView(ByRef dgResult As FMerge_DataGridViewEntry, _
                                             ByRef lDataset As DataSet) As Boolean
        Try
            gf_GenerateDataGridView = True
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For iCnt As Integer = 0 To .Rows.Count - 1
                            ' Each row is added and then taken as the last row, so the cells
                            ' filled are always those of the row just appended.
                            dgResult.Rows.Add(1)
                            Dim rGrid As DataGridViewRow = dgResult.Rows(dgResult.RowCount - 1)

                            rGrid.Cells("Fin_COA_Code").Value = .Rows(iCnt).Item("COA_Code")
                            rGrid.Cells("Description").Value = .Rows(iCnt).Item("Level4")
                            rGrid.Cells("Fin_COA_Code").Tag = .Rows(iCnt).Item("Fin_COA_Code")
                            rGrid.Cells("Description").Tag = .Rows(iCnt).Item("Fin_COA_Code")
                            If clsExtended.IsDBNumberNull(.Rows(iCnt).Item("JrAmt")) >= 0 Then
                                rGrid.Cells("Debit").Value = clsExtended.FormatNumber(.Rows(iCnt).Item("JrAmt"), True)
                                rGrid.Cells("Credit").Value = clsExtended.FormatNumber(0, True)
                            Else
                                rGrid.Cells("Debit").Value = 0
                                rGrid.Cells("Credit").Value = clsExtended.FormatNumber((.Rows(iCnt).Item("JrAmt") * -1), True)
                            End If
                            rGrid.Cells("IndustriesCode").Tag = .Rows(iCnt).Item("Fin_IndustriesCode")
                            rGrid.Cells("CustomerLocation").Tag = .Rows(iCnt).Item("Fin_Customer_Location")
                            rGrid.Cells("CustomerAssets").Tag = .Rows(iCnt).Item("Fin_Customer_Assets")

                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            gf_GenerateDataGridView = False
        End Try
    End Function

    ''' <summary>
    ''' Adds each row's Debit and Credit onto the totals passed in, so callers must zero them first,
    ''' as gf_ProcessData does. An empty grid sets both totals to 0 instead of leaving them as
    ''' passed.
    ''' </summary>
    Private Sub TotalBalance(ByRef dgResult As FMerge_DataGridViewEntry, ByRef numTotalDebit As Double, ByRef numTotalCredit As Double)
        Dim iCnt As Integer
        With dgResult
            If .Rows.Count > 0 Then
                For iCnt = 0 To .Rows.Count - 1
                    ' Cells hold formatted amounts. IsDBNumberNull turns each cell value into a
                    ' number before it is added.
                    numTotalDebit += clsExtended.IsDBNumberNull(.Rows(iCnt).Cells("Debit").Value)
                    numTotalCredit += clsExtended.IsDBNumberNull(.Rows(iCnt).Cells("Credit").Value)
                Next
            Else
                numTotalDebit = 0
                numTotalCredit = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs only when the result grid has rows. It looks up the previous journal for the same unit,
    ''' aggregate code and period, then loads the Trx_SOPLInvtAdj form from ValsaNo.dll by
    ''' reflection. gf_LoadRJEResult posts the journal and gf_LoadWizardResultBatch returns the
    ''' error text. Any exception puts its message in strBatchErrorStatus, so the caller shows it
    ''' on the row.
    ''' </summary>
    Public Function gf_GenerateJournal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                       ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                       ByRef chkIsGroup As CheckBox, ByRef txtAggregateCode As FMerge_TextBox, _
                                       ByRef cboPeriod As FMerge_LookUp, _
                                       ByRef strRemark As String, _
                                       ByRef strBatchErrorStatus As String) As Boolean
        Dim dtpPeriod As FMergeControl.FMerge_DatePicker
        Dim strAssemblyName As String
        Dim strTypeName As String
        Dim asmTempReport As Reflection.Assembly
        Dim asmName As AssemblyName
        Dim frmMatchingEntity As Form
        Dim objType As Type

        Try
            With dgResult
                If .RowCount > 0 Then
                    ' The date picker carries the selected period's EndDate into gf_LoadRJEResult.
                    dtpPeriod = New FMergeControl.FMerge_DatePicker
                    'Extract current period info
                    dtpPeriod.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

                    Dim strFinJournalCode As String = ""
                    Dim strJournalCode As String = ""
                    ' Both codes stay empty strings when no earlier journal matches, and they are
                    ' passed on unchanged in that case.
                    Call gf_ReversePreviousJournal(cboGroup, cboEntity, _
                                                   txtAggregateCode.Text, cboPeriod, _
                                                   strFinJournalCode, strJournalCode)

                    strAssemblyName = "ValsaNo"
                    strTypeName = "Trx_SOPLInvtAdj"
                    asmName = New AssemblyName()
                    ' The assembly is loaded through a CodeBase in the application's start-up
                    ' folder, so ValsaNo.dll must sit beside the executable.
                    asmName.CodeBase = (Application.StartupPath & "\" & strAssemblyName & ".dll")
                    asmTempReport = [System].Reflection.Assembly.Load(asmName)
                    frmMatchingEntity = Nothing
                    ' GetType is called with throwOnError and ignoreCase set. A missing type
                    ' therefore throws into the Catch below and its message becomes the row's
                    ' status.
                    objType = asmTempReport.[GetType](strAssemblyName & "." & strTypeName, True, True)

                    If Not objType Is Nothing Then
                        frmMatchingEntity = Activator.CreateInstance(objType)
                        frmMatchingEntity.StartPosition = FormStartPosition.CenterScreen
                        ' CallByName binds late, so these arguments must stay in the exact order
                        ' and count of gf_LoadRJEResult's parameters. A mismatch only fails at run
                        ' time, and the Catch below reports it on the row.
                        CallByName(frmMatchingEntity, "gf_LoadRJEResult", CallType.Method, _
                                   dgResult, cboEntity, cboGroup, _
                                   dtpPeriod, txtAggregateCode.Text, _
                                   chkIsGroup.Checked, _
                                   False, strRemark, strJournalCode, strFinJournalCode)
                        ' The returned text becomes the row status. gf_ProcessData treats an empty
                        ' string as success.
                        strBatchErrorStatus = CallByName(frmMatchingEntity, "gf_LoadWizardResultBatch", CallType.Method)
                        ' The form is disposed after both calls, so each processed row gets a new
                        ' instance.
                        frmMatchingEntity.Dispose()
                    End If
                Else
                    ' With no result rows, the status is left unchanged and the function returns
                    ' its default value.
                    Exit Function
                End If
            End With
        Catch ex As Exception
            strBatchErrorStatus = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Finds an earlier, non-reversal adjustment journal for the same sub group or entity,
    ''' aggregate code and period. It writes its Fin_SOPLInvtAdj_Code and JournalNo into the two
    ''' ByRef strings. When nothing matches, the strings keep the values the caller passed in. The
    ''' function returns False only if an exception occurs.
    ''' </summary>
    Private Function gf_ReversePreviousJournal(ByRef cboGroup As FMerge_LookUp, _
                                            ByRef cboEntity As FMerge_LookUp, _
                                            ByRef sAggregateCode As String, _
                                            ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef sFinJournalCode As String, _
                                            ByRef sJournalCode As String) As Boolean
        Dim dsRecord As New DataSet
        Dim strEntity As String
        Dim strGroup As String
        Dim strSelect As String
        Dim sAggregateCodeRep As String

        Try
            gf_ReversePreviousJournal = True

            ' The side that is not in use stays "0". For example, an entity row with code 45
            ' queries SubGroupCode 0 and EntityCode 45, and ISNULL makes a null stored code match
            ' that 0.
            strGroup = "0"
            strEntity = "0"
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strEntity = cboEntity.Text("Fin_Entity_Main_Code")
            Else
                strGroup = cboGroup.Text("Fin_Entity_Main_Code")
            End If

            ' Single quotes are doubled so an aggregate code containing an apostrophe stays inside
            ' its SQL literal.
            sAggregateCodeRep = sAggregateCode
            sAggregateCodeRep = sAggregateCodeRep.Replace("'", "''")

            ' The join with M_Period keeps journals whose JournalDate falls between the period's
            ' StartDate and EndDate. The Remarks filter drops reversal entries, so only an
            ' original journal is returned. If several match, only the first row returned is used.
            strSelect = "SELECT Fin_SOPLInvtAdj_Code,JournalNo " & _
                        "FROM Trx_SOPLInvtAdj_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "     A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                        "WHERE A.GroupCode='" & clsData.GroupId & "' AND " & _
                        "      ISNULL(SubGroupCode,0) = '" & strGroup & "' AND " & _
                        "      ISNULL(EntityCode,0) = '" & strEntity & "' AND " & _
                        "      AggregateGroupCode = '" & strGroup & "' AND " & _
                        "      AggregateEntityCode = '" & strEntity & "' AND " & _
                        "      AggregateCode = '" & sAggregateCodeRep & "' AND " & _
                        "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                        "      Remarks NOT LIKE '%Reversal of Journal%'"

            dsRecord = clsConnection.gf_ExecuteDataset(strSelect)

            With dsRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinJournalCode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_SOPLInvtAdj_Code"))
                            sJournalCode = clsExtended.IsDBStrNull(.Rows(0).Item("JournalNo"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ReversePreviousJournal = False
        End Try
    End Function

#End Region

#Region "Validate Transaction Security"

    ''' <summary>
    ''' Asks clsData whether the user's group may save (when blnIsSave is True) or delete (when it
    ''' is False) on the BatchSOPLInvAdjTrans form. An exception is passed to the error handler with
    ''' its display flag off and the check returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("BatchSOPLInvAdjTrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("BatchSOPLInvAdjTrans", clsData.UserGroupId)
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

#Region "Process Data Security"
    ''' <summary>
    ''' Same permission pattern for running batch processing on the BatchSOPLInvAdjTrans form. It
    ''' returns False if the check throws.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("BatchSOPLInvAdjTrans", clsData.UserGroupId)
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

#End Region

End Class
