' Sets up an edit screen for chart-of-accounts mappings. The public gf_IntializeForm overload
' loads the current group's mapping records for the current fiscal year into a summary grid and
' filters the grid to the current period. It then passes the lookups to the private overload. That
' overload gives each lookup its connection, query, where clause, order and display column, and
' copies TransactionYearType into pTransactionYearType for the period label. Both overloads send
' exceptions to gclsError.gf_ErrorHandler instead of rethrowing them.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix

Partial Public Class clsTrxEditCOAMapping
    Inherits clsData

    Private pclsConvertingRuleSetup As New clsConvertingRuleSetup
    Private pclsCommonCode As New clsCommonCode
    ''' <summary>
    ''' Set only when the private initializer runs, so it stays Nothing until gf_IntializeForm has
    ''' been called.
    ''' </summary>
    Public pTransactionYearType As String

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

    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef cboMappingSort As FMerge_LookUp, _
                                      ByRef cboTBType As FMerge_LookUp) As Boolean
        Try

            Dim lstrSQLQuerry As String
            Dim loDataTable As DataTable
            Dim loDataSet As New DataSet

            ' The joins through M_Period and M_Year supply FiscalPeriod and FiscalYear for the
            ' filter. Apostrophes in CurrentYear are doubled so they stay inside the SQL literal.
            ' Casting FiscalPeriod to INT sorts periods numerically, so 2 comes before 10 instead
            ' of after it as text.
            lstrSQLQuerry = "SELECT Fin_EditCOAMapping_Code, A.Code, A.Description, B.Description AS Entity, FiscalPeriod " & _
                            "FROM Trx_EditCOAMapping_Main A WITH (NOLOCK) " & _
                            "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                            "     A.EntityCode = B.Fin_Entity_Main_Code      " & _
                            "INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code  " & _
                            "    INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code" & _
                            " WHERE A.GroupCode = '" & GroupId & "' AND FiscalYear = '" & Replace(CurrentYear, "'", "''") & "'" & _
                            " ORDER BY CAST(FiscalPeriod AS INT), A.Code"


            loDataSet = clsConnection.gf_ExecuteDataset(lstrSQLQuerry)

            With dgvSummary.dgvData
                .DataSource = loDataSet.Tables(0)
                .Refresh()

                ' These names must match the query's column names, or the Columns lookup fails and
                ' the catch block handles the error.
                .Columns("Fin_EditCOAMapping_Code").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Period"

            End With

            ' Checking the filter box shows that the grid starts filtered.
            dgvSummary.chkFilterBy.Checked = True
            loDataTable = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The row filter only hides rows in the DefaultView, so the other periods stay loaded
            ' in the table. For example, CurrentPeriod 3 produces "FiscalPeriod = 3", with the
            ' value left unquoted.
            loDataTable.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = loDataTable

            ' This call sits inside the same Try, so a failure while loading the grid also skips
            ' setting up the lookups.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboMappingSort, cboTBType)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef cboMappingSort As FMerge_LookUp, _
                                      ByRef cboTBType As FMerge_LookUp) As Boolean

        Try

            ' The global value is copied into the field first so the label and any later caller
            ' see the same value.
            pTransactionYearType = TransactionYearType

            With cboEntity

                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, ISNULL(B.SubGroup_Code,'') AS SubGroup_Code FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                             "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                ' GROUP BY turns multiple history rows for one entity into a single lookup entry.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"

            End With

            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pTransactionYearType

            With cboMappingSort
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' Parameter IDs 60 and 70 are left out of the sort choices.
                .WhereClause = "WHERE ParameterType = 'CompareMapSort' AND ParameterID NOT IN ('60','70')"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("50", "ParameterID")
            End With

            With cboTBType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' This uses the same query shape as the sort lookup and differs only in the
                ' ParameterType filter and the ID passed to ReturnID.
                .WhereClause = "WHERE ParameterType = 'EditCOATBType' "
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("100", "ParameterID")
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
