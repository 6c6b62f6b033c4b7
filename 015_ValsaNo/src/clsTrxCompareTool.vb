' Fills a transaction compare screen: the public gf_IntializeForm loads the compare-tool records
' for the current group and fiscal year into a summary grid, then calls the private overload to
' set up the lookup controls. These controls are entity, period, version, mapping sort, two
' level-four account lookups and main category. Each lookup gets a connection string, a query, a
' where clause, an ordering and a return column. The shared gf_IntializecboAccount gives both
' account lookups the same list. The clsData values GroupId, CurrentYear, CurrentPeriod and
' TransactionYearType drive every query and filter.
Imports FMergeBusiness
Imports System.Windows.Forms
Imports DrateTix
Imports RalviRel
Partial Public Class clsTrxCompareTool : Inherits clsData

    Private pclsCOA_LevelFour As New clsCOA_LevelFour
    Private pclsTrxCompareTBBatch As New clsTrxCompareTBBatch
    Private pclsTrxCompareCOABatch As New clsTrxCompareCOABatch
    Private pclsTrxCompareExpectedBatch As New clsTrxCompareExpectedBatch
    Private pclsCommonCode As New clsCommonCode

    ''' <summary>
    ''' Set from clsData.TransactionYearType on each form setup and shown as the period label's
    ''' caption.
    ''' </summary>
    Public pTransactionYearType As String

    ''' <summary>
    ''' The base-class overrides have empty bodies, so Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing.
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
    ''' Controls are passed ByRef and changed in place. Exceptions go to gclsError.gf_ErrorHandler
    ''' instead of reaching the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                     ByRef cboMappingSort As DrateTix.FMerge_LookUp, ByRef cboFilterLevel4 As DrateTix.FMerge_LookUp, _
                                     ByRef cboRedunLevel4 As DrateTix.FMerge_LookUp, ByRef cboMainCat As DrateTix.FMerge_LookUp) As Boolean
        Dim dt As DataTable
        Dim ds As New DataSet
        Dim strSQL As String

        Try
            ' The query reaches the fiscal year through period then year joins. Casting
            ' FiscalPeriod to INT sorts numerically, so period 10 follows 9 rather than 1.
            ' Apostrophes in CurrentYear are doubled so they cannot end the SQL literal.
            strSQL = "SELECT Fin_Compare_Tool_Code, " & _
                         "A.Code, " & _
                         "A.Description, " & _
                         "B.Description AS Entity, " & _
                         "       E.Description AS Version, " & _
                         "FiscalPeriod " & _
                         "FROM Trx_Compare_Tool_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                         "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                         "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                         "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code " & _
                         "     INNER JOIN M_Compare_Version E WITH (NOLOCK) ON A.Fin_CompareVer_Code = E.Fin_CompareVer_Code " & _
                         "WHERE A.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & Replace(clsData.CurrentYear, "'", "''") & "' " & _
                         "ORDER BY CAST(FiscalPeriod AS INT), A.Code"
            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The key column is hidden but stays in the bound table, so row code can still
                ' read it.
                .Columns("Fin_Compare_Tool_Code").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With

            ' The whole year is loaded, but a view filter narrows the rows. For example,
            ' CurrentPeriod 3 gives "FiscalPeriod = 3", so only that period shows while the other
            ' periods stay in the table.
            dgvSummary.chkFilterBy.Checked = True
            dt = DirectCast(dgvSummary.dgvData.DataSource, DataTable)
            dt.DefaultView.RowFilter = "FiscalPeriod = " & clsData.CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dt

            ' Lookups are set up only after the grid succeeds. An exception above jumps to the
            ' Catch, so this call is skipped.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                      ByRef cboMappingSort As DrateTix.FMerge_LookUp, ByRef cboFilterLevel4 As DrateTix.FMerge_LookUp, _
                                       ByRef cboRedunLevel4 As DrateTix.FMerge_LookUp, ByRef cboMainCat As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Copied first because the period label below displays it.
            pTransactionYearType = clsData.TransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Trx_Entity_History can list an entity more than once. The GROUP BY in the where
                ' fragment collapses those to one row per entity, and ISNULL turns a missing
                ' SubGroup_Code into an empty string.
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, ISNULL(B.SubGroup_Code,'') AS SubGroup_Code FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                             "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "'" & _
                             " GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With

            ' The period list comes from the shared clsExtended helper rather than a query written
            ' here.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pTransactionYearType

            With cboVersion
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' The mapping sort options come from M_SystemParameter rows of type CompareMapSort.
            ' They are ordered by ParameterID, and ReturnID is also set on the ParameterID column.
            With cboMappingSort
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CompareMapSort'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("20", "ParameterID")
            End With

            ' Both account lookups use the same query, so the filter list and the redundancy list
            ' offer identical accounts.
            gf_IntializecboAccount(cboFilterLevel4)
            gf_IntializecboAccount(cboRedunLevel4)

            ' Same parameter-table pattern as the mapping sort, but for CompareMainCat and without
            ' a ReturnID setting.
            With cboMainCat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CompareMainCat'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Function gf_IntializecboAccount(ByRef cboAccount As DrateTix.FMerge_LookUp) As Boolean

        Try
            With cboAccount
                .ConnectionString = clsConnection.strConnection
                ' Inner joins up through levels three, two and one keep only level-four accounts
                ' with a complete parent chain.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                ' Accounts whose level-one code is '52' are left out of both account lookups.
                .WhereClause = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND COA_LevelOne_Code <> '52'"
                ' Casting to NUMERIC sorts account codes by value, so "100" follows "99" instead
                ' of "10".
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0)) "
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
