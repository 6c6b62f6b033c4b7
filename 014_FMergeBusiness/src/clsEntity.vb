' Loads, reads and deletes entity (company) records for the current group, which gCompanyCode
' sets. The form-setup overloads do three jobs: they fill a summary grid, they hand query
' fragments and strConnection to lookup controls, and they bind country and industry grids that
' end in an editable "Select" check column. The gf_RetrieveRecord overloads pick a query by a case
' key or sum investment figures, and most of them bind the entity code through
' lf_ExecuteEntityDataset. Deletion must run in order: begin the transaction, write the audit row,
' run the stored procedure, then commit, with a rollback on audit failure or on any exception.
Imports FMergeSecurity
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Partial Public Class clsEntity
    Inherits clsData
    Private pclsWSetupEntity As New clsWSetupEntity
    Private pclsTrxEntityImmediateHoliding As New clsTrxEntityImmediateHoliding
    Private pclsMShareOfPercentageFormula As New clsMShareOfPercentageFormula
    Private gclsSecurity As New clsSecurity
    Public pgTransactionYearType As String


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
    ''' Sets up the whole entity form in one pass. It caps the two short-name lengths, loads the
    ''' summary grid, configures four lookups, rebinds three selection grids, picks default combo
    ''' entries and prepares both association-segment lookups. Any exception, such as a missing
    ''' column name, goes to gclsError and stops the remaining steps.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                              ByRef cbogroup As FMerge_LookUp, _
                                              ByRef cboEntityType As FMerge_LookUp, _
                                              ByRef cboInvestingCompanyName As FMerge_LookUp, _
                                              ByRef dgvRegion As FMerge_DataGridView, _
                                              ByRef dgvCountry As FMerge_DataGridView, _
                                              ByRef dgvBusinessType As FMerge_DataGridView, _
                                              ByRef cboDefaultCustLoc As ComboBox, _
                                              ByRef cboDefaultCustAssets As ComboBox, _
                                              ByRef cboDefaultBusiness As ComboBox, _
                                              ByRef txtShortName As FMerge_TextBox, _
                                              ByRef txtGroupShortName As FMerge_TextBox, _
                                              ByRef cboCurrency As FMerge_LookUp, _
                                              ByRef cboAssoSOPF As FMerge_LookUp, _
                                              ByRef cboSOPLAsso As FMerge_LookUp) As Boolean

        Try
            Dim sqlDs As New DataSet
            Dim sSql As String

            txtShortName.MaxLength = MaxLenEntityCompanyShortName
            txtGroupShortName.MaxLength = MaxLenEntityGroupShortName

            ' Gives one row per entity of the current group, built from the history row that is
            ' both on the latest TrxDate and the highest open EntityHistoryCode. An entity whose
            ' open rows are code 5 (older date) and code 3 (newest date) fails both tests at once
            ' and is not listed. The INNER JOIN to M_EntityType on B also drops entities with no
            ' history. GroupName shows '-' when no details row exists.
            sSql = "SELECT A.Fin_Entity_Main_Code," & _
            "A.Group_Code, " & _
            "EntityFrontCode, " & _
            "A.Description, " & _
            "A.IsGroup, " & _
            "ISNULL(C.Description,'-') AS GroupName,        " & _
            "D.Description AS EntityType, " & _
            "B.Imediate_Holding_Company_Code, " & _
            "B.TrxDate " & _
            "FROM M_Entity_Main A WITH (NOLOCK) " & _
            "LEFT JOIN Trx_Entity_History B WITH (NOLOCK) ON      " & _
            "A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code      " & _
            "LEFT JOIN M_Entity_Details C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code      " & _
            "INNER JOIN M_EntityType D WITH (NOLOCK) ON D.EntityTypeCode = B.EntityTypeCode " & _
            "WHERE A.Group_Code = '" & gCompanyCode & "' AND       " & _
            "B.TrxDate=(SELECT Max(TrxDate) FROM Trx_Entity_History WITH (NOLOCK)                  WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code) AND       " & _
            "B.EntityHistoryCode= (SELECT MAX(EntityHistoryCode) FROM Trx_Entity_History WITH (NOLOCK)                             WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code AND EndDate IS NULL) " & _
            "ORDER BY A.EntityFrontCode"

            sqlDs = gf_ExecuteDataset(sSql)
            ' The column names used below come from the query's aliases. If one is renamed,
            ' Columns(name) yields Nothing and the next property set throws into the catch block.
            dgvSummary.dgvData.DataSource = (sqlDs.Tables(0))
            dgvSummary.dgvData.Refresh()

            ' The key and date columns are only hidden, so their values stay in the bound rows and
            ' can still be read from the selected row.
            With dgvSummary.dgvData
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("EntityFrontCode").HeaderText = "Company ID"
                .Columns("EntityFrontCode").Width = 100

                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"
                .Columns("IsGroup").Width = 40
                .Columns("EntityType").Width = 50
                .Columns("GroupName").Width = 200
                .Columns("Description").Width = 240
            End With


            ' Only query pieces are assigned here, not data. The join to M_Entity_Details keeps
            ' only entities with a details row, and IsGroup='True' limits the list to group-level
            ' entities of this company.
            With cbogroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Main.Description " & _
                            "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                            "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code"
                .WhereClause = "Where Group_Code = '" & gCompanyCode & "' AND IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboEntityType
                .ConnectionString = strConnection
                .SetQuerry = "SELECT EntityTypeCode,Description From M_EntityType WITH (NOLOCK)"
                ' No OrderBy is set on this lookup, so the ORDER BY rides inside WhereClause.
                ' Types 5 and 6 are excluded here, while the single-lookup overload below excludes
                ' only 6.
                .WhereClause = "WHERE EntityTypeCode NOT IN (5, 6) ORDER BY Description" 'problem entity type master
                .ReturnValue = "Description"
            End With

            ' Same group filter as cbogroup but without the details join or an ordering, so group
            ' entities lacking a details row still appear.
            With cboInvestingCompanyName
                .ConnectionString = strConnection
                .SetQuerry = "SELECT FIn_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code = '" & gCompanyCode & "' AND IsGroup='True'"
                .ReturnValue = "Description"
            End With

            With cboCurrency
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_CurrencyCode,CurrencyCode,Description FROM M_Currency WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With


            ' Clearing before rebinding removes the "Select" column added on an earlier call.
            ' Without it, each call would append another check column next to the regenerated data
            ' columns.
            dgvRegion.Columns.Clear()
            sqlDs.Dispose()

            ' Lists countries attached to this company's regions of type 'CL', plus the country
            ' whose CountryCode is 'DS'. UNION ALL keeps duplicates, so 'DS' shows twice if a 'CL'
            ' region also contains it.
            sSql = ";WITH tblTemp(Fin_CountryCode, Description) AS " & _
                  "  ( " & _
                  "        SELECT C.Fin_CountryCode, C.Description " & _
                  "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode = B.Fin_RegionCode " & _
                  "        INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode " & _
                  "        WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CL' " & _
                  "        UNION ALL " & _
                  "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS' " & _
                  "  ) SELECT * FROM tblTemp ORDER BY Description"

            sqlDs = gf_NewExecuteDataset(sSql)
            dgvRegion.DataSource = (sqlDs.Tables(0))
            dgvRegion.Refresh()

            With dgvRegion
                ' The check column is added after binding, so it is the last column. It is
                ' two-state, and it is the only column left editable once Description is locked
                ' below.
                Dim cmbColumn As New DataGridViewCheckBoxColumn
                cmbColumn.HeaderText = "Select"
                cmbColumn.Name = "Select"
                cmbColumn.ThreeState = False
                cmbColumn.ReadOnly = False
                .Columns.Add(cmbColumn)
            End With

            dgvCountry.Columns.Clear()
            sqlDs.Dispose()
            ' Same shape as the region query but filtered on region type 'CA'; its result feeds
            ' dgvCountry.
            sSql = ";WITH tblTemp(Fin_CountryCode, Description) AS " & _
                  "  ( " & _
                  "    SELECT C.Fin_CountryCode,C.Description " & _
                  "    FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode = B.Fin_RegionCode " & _
                  "    INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode " & _
                  "    WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CA' " & _
                  "    UNION ALL " & _
                  "    SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS' " & _
                  "  ) SELECT * FROM tblTemp ORDER BY Description"

            sqlDs = gf_NewExecuteDataset(sSql)
            dgvCountry.DataSource = (sqlDs.Tables(0))
            dgvCountry.Refresh()

            With dgvCountry
                Dim cmbColumn As New DataGridViewCheckBoxColumn
                cmbColumn.HeaderText = "Select"
                cmbColumn.Name = "Select"
                cmbColumn.ThreeState = False
                cmbColumn.ReadOnly = False
                .Columns.Add(cmbColumn)
            End With

            dgvBusinessType.Columns.Clear()
            sqlDs.Dispose()
            ' Industries of this company except the codes UNA, UNC and ADJ, ordered by name.
            sSql = "SELECT Fin_IndustriesCode,Description FROM M_Industries WITH (NOLOCK) " & _
                  "WHERE GroupCode='" & gCompanyCode & "' AND IndustriesCode NOT IN ('UNA','UNC','ADJ') " & _
                  "ORDER BY Description"
            sqlDs = gf_ExecuteDataset(sSql)
            dgvBusinessType.DataSource = (sqlDs.Tables(0))
            dgvBusinessType.Refresh()

            With dgvBusinessType
                Dim cmbColumn As New DataGridViewCheckBoxColumn
                cmbColumn.HeaderText = "Select"
                cmbColumn.Name = "Select"
                cmbColumn.ThreeState = False
                cmbColumn.ReadOnly = False
                .Columns.Add(cmbColumn)
            End With

            ' The grid is opened for editing only so the check boxes can be toggled. Description
            ' is locked, and the hidden Fin_CountryCode stays readable for the ticked rows.
            With dgvRegion
                .ReadOnly = False
                .Columns("Fin_CountryCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Country"
            End With

            With dgvCountry
                .ReadOnly = False
                .Columns("Fin_CountryCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Country"
            End With

            With dgvBusinessType
                .ReadOnly = False
                .Columns("Fin_IndustriesCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Industry"
            End With

            ' Index 0 selects each combo's first item. A combo with no items throws
            ' ArgumentOutOfRangeException, which lands in the catch block.
            cboDefaultCustLoc.SelectedIndex = 0
            cboDefaultCustAssets.SelectedIndex = 0
            cboDefaultBusiness.SelectedIndex = 0

            ' Both association combos get the same AssoSegment query, so they offer identical
            ' choices.
            Call gf_IntializeAssoSegment(cboAssoSOPF)
            Call gf_IntializeAssoSegment(cboSOPLAsso)

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lighter setup for forms needing only the entity-type lookup. It excludes type 6 alone, so
    ''' type 5 is selectable here, unlike the full form setup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntityType As FMerge_LookUp) As Boolean
        Try
            With cboEntityType
                .ConnectionString = strConnection
                .SetQuerry = "SELECT EntityTypeCode,Description From M_EntityType WITH (NOLOCK)"
                .WhereClause = "WHERE EntityTypeCode NOT IN (6) ORDER BY Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points a lookup at the system parameters of type 'AssoSegment', ordered by ID. It then calls
    ''' ReturnID with "1" and the ParameterID column name.
    ''' </summary>
    Private Function gf_IntializeAssoSegment(ByRef cboObj As FMerge_LookUp) As Boolean
        Try

            With cboObj
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'AssoSegment' ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
            cboObj.ReturnID("1", "ParameterID")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on the sType text, which must match exactly, e.g. "Case1". Cases 2 to 4 key on
    ''' MainCode and the rest on sFinEntityMainCode through the bound parameter. Any other value,
    ''' "Case7" included, falls past every branch and returns the Nothing set first. Exceptions also
    ''' return Nothing after gclsError handles them.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinEntityMainCode As String, _
                                      ByRef sType As String, _
                                      ByRef MainCode As Integer, _
                                      ByRef sIsGroup As Boolean, _
                                      ByVal chkShowAll As CheckBox, _
                                      ByRef dgv As FMerge_DataGridView, _
                                        Optional ByRef sSubGroup As String = "") As DataSet

        Try

            gf_RetrieveRecord = Nothing
            Dim sSql As String = ""

            If sType = "Case1" Then

                ' Full main, history and details columns for one entity, using the same
                ' latest-date plus highest-open-code rule as the summary grid. It returns an empty
                ' table when those two pick different history rows or when no history exists.
                sSql = "SELECT * FROM M_Entity_Main A WITH (NOLOCK) " & _
                    "INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON      " & _
                    "A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code      " & _
                    "LEFT JOIN M_Entity_Details C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                    "WHERE A.Fin_Entity_Main_Code = @Fin_Entity_Main_Code AND       " & _
                    "B.Fin_Entity_Main_Code  = @Fin_Entity_Main_Code AND       " & _
                    "A.Group_Code = '" & gCompanyCode & "' AND       " & _
                    "B.TrxDate=(SELECT MAX(TrxDate) FROM Trx_Entity_History X WITH (NOLOCK)                  " & _
                    "WHERE X.Fin_Entity_Main_Code=A.Fin_Entity_Main_Code) AND       " & _
                    "B.EntityHistoryCode= (SELECT MAX(EntityHistoryCode) FROM Trx_Entity_History X WITH (NOLOCK)                             " & _
                    "WHERE X.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code AND EndDate IS NULL)"

                Return lf_ExecuteEntityDataset(sSql, sFinEntityMainCode)

            ElseIf sType = "Case2" Then

                ' Refreshes dgv through RetrieveContryBusiness with the same case key and the
                ' show-all flag before reading. It then returns this entity's country-asset rows;
                ' Cases 3 and 4 do the same for locations and industries.
                RetrieveContryBusiness(chkShowAll, "Case2", MainCode, dgv)
                sSql = "SELECT * FROM M_Entity_Details_Country_Assets WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & MainCode & "'"
                Return clsConnection.gf_ExecuteDataset(sSql)

            ElseIf sType = "Case3" Then
                RetrieveContryBusiness(chkShowAll, "Case3", MainCode, dgv)
                sSql = "SELECT * FROM M_Entity_Details_Country_Location WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & MainCode & "'"
                Return clsConnection.gf_ExecuteDataset(sSql)

            ElseIf sType = "Case4" Then
                RetrieveContryBusiness(chkShowAll, "Case4", MainCode, dgv)

                sSql = "SELECT * FROM M_Entity_Details_Industries WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & MainCode & "'"

                Return clsConnection.gf_ExecuteDataset(sSql)

            ElseIf sType = "Case5" Then

                ' Lists the entity's investing companies with each one's description. The
                ' correlated subquery yields NULL if the code has no M_Entity_Main row, and the
                ' ISNULL(...,0)<>0 test drops rows whose Investing_Company is NULL or 0.
                sSql = "SELECT A.Investing_Company,        " & _
                        "(SELECT Description FROM M_Entity_Main B WITH (NOLOCK)         " & _
                        "WHERE B.Fin_Entity_Main_Code = A.Investing_Company) AS Description " & _
                        "FROM Trx_Investing_Company A WITH (NOLOCK) WHERE A.Fin_Entity_Main_Code  = @Fin_Entity_Main_Code AND ISNULL(A.Investing_Company,0)<>0"

                Return lf_ExecuteEntityDataset(sSql, sFinEntityMainCode)

            ElseIf sType = "Case6" Then

                ' Get the total number of shares issued.
                sSql = "SELECT ISNULL(SUM(TotalShareIssued),0) AS TotalShareIssued " & _
                        "FROM M_Entity_TotalShareIssued WITH (NOLOCK) WHERE Fin_Entity_Main_Code  = @Fin_Entity_Main_Code"

                ' An aggregate without GROUP BY returns exactly one row, so callers get
                ' TotalShareIssued = 0 rather than an empty table when no rows exist.
                Return lf_ExecuteEntityDataset(sSql, sFinEntityMainCode)

            ElseIf sType = "Case8" Then

                ' Finds entities whose history names this entity as the immediate holding company.
                ' Every matching history row is joined, not just the latest, so a subsidiary can
                ' appear more than once.
                sSql = "SELECT * FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                       "M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code " & _
                       "WHERE M_Entity_Main.Group_Code= '" & gCompanyCode & "' AND Imediate_Holding_Company_Code = @Fin_Entity_Main_Code "

                Return lf_ExecuteEntityDataset(sSql, sFinEntityMainCode)

            ElseIf sType = "Case9" Then
                ' Latest investment cost rate: newest TrxDate first, and among equal dates the
                ' highest InvestingCompanyCode. It returns an empty table when the entity has no
                ' investing rows.
                sSql = "SELECT TOP 1 InvestmentCostRate FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_Entity_Main_Code = @Fin_Entity_Main_Code ORDER BY TrxDate DESC, InvestingCompanyCode DESC"

                Return lf_ExecuteEntityDataset(sSql, sFinEntityMainCode)

            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sums shares, associate cost and forex cost from Trx_Investing_Company and returns them
    ''' through the ByRef arguments. For example, rows with 100 and 250 shares give 350. Only the
    ''' share count is reset to 0 first, so on an exception the two cost arguments keep whatever the
    ''' caller passed in.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinEntityMainCode As String, _
                                      ByRef RetrieveNoofShared As Decimal, _
                                      ByRef decNoOfEnitityAssociateCost As Decimal, _
                                      ByRef dNoOfForexInvestmentCost As Double) As Boolean

        Try
            Dim sqlDs As DataSet
            Dim sSql As String
            RetrieveNoofShared = 0

            sSql = "SELECT ISNULL(SUM(NoOfSharePurchased),0) AS NoOfSharePurchased, " & _
                "       ISNULL(SUM(EntityAssociateCost),0) AS NoOfEntityAssociateCost, " & _
                "       ISNULL(SUM(ForexInvestmentCost),0) AS NoofForexInvestmentCost FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_Entity_Main_Code=@Fin_Entity_Main_Code"


            sqlDs = lf_ExecuteEntityDataset(sSql, sFinEntityMainCode)
            ' The aggregate query yields one row even with no matches, so this check passes
            ' whenever the query ran, and the ISNULL wrappers make the values 0 rather than
            ' DBNull.
            If sqlDs.Tables(0).Rows.Count > 0 Then
                With sqlDs.Tables(0)
                    ' CDbl converts the database value to Double, which is then narrowed
                    ' implicitly into the Decimal argument.
                    RetrieveNoofShared = CDbl(.Rows(0)("NoOfSharePurchased"))
                    decNoOfEnitityAssociateCost = CDbl(.Rows(0)("NoOfEntityAssociateCost"))
                    dNoOfForexInvestmentCost = .Rows(0)("NoofForexInvestmentCost")
                End With
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Function lf_ExecuteEntityDataset(ByVal sSql As String, ByVal sFinEntityMainCode As String) As DataSet
        Dim ds As New DataSet
        Using sqlConn As New SqlConnection(strConnection)
            Using sqlCmd As New SqlCommand(sSql, sqlConn)
                sqlCmd.Parameters.Add("@Fin_Entity_Main_Code", SqlDbType.VarChar).Value = If(sFinEntityMainCode, String.Empty)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    sqlDa.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' Sets the total investment cost text to associate cost times exchange rate, each first passed
    ''' through clsExtended.IsDBNumberNull. For example, 1000 and 3.5 give 3500, formatted by
    ''' clsExtended.FormatNumber with False. An exception returns False without reaching gclsError.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef txtEntityAssociateCost As FMerge_NumberBox, ByRef txtExhangeRate As FMerge_NumberBox, _
                                      ByRef txtTotalInvestmentCost As FMerge_NumberBox) As Boolean

        Try


            txtTotalInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtEntityAssociateCost.Text) _
                                          * clsExtended.IsDBNumberNull(txtExhangeRate.Text), False)

        Catch ex As Exception
            Return CType(Nothing, Boolean)
        End Try

    End Function

    ''' <summary>
    ''' main function to delete
    ''' </summary>
    ''' <param name="sFinEntityMainCode"></param>
    ''' <param name="sFormName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_DeleteRecord(ByRef sFinEntityMainCode As String, ByRef sFormName As String) As Boolean
        Try

            ' The transaction must start before the audit insert so that an audit failure can roll
            ' back and leave no trace.
            gf_BeginTrans()

            Dim Desc As String = ""
            Dim strDesc As String = ""
            Dim sSqlStoredProc As String = "Movement_Entity_Delete"
            ' Both parameters are typed Int, so the group code and the string entity code are
            ' converted when the procedure runs. A non-numeric code fails there, goes to the catch
            ' block and is rolled back.
            Dim sqlAddParam2 As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlAddParam1 As SqlParameter = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)

            sqlAddParam2.Value = gCompanyCode
            sqlAddParam1.Value = sFinEntityMainCode

            ' Reads the entity's current descriptions into Desc and strDesc before anything is
            ' removed. They go into the audit row as its fifth and ninth arguments.
            gf_RetrieveExistingDesc(sFinEntityMainCode, Desc, strDesc)
            If Not gf_AuditTrialInsert(sFormName, "", "", "", Desc, "", "", "", strDesc, _
                            "", "", "", "", "", "Delete", True, "") Then
                gf_RollbackTrans()
                Return False
            End If

            ' The group-code parameter is passed before the entity-code parameter. Commit follows
            ' whatever the call returns, and only an exception leads to rollback, with the method
            ' then returning False.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProc, sqlAddParam2, sqlAddParam1)
            gf_CommitTrans()
            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RollbackTrans()
        End Try
    End Function

End Class
