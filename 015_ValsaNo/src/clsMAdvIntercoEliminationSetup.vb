' Sets up an intercompany elimination screen over a shared data base class whose standard record
' overrides are empty here. The widest gf_IntializeForm overload first calls the thirteen-argument
' overload, which hands the nine grids to a further overload and then wires the four lookup
' controls to their queries. The widest overload then loads the summary grid. Every query is
' limited to the current GroupId. Exceptions in either overload go to gclsError.gf_ErrorHandler
' instead of reaching the caller.
Imports DrateTix

Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits FMergeBusiness.clsData

    Dim pclsTrxInterco As New FMergeBusiness.clsTrxInterco
    Dim sPeriodCode As String = "0"

    ''' <summary>
    ''' A Boolean function with no Return statement yields False in Visual Basic, so callers get
    ''' False here without any delete being done.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Callers get Nothing rather than an empty DataSet, so any use of the result must check for
    ''' Nothing first.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Widest overload: it sets up every grid and lookup, then fills dgvSummary with the
    ''' elimination headers for the current group.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgElimination As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                                ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                                ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                                                ByRef dgUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            ' Runs first so that the detail grids and lookups are configured before the summary
            ' grid is bound. Its Boolean result is not checked.
            gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgElimination, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgUserDefinePercentage)

            Dim dataSet As New DataSet
            Dim sSQL As String

            ' Quotes in GroupId are doubled so the value stays inside the SQL literal, so A'B
            ' becomes A''B. NOLOCK reads without shared locks, so uncommitted rows may appear. The
            ' inner join drops any header whose Fin_SubGroupCode has no matching entity.
            sSQL = "SELECT Fin_AdvInterco_Code, Fin_Interco_Description, " & _
                   "A.Fin_SubGroupCode, Description " & _
                   "FROM M_AdvInterco_Elimination_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SubGroupCode = B.Fin_Entity_Main_Code " & _
                   "WHERE Groupcode = '" & Replace(CStr(FMergeBusiness.clsData.GroupId), "'", "''") & "' " & _
                   "ORDER BY Fin_Interco_Description"

            dataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' The table is bound before the column edits below, because those columns only
                ' exist after binding. Their names must match the SELECT list exactly or the
                ' lookups throw.
                .DataSource = dataSet.Tables(0)
                .Refresh()
                ' The key columns stay in the bound rows but are hidden, so the user sees only the
                ' description and the sub group name.
                .Columns("Fin_AdvInterco_Code").Visible = False
                .Columns("Fin_SubGroupCode").Visible = False
                .Columns("Fin_Interco_Description").HeaderText = "Transaction"
                .Columns("Description").HeaderText = "Sub Group"
            End With

        Catch ex As Exception
            ' Any failure here, including one from the nested overload, is reported and swallowed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Middle overload: it passes the nine grids on and then configures the four lookups, which the
    ''' inner call does not receive.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgElimination As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                                ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                                ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                                                ByRef dgUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgElimination, dgCOAExclude, dgEntityExclude, dgUserDefinePercentage)

            With cboInvestingCo
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Each lookup gets its query in separate parts (select, where clause and order
                ' by), and ReturnValue names the Description column.
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                            "From M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                            "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                ' IsGroup='True' limits the investing-company choices to entities flagged as
                ' groups within the current group.
                .WhereClause = "WHERE Group_Code = '" & Replace(CStr(FMergeBusiness.clsData.GroupId), "'", "''") & "' " & _
                               "AND IsGroup='True' "

                .OrderBy = "ORDER BY M_Entity_Details.Description"

                .ReturnValue = "Description"
            End With

            With cboAggregate
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' ISNULL replaces a null SubGroup_Code so the column never holds NULL.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                             "       ISNULL(M_Entity_Main.SubGroup_Code," & "'" & "" & "'" & ") AS SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                ' GROUP BY is appended to the where clause so that an entity with several history
                ' rows appears once. It has to come before the separate ORDER BY part.
                .WhereClause = "WHERE Group_Code = '" & Replace(CStr(FMergeBusiness.clsData.GroupId), "'", "''") & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

                .OrderBy = "ORDER BY M_Entity_Main.Description"

                .ReturnValue = "Description"
            End With

            With cboAllocateSegment
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "

                ' Segment options are filtered only by parameter type, not by GroupId, so every
                ' group sees the same list.
                .WhereClause = "WHERE ParameterType = 'IntercoSegment' "

                .OrderBy = "ORDER BY ParameterID"

                .ReturnValue = "Description"
            End With

            With cboTaxRateCategory
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_TaxRateCode, Code, Description FROM M_TaxRate_Main WITH (NOLOCK) "

                ' Tax rate categories are restricted to the current group, with its quotes doubled
                ' as in the other filters.
                .WhereClause = "WHERE GroupCode = '" & Replace(CStr(FMergeBusiness.clsData.GroupId), "'", "''") & "'"

                .OrderBy = "ORDER BY Code"

                .ReturnValue = "Description"
            End With
            ' Called last and only if every lookup was configured without an exception, since a
            ' throw jumps straight to the Catch.
            gs_InitializePeriodCode()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
