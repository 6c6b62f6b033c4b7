' Sets up the intercompany transaction screen. The wider gf_IntializeForm overload first calls the
' seven-grid overload, which rebuilds the column layouts of the entry grids and binds two entity
' grids. It then loads the summary grid from Trx_Interco_Main and points four FMerge_LookUp combos
' at their queries. Every query is filtered by the shared gCompanyCode or clsData.GroupId and runs
' through clsConnection. gf_InitializeSegmentAllocateVariance rebuilds one lookup's query from the
' entity picked in another, and gf_FilterEntity puts back the entity combo's filter.
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports Microsoft.Office.Interop.Excel
Imports MelbeTor


Partial Public Class clsTrxInterco
    Inherits clsData
    Dim clsCOA_LevelFour As New clsCOA_LevelFour

    ''' <summary>
    ''' The clsData record overrides have empty bodies, so each Boolean one returns the default
    ''' False and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' The parameterless override does nothing; the screen's setup is in the two overloads below.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing
    End Function

    Private pclsCommon As New clsCommon
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Nothing assigns the Boolean result, so it comes back False both after a full setup and after
    ''' a handled error.
    ''' </summary>
    Public Overloads Function gf_IntializeForm( _
        ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
        ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
        ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, _
        ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
        ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
        ByRef cboEntity As DrateTix.FMerge_LookUp, _
        ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
        ByRef cboAggregate As DrateTix.FMerge_LookUp, _
        ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
        ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, _
        ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
        ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            Dim dsSource As New Data.DataSet
            Dim SQLQuery As String


            ' Runs first so the detail, COA and exclusion grids are rebuilt before the summary
            ' grid and combos are filled.
            gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAJournal, dgCOASelect, dgCOAExclude, dgEntityExclude, dgCOALedger)
            SQLQuery = "SELECT Fin_Interco_Code,Fin_Interco_Description, Percentage FROM Trx_Interco_Main WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' " & _
                       "ORDER BY Fin_Interco_Description"

            ' The empty DataSet created above is disposed and replaced by the one
            ' gf_ExecuteDataset returns.
            dsSource.Dispose()
            dsSource = clsConnection.gf_ExecuteDataset(SQLQuery)

            With dgvSummary.dgvData
                .DataSource = dsSource.Tables(0)
                .Refresh()
                ' The hidden code column stays bound, so each summary row still carries its
                ' Fin_Interco_Code while only description and percentage show.
                .Columns("Fin_Interco_Code").Visible = False
                .Columns("Fin_Interco_Description").HeaderText = "Transaction"
                .Columns("Percentage").HeaderText = "% of elimination"
            End With

            'Cbo Entity
            With cboEntity
                'Set ConnectionString
                .ConnectionString = clsConnection.strConnection

                'Set SQL Querry
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                                "FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) " & _
                                "ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' GROUP BY folds an entity's many Trx_Entity_History rows into one row per code,
                ' description and subgroup, so each entity appears once in the list.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"

            End With

            'Cbo Investing Co
            With cboInvestingCo
                'Set ConnectionString
                .ConnectionString = clsConnection.strConnection

                'Set SQL Querry
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description From M_Entity_Main WITH (NOLOCK)  " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' IsGroup='True' restricts the investing-company list to entities flagged as
                ' groups.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"

            End With

            'Cbo Aggregate
            With cboAggregate
                'Set ConnectionString
                .ConnectionString = clsConnection.strConnection

                'Set SQL Querry
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                            "       ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code " & _
                            "FROM Trx_Entity_History WITH (NOLOCK) " & _
                            "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                            "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                ' Same query, filter and grouping as cboEntity, so both combos offer the same
                ' entity list.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"

            End With

            ' Cbo Allocate Segment
            With cboAllocateSegment
                'Set ConnectionString
                .ConnectionString = clsConnection.strConnection

                'Set SQL Querry
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                ' Only system parameters of type IntercoSegment are offered, listed in ParameterID
                ' order.
                .WhereClause = "WHERE ParameterType = 'IntercoSegment' "
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Errors are passed to gclsError with True, and the remaining combos after the failing
            ' step stay unconfigured.
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds every grid from scratch on each call, then binds dgDetailEntry and dgEntityExclude
    ''' to the combined entity and entity-reference list with an added Select checkbox.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef dgCOA As FMerge_DataGridViewEntry, ByRef dgCOAJournal As FMerge_DataGridViewEntry, ByRef dgCOASelect As FMerge_DataGridViewEntry, ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef dgEntityExclude As FMerge_DataGridViewEntry, ByRef dgCOALedger As FMerge_DataGridViewEntry) As Boolean

        Try

            Dim chkColumnCOA As DataGridViewCheckBoxColumn
            Dim chkColumnEntity As DataGridViewCheckBoxColumn
            Dim dsSource As New Data.DataSet
            Dim dsEntity As Data.DataSet

            Dim SQLQuery As String

            ' Clearing rows and columns first lets the method run again on the same grid, and the
            ' fixed indexes 0 to 6 below then refer only to the new columns.
            dgCOA.Rows.Clear()
            dgCOA.Columns.Clear()
            With dgCOA
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Selection Type"
                .Columns(0).Name = "OptionType"
                ' Width is header length times a per-column factor, e.g. "Selection Type" is 14
                ' characters, 14 × 360 = 5040 pixels; the next columns give 21 × 15 = 315 and 14 ×
                ' 21 = 294.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 360
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "In the book of Entity"
                ' Tag holds the key field name for the lookup; the code/description column pairs
                ' share one Tag, entity pairs Fin_Entity_Main_Code and account pairs Fin_COA_Code.
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "BookEntity"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 15
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Dealing Entity"
                .Columns(2).Tag = "Fin_Entity_Main_Code"
                .Columns(2).Name = "DealEntity"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 21
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Account Code"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "AccCode"
                ' Account code and description are the only editable columns in dgCOA; the entity
                ' and selection-type columns are read-only.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Account Description"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Name = "AccDesc"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 9

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Reference Entity"
                .Columns(5).Name = "BookEntityReference"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                .Columns(5).ReadOnly = True
                ' Both hidden columns carry the header "Reference Entity" but distinct Names, so
                ' code must address them by Name.
                .Columns(5).Visible = False

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Reference Entity"
                .Columns(6).Name = "DealEntityReference"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(6).ReadOnly = True
                .Columns(6).Visible = False
            End With

            dgCOAJournal.Rows.Clear()
            dgCOAJournal.Columns.Clear()
            With dgCOAJournal
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "AccountCode"
                ' No multiplier here, so the width is just Len("Account Code") = 12, while the
                ' description column gets 19 × 30 = 570.
                .Columns(0).Width = Len(.Columns(0).HeaderText)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccountDesc"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit "
                .Columns(2).Name = "Debit"
                ' "Debit " includes a trailing space, so it measures 6 like "Credit", and both
                ' columns get 6 × 26 = 156.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Name = "Credit"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 26
            End With

            dgCOALedger.Rows.Clear()
            dgCOALedger.Columns.Clear()
            With dgCOALedger
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "AccCode"
                ' Same 12 and 570 widths as the journal grid's account columns.
                .Columns(0).Width = Len(.Columns(0).HeaderText)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccDesc"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
            End With

            dgCOAExclude.Rows.Clear()
            dgCOAExclude.Columns.Clear()
            With dgCOAExclude
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity I"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "EntityI"
                ' Widths here come to 8 × 20 = 160, 9 × 38 = 342, 12 × 17 = 204 and 19 × 13 = 247.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Entity II"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "EntityII"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 38

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "AccCode"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 17

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Account Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "AccDesc"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 13

                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Exclude all Account Codes"
                .Columns(4).Name = "Exclude"
                ' "Exclude all Account Codes" is 25 characters, 25 × 5 = 125; ReadOnly False keeps
                ' the checkbox toggleable.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 5
                .Columns(4).ReadOnly = False
            End With

            dgCOASelect.Rows.Clear()
            dgCOASelect.Columns.Clear()
            With dgCOASelect
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Entity"
                ' Widths are 6 × 10 = 60 for Entity, 12 × 25 = 300 for the code and 19 × 20 = 380
                ' for the description.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10


                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccountCode"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 25

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Account Description"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "AccountDesc"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 20


            End With
            chkColumnCOA = New DataGridViewCheckBoxColumn
            With chkColumnCOA
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            ' Clearing drops the Select column and bound columns from any earlier run, so a repeat
            ' call does not add a second Select column.
            dgDetailEntry.Columns.Clear()

            ' Set choice of determining Entity
            SQLQuery = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference) AS " & _
                    "    ( " & _
                    "        SELECT Fin_Entity_Main_Code, Description, 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code='" & clsData.GroupId & "' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_EntityReference_Code, Description, 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
                    "        WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "    ) SELECT * FROM tblTemp ORDER BY Description"
            ' The UNION ALL merges entities (EntityReference 'No') with entity references
            ' (EntityReference 'Yes') in one list sorted by Description; both halves filter on
            ' clsData.GroupId, not gCompanyCode.
            dsSource = clsConnection.gf_ExecuteDataset(SQLQuery)

            dsEntity = New Data.DataSet
            ' Running the query a second time gives dgEntityExclude its own DataTable instead of
            ' the one bound to dgDetailEntry.
            dsEntity = clsConnection.gf_ExecuteDataset(SQLQuery)

            With dgDetailEntry
                .DataSource = dsSource.Tables(0)
                .Refresh()
                ' Only the code column is hidden; EntityReference stays visible under its column
                ' name.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
                .Columns.Add(chkColumnCOA)
            End With

            ' A second checkbox column is needed because a DataGridViewColumn instance can belong
            ' to only one grid.
            chkColumnEntity = New DataGridViewCheckBoxColumn
            With chkColumnEntity
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            dgEntityExclude.Columns.Clear()

            With dgEntityExclude
                .DataSource = dsEntity.Tables(0)
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
                .Columns.Add(chkColumnEntity)
            End With

            ' With the grid editable but Description and the code locked, the Select checkbox and
            ' EntityReference remain editable.
            With dgDetailEntry
                .ReadOnly = False
                .Columns("Description").ReadOnly = True
                .Columns("Fin_Entity_Main_Code").ReadOnly = True
                ' RowHeaderSelect selects whole rows from the row header and single cells
                ' elsewhere.
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Reconfigures cboSegmentAllocateVariance for the entity currently shown in cboLookUpData,
    ''' choosing the query by bIsGroup; the combo's query, order and where clause are all replaced
    ''' on each call.
    ''' </summary>
    Public Function gf_InitializeSegmentAllocateVariance(ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, ByRef cboLookUpData As DrateTix.FMerge_LookUp, ByRef bIsGroup As Boolean) As Boolean
        Try
            With cboSegmentAllocateVariance
                .ConnectionString = clsConnection.strConnection
                If bIsGroup Then


                    ' Group case calls the stored procedure with the company code, the selected
                    ' entity code and 'True' as positional arguments.
                    .SetQuerry = "EXEC Finproc_Trx_Hierachy_IntercoSegment " & gCompanyCode & _
                                ", " & cboLookUpData.Text("Fin_Entity_Main_Code") & _
                            ", 'True'"

                    ' OrderBy is emptied because an ORDER BY clause cannot follow an EXEC
                    ' statement.
                    .OrderBy = ""

                Else
                    ' Non-group case lists just the selected entity plus the group's ADJ industry
                    ' row under the fixed code '999999991', both with SubGroup_Code 0.
                    .SetQuerry = ";WITH tblTemp(Fin_Entity_Main_Code, SubGroup_Code, Description) AS " & _
                          "  (  " & _
                          "      SELECT Fin_Entity_Main_Code, 0, Description FROM M_Entity_Main WITH (NOLOCK)  " & _
                          "      WHERE Fin_Entity_Main_Code = '" & cboLookUpData.Text("Fin_Entity_Main_Code") & "'" & _
                          "      UNION ALL  " & _
                          "      SELECT '999999991', 0, Description FROM M_Industries WITH (NOLOCK) " & _
                          "      WHERE GroupCode = '" & gCompanyCode & "' AND IndustriesCode = 'ADJ' " & _
                          "  ) SELECT * FROM tblTemp "
                    .OrderBy = "ORDER BY Fin_Entity_Main_Code "

                End If


                ' Cleared in both branches because each query filters itself, and a where clause
                ' left over from a previous call would otherwise be appended.
                .WhereClause = ""
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Puts cboEntity's WhereClause back to the group filter and grouping set during form setup;
    ''' cboInvest is not read.
    ''' </summary>
    Public Sub gf_FilterEntity(ByRef cboEntity As FMerge_LookUp, ByVal cboInvest As FMerge_LookUp)

        With cboEntity
            'Set SQL Querry
            .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
        End With

    End Sub

End Class
