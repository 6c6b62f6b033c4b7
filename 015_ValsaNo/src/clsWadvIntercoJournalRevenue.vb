' Drives an advance-intercompany elimination journal screen: it sets up its lookups, picks default
' segment values for an account, builds journal lines in a grid and totals them into debit and
' credit boxes. gf_IntializeForm gives each lookup its connection, query, filter and sort, all
' scoped to the current group. The journal methods later read columns such as Fin_AdvInterco_Code,
' Fin_Entity_Main_Code and Fin_Period_Code from those lookups. The two generate methods call
' private functions that choose and run a stored procedure, copy the result rows into dgResult and
' add up its Debit and Credit columns. The two business-class fields are shared across methods:
' pclsJournal answers the unclassified/unallocated checks, and pclsWIntercoJournal supplies
' default segments and fills the saved journal grid.
Imports System.Windows.Forms

Public Class clsWadvIntercoJournalRevenue

    ''' <summary>
    ''' Holds the transaction year type copied from clsData by gf_IntializeForm, which also shows it
    ''' in the period label; it stays empty until that call.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only for gf_CheckUnClassifiedUnallocated, which gates whether the segment defaults (4,
    ''' 5 and 6) are looked up.
    ''' </summary>
    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    ''' <summary>
    ''' Supplies the unclassified/unallocated segment defaults, the per-row default segment lookups
    ''' and the loading of saved adjustment rows into the journal grid.
    ''' </summary>
    Dim pclsWIntercoJournal As New FMergeBusiness.clsWIntercoJournal

    ''' <summary>
    ''' Configures every lookup on the form against the current group, then loads the period lookup.
    ''' cboAccCode may be Nothing and is then skipped, but the other lookups and lblPeriod are used
    ''' without a check.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboType As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntitySec As DrateTix.FMerge_LookUp, _
                                     ByRef cboAccCode As DrateTix.FMerge_LookUp) As Boolean
        ' Read before the lookups are set up, so the label assignment at the end shows the current
        ' value.
        pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

        With cboType
            .ConnectionString = FMergeBusiness.clsConnection.strConnection
            ' Lists the elimination types of the current group;
            ' gf_initializeAdjVarianceDefaultSegmentControl and the report functions later read
            ' Fin_AdvInterco_Code from the chosen row.
            .SetQuerry = "SELECT Fin_AdvInterco_Code, Fin_Interco_Description FROM M_AdvInterco_Elimination_Main WITH (NOLOCK)"
            .WhereClause = "WHERE Groupcode='" & FMergeBusiness.clsData.GroupId & "'"
            .OrderBy = "ORDER BY Fin_Interco_Description"
            .ReturnValue = "Fin_Interco_Description"
        End With

        With cboEntity
            .ConnectionString = FMergeBusiness.clsConnection.strConnection
            ' Merges real entities and entity references into one list whose key is the code plus
            ' "|No" or "|Yes". For example, entity 12 becomes "12|No" and reference 7 becomes
            ' "7|Yes". The report functions split this key on "|" to fill the entity id and the
            ' reference flag.
            .SetQuerry = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS   " & _
                     "(       SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, CAST('False' AS BIT), 'No'       FROM M_Entity_Main WITH (NOLOCK)       WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "'       UNION ALL       " & _
                     "SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes'       FROM M_EntityReference WITH (NOLOCK)       " & _
                     "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'   ) SELECT * FROM tblTemp"
            ' The group filter sits inside the CTE, so no outer WHERE is added; the leading
            ' semicolon ends any earlier statement, as T-SQL requires before a WITH clause.
            .WhereClause = ""
            ' EntityReference is a bit, so ascending order lists real entities (False) before
            ' references (True), each sorted by description.
            .OrderBy = "ORDER BY EntityReference, Description"
            .ReturnValue = "Description"
        End With

        With cboEntitySec
            .ConnectionString = FMergeBusiness.clsConnection.strConnection
            ' Lists only entities that have rows in Trx_Entity_History; the GROUP BY placed after
            ' the filter collapses the many history rows of one entity into a single entry.
            .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) " & _
                                    "Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
            .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & _
                                    "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        With cboGroup
            .ConnectionString = FMergeBusiness.clsConnection.strConnection
            ' Offers only entities flagged IsGroup, with their detail description; a choice here
            ' takes precedence over cboEntitySec when segment defaults are looked up.
            .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                         " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
            .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND IsGroup='True' "
            .OrderBy = "ORDER BY M_Entity_Details.Description"
            .ReturnValue = "Description"
        End With

        ' The account lookup is optional, so a caller that has no account field can pass Nothing.
        If Not cboAccCode Is Nothing Then
            With cboAccCode
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The inner joins list a level-four account only when its full chain up to level
                ' one exists.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" & _
                                " FROM M_COA_LevelFour" & _
                                " INNER JOIN M_COA_LevelThree WITH (NOLOCK)" & _
                                " ON" & _
                                "      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                                "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK)" & _
                                " ON" & _
                                "      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                                "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK)" & _
                                " ON" & _
                                "      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Leaves out the current P&L account; gCurrentPL is concatenated without quotes,
                ' so it is compared as a number.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND M_COA_LevelFour.Fin_COA_Code<> " & FMergeBusiness.clsData.gCurrentPL & " "
                ' Sorts account codes numerically, so "20" comes before "100". Any COA_Code that
                ' cannot be cast to NUMERIC makes the query raise an error.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC)"
                .ReturnValue = "Description"
            End With
        End If

        ' Load First ComboBox With Default Value
        Call FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

        ' Shows the year type captured at the start of the method.
        lblPeriod.Text = pgTransactionYearType
    End Function

    ''' <summary>
    ''' Sets default business segment, customer location and customer assets for the account chosen
    ''' in cboAccCode. Each default first comes from the business class. It is then replaced by an
    ''' entity, industry or country value when the account fails both unclassified/unallocated
    ''' checks. Returns True, or False after the error handler runs.
    ''' </summary>
    Public Function gf_initializeAdjVarianceDefaultSegmentControl(ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                                                   ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                                   ByRef cboEntitySec As DrateTix.FMerge_LookUp, _
                                                                   ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                                                   ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                                                   ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, _
                                                                   ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Preset to True so that only the Catch block has to change the result.
            gf_initializeAdjVarianceDefaultSegmentControl = True
            Dim sFinCOACode As String
            ' The internal account id of the selected row; when no account is chosen it is empty
            ' and the whole body is skipped, leaving the three segment lookups untouched.
            sFinCOACode = FMergeBusiness.clsExtended.IsDBStrNull(cboAccCode.Text("Fin_COA_Code"))
            Dim sAllocateSegmentVariance As String = ""
            Dim dsResult As New DataSet
            Dim dsIndustries As New DataSet
            If sFinCOACode <> "" Then
                'get the default business segment
                pclsWIntercoJournal.gf_GetUnClassifiedUnallocatedSegment(sFinCOACode, 4, cboBusinessSegment)
                ' Segment numbers 4, 5 and 6 pair with business segment, customer location and
                ' customer assets here and in the checks below.
                pclsWIntercoJournal.gf_GetUnClassifiedUnallocatedSegment(sFinCOACode, 5, cboCustomerLocation)
                pclsWIntercoJournal.gf_GetUnClassifiedUnallocatedSegment(sFinCOACode, 6, cboCustomerAssets)

                Dim sQuery As String = ""
                ' Reads the chosen type's AllocateSegmentVariance setting; it decides where each
                ' default below comes from.
                sQuery = "SELECT AllocateSegmentVariance FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) WHERE Groupcode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                        "      Fin_AdvInterco_Code = '" & cboType.Text("Fin_AdvInterco_Code") & "'"
                dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                With dsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Stays empty when the type has no row, which sends the later
                                ' branches to the group/entity case.
                                sAllocateSegmentVariance = .Rows(0).Item("AllocateSegmentVariance")
                            End If
                        End With
                    End If
                End With
                ' Both checks must return False before the business-segment default from
                ' gf_GetUnClassifiedUnallocatedSegment is overridden below.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) = False Then
                    If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) = False Then
                        ' Base query returning the entity's BusinessSegment, with 0 when it is
                        ' null; the branch below appends the entity filter or replaces the query.
                        sQuery = "SELECT ISNULL(BusinessSegment,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND "
                        ' Three cases: a non-empty setting other than 999999991 is used as an
                        ' entity code; exactly 999999991 switches to the group's industry coded
                        ' 'ADJ'; an empty setting falls back to the chosen group, or else the
                        ' secondary entity.
                        If sAllocateSegmentVariance <> "" And sAllocateSegmentVariance <> "999999991" Then
                            ' Entity
                            sQuery = sQuery & "Fin_Entity_Main_Code='" & sAllocateSegmentVariance & "'"
                        ElseIf sAllocateSegmentVariance <> "" And sAllocateSegmentVariance = "999999991" Then
                            ' Industry
                            sQuery = "SELECT Fin_IndustriesCode AS BusinessSegment FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND IndustriesCode = 'ADJ'"
                        Else
                            ' Group
                            If cboGroup.Text <> "" Then
                                ' A chosen group wins over the secondary entity.
                                sQuery = sQuery & "Fin_Entity_Main_Code='" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                            Else
                                ' Used only when no group is chosen; if the secondary entity is
                                ' also empty, the filter compares against an empty code.
                                sQuery = sQuery & "Fin_Entity_Main_Code='" & cboEntitySec.Text("Fin_Entity_Main_Code") & "'"
                            End If
                        End If
                        ' The earlier DataSet is disposed before the variable is reused for the
                        ' segment query.
                        dsResult.Dispose()
                        dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                        With dsResult
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' Confirms that the returned id exists as an industry in
                                        ' this group before selecting it. A 0 from ISNULL selects
                                        ' something only if an industry with that id exists, so
                                        ' otherwise the earlier default stays.
                                        sQuery = "SELECT Fin_IndustriesCode FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                                "      Fin_IndustriesCode ='" & .Rows(0).Item(0) & "'"
                                        dsIndustries.Dispose()
                                        dsIndustries = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                                        If dsIndustries.Tables.Count > 0 Then
                                            If dsIndustries.Tables(0).Rows.Count > 0 Then
                                                ' Passes the confirmed key and its column name to
                                                ' the lookup's ReturnID.
                                                cboBusinessSegment.ReturnID(dsIndustries.Tables(0).Rows(0).Item("Fin_IndustriesCode"), "Fin_IndustriesCode")
                                            End If
                                        End If
                                    End If
                                End With
                            End If
                        End With
                    End If
                End If

                ' Same gating and three-way choice as for the business segment, applied to
                ' customer location.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) = False Then
                    If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) = False Then
                        ' Base query returning the entity's CustomerLocation, with 0 when it is
                        ' null.
                        sQuery = "SELECT ISNULL(CustomerLocation,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND "
                        ' An entity code in the setting picks that entity's location; 999999991
                        ' picks the country coded 'ADJ', with no group filter.
                        If sAllocateSegmentVariance <> "" And sAllocateSegmentVariance <> "999999991" Then
                            ' Entity
                            sQuery = sQuery & "Fin_Entity_Main_Code='" & sAllocateSegmentVariance & "'"
                        ElseIf sAllocateSegmentVariance <> "" And sAllocateSegmentVariance = "999999991" Then
                            ' Industry
                            sQuery = "SELECT Fin_CountryCode AS CustomerLocation FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'ADJ'"
                        Else
                            ' Group
                            If cboGroup.Text <> "" Then
                                ' Group first, as for the business segment.
                                sQuery = sQuery & "Fin_Entity_Main_Code='" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                            Else
                                ' Secondary entity used when no group is chosen.
                                sQuery = sQuery & "Fin_Entity_Main_Code='" & cboEntitySec.Text("Fin_Entity_Main_Code") & "'"
                            End If
                        End If
                        ' The previous result is disposed before the location query runs.
                        dsResult.Dispose()
                        dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                        With dsResult
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' Confirms the id exists in M_Country; no matching row
                                        ' leaves the current location selection unchanged.
                                        sQuery = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & .Rows(0).Item(0) & "'"
                                        dsIndustries.Dispose()
                                        dsIndustries = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                                        If dsIndustries.Tables.Count > 0 Then
                                            If dsIndustries.Tables(0).Rows.Count > 0 Then
                                                ' Selects the confirmed country id in the customer
                                                ' location lookup.
                                                cboCustomerLocation.ReturnID(dsIndustries.Tables(0).Rows(0).Item("Fin_CountryCode"), "Fin_CountryCode")
                                            End If
                                        End If
                                    End If
                                End With
                            End If
                        End With
                    End If
                End If

                ' Same pattern for customer assets; its values are also country ids, validated
                ' against M_Country.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) = False Then
                    If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) = False Then
                        ' Base query returning the entity's CustomerAssets, with 0 when it is
                        ' null.
                        sQuery = "SELECT ISNULL(CustomerAssets,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND "
                        ' The same three-way choice on AllocateSegmentVariance; 999999991 picks
                        ' the 'ADJ' country.
                        If sAllocateSegmentVariance <> "" And sAllocateSegmentVariance <> "999999991" Then
                            ' Entity
                            sQuery = sQuery & "Fin_Entity_Main_Code='" & sAllocateSegmentVariance & "'"
                        ElseIf sAllocateSegmentVariance <> "" And sAllocateSegmentVariance = "999999991" Then
                            ' Industry
                            sQuery = "SELECT Fin_CountryCode AS CustomerAssets FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'ADJ'"
                        Else
                            ' Group
                            If cboGroup.Text <> "" Then
                                ' Group first, as for the other segments.
                                sQuery = sQuery & "Fin_Entity_Main_Code='" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                            Else
                                ' Secondary entity used when no group is chosen.
                                sQuery = sQuery & "Fin_Entity_Main_Code='" & cboEntitySec.Text("Fin_Entity_Main_Code") & "'"
                            End If
                        End If
                        ' The previous result is disposed before the assets query runs.
                        dsResult.Dispose()
                        dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                        With dsResult
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' Checks that the assets id exists in M_Country before
                                        ' selecting it.
                                        sQuery = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode='" & .Rows(0).Item(0) & "'"
                                        dsIndustries.Dispose()
                                        dsIndustries = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
                                        If dsIndustries.Tables.Count > 0 Then
                                            If dsIndustries.Tables(0).Rows.Count > 0 Then
                                                ' Selects the confirmed id in the customer assets
                                                ' lookup.
                                                cboCustomerAssets.ReturnID(dsIndustries.Tables(0).Rows(0).Item("Fin_CountryCode"), "Fin_CountryCode")
                                            End If
                                        End If
                                    End If
                                End With
                            End If
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            ' On any failure the result becomes False and the error handler reports the exception;
            ' segments already set stay set.
            gf_initializeAdjVarianceDefaultSegmentControl = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Per-row counterpart of the method above for a grid entry. It reads the type's
    ''' AllocateSegmentVariance, then hands the entity code, the grid and that setting to the
    ''' business class. This happens once per segment, and only for the segments that fail both
    ''' unclassified/unallocated checks for the account.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef sFinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCOACode As String, ByRef cboType As DrateTix.FMerge_LookUp)
        Try

            Dim sAllocateSegmentVariance As String = ""
            Dim dsResult As New DataSet

            Dim sQuery As String = ""
            ' Same lookup of the type's allocation setting as in
            ' gf_initializeAdjVarianceDefaultSegmentControl.
            sQuery = "SELECT AllocateSegmentVariance FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) WHERE Groupcode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                        "      Fin_AdvInterco_Code = '" & cboType.Text("Fin_AdvInterco_Code") & "'"
            dsResult = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Read through IsDBStrNull here; the variable stays empty when the
                            ' type has no row.
                            sAllocateSegmentVariance = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("AllocateSegmentVariance"))
                        End If
                    End With
                End If
            End With

            ' Business segment (4): the default is retrieved only when both checks return False.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) = False Then
                    pclsWIntercoJournal.pf_RetrieveDefaultBusinessSegment(sFinEntityCode, dgDetailEntry, sAllocateSegmentVariance)
                End If
            End If

            ' Customer location (5), gated the same way.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) = False Then
                    pclsWIntercoJournal.pf_RetrieveDefaultCustomerLocation(sFinEntityCode, dgDetailEntry, sAllocateSegmentVariance)
                End If
            End If

            ' Customer assets (6), gated the same way.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) = False Then
                    pclsWIntercoJournal.pf_RetrieveDefaultCustomerAssets(sFinEntityCode, dgDetailEntry, sAllocateSegmentVariance)
                End If
            End If

        Catch ex As Exception
            ' Errors are reported and swallowed, so the caller cannot tell whether any default was
            ' set.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the parameters for the advance-intercompany detail report and runs one of two stored
    ''' procedures. It expects entity keys in the "code|No" or "code|Yes" form built by the entity
    ''' lookup. sDealEntity defaults to "0", meaning no deal entity. Errors are rethrown to
    ''' gf_Generate_Journal.
    ''' </summary>
    Private Function gf_ProcessReport(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboType As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      Optional ByRef sDealEntity As String = "0") As DataSet
        Try
            Dim ParamGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamAdvIntercoCode As New System.Data.SqlClient.SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            Dim ParamEntity As New System.Data.SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim ParamDealEntity As New System.Data.SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            Dim ParamPeriod As New System.Data.SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim ParamIsJournal As New System.Data.SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            Dim ParamTracehold As New System.Data.SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            Dim ParamIsCallFromOther As New System.Data.SqlClient.SqlParameter("@IsCallOther", SqlDbType.Bit)
            Dim ParamIsEntityIsCorporate As New System.Data.SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            Dim ParamDealEntityIsCorporate As New System.Data.SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)
            Dim sEntity As String
            Dim arrEntity As String()

            Dim ParamiLevel As New System.Data.SqlClient.SqlParameter("@iLevel", SqlDbType.Int)
            ParamGroupCode.Value = FMergeBusiness.clsData.GroupId
            ParamAdvIntercoCode.Value = cboType.Text("Fin_AdvInterco_Code")
            ' A blank entity lookup means no entity: id 0, not a reference.
            If cboEntity.Text.Trim <> "" Then
                sEntity = cboEntity.Text("Fin_Entity_Main_Code")
                ' Splits the key, so "12|No" gives id "12" and reference False, while "7|Yes"
                ' gives id "7" and True. Any second part other than "No" counts as a reference.
                ' The key must contain a second part after "|", or the index of 1 raises an error.
                arrEntity = Split(Trim(sEntity), "|")
                If arrEntity.Length > 0 Then
                    ParamEntity.Value = arrEntity(0)
                    If arrEntity(1) = "No" Then
                        ParamIsEntityIsCorporate.Value = False
                    Else
                        ParamIsEntityIsCorporate.Value = True
                    End If
                Else
                    ParamEntity.Value = 0
                    ParamIsEntityIsCorporate.Value = False
                End If
            Else
                ParamEntity.Value = 0
                ParamIsEntityIsCorporate.Value = False
            End If
            ' The deal entity is used only when it is neither "0" nor blank, and is split the same
            ' way as the booking entity key.
            If sDealEntity <> "0" AndAlso Trim(sDealEntity) <> "" Then
                arrEntity = Split(Trim(sDealEntity), "|")
                If arrEntity.Length > 0 Then
                    ParamDealEntity.Value = arrEntity(0)
                    If arrEntity(1) = "No" Then
                        ParamDealEntityIsCorporate.Value = False
                    Else
                        ParamDealEntityIsCorporate.Value = True
                    End If
                Else
                    ParamDealEntity.Value = 0
                    ParamDealEntityIsCorporate.Value = False
                End If
            Else
                ParamDealEntity.Value = 0
                ParamDealEntityIsCorporate.Value = False
            End If
            ' The period id comes from the period lookup's Fin_Period_Code column.
            ParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            ' Fixed inputs for this call: journal mode 1, threshold 0, not called from elsewhere,
            ' and level 4.
            ParamIsJournal.Value = 1
            ParamTracehold.Value = 0
            ParamIsCallFromOther.Value = 0
            ParamiLevel.Value = 4
            ' Under late binding Nothing compares equal to 0, so a missing entity (id 0) runs the
            ' _All procedure with six parameters. Any entity code runs the detail procedure with
            ' all eleven, including deal entity and both reference flags.
            If ParamEntity.Value = Nothing Then
                gf_ProcessReport = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_Details_All", ParamGroupCode, ParamAdvIntercoCode, ParamPeriod, ParamIsJournal, ParamTracehold, ParamiLevel)
            Else
                gf_ProcessReport = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_Details", ParamGroupCode, ParamAdvIntercoCode, ParamEntity, ParamDealEntity, ParamPeriod, ParamIsJournal, ParamTracehold, ParamIsCallFromOther, ParamIsEntityIsCorporate, ParamDealEntityIsCorporate, ParamiLevel)
            End If
        Catch ex As Exception
            ' Rethrown so the calling generate method's handler reports it.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds dgResult in four steps: report rows, then manual lines copied from dgResultJournal,
    ''' then an optional balancing line to cboAccCode, and finally the debit and credit totals. The
    ''' order matters because the balancing amount is worked out from the rows already in the grid.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cbotype As DrateTix.FMerge_LookUp, _
                                        ByRef numDebit As DrateTix.FMerge_TextBox, _
                                        ByRef numCredit As DrateTix.FMerge_TextBox, _
                                        ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                        ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef rdbtnEntity As RadioButton, _
                                        ByRef cboEntityA As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntityB As DrateTix.FMerge_LookUp, _
                                        ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                        ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                        ByRef cboCustomerAssets As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim iCount As Integer
            Dim dsResult As New DataSet
            ' The entity option uses the single booking entity; otherwise entity A is the booking
            ' entity and entity B's key becomes the deal entity.
            If rdbtnEntity.Checked = True Then
                dsResult = gf_ProcessReport(cboPeriod, cbotype, cboEntity)
            Else
                dsResult = gf_ProcessReport(cboPeriod, cbotype, cboEntityA, FMergeBusiness.clsExtended.IsDBStrNull(cboEntityB.Text("Fin_Entity_Main_Code")))
            End If
            ' Cleared first so repeated generation does not pile up rows.
            dgResult.Rows.Clear()

            Dim dgRow As DataGridViewRow
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                dgResult.Rows.Add(1)
                                ' The row just added is the last one in the grid.
                                dgRow = dgResult.Rows(dgResult.RowCount - 1)
                                dgRow.Cells(0).Value = .Rows(iCount).Item("COA_Code")
                                dgRow.Cells(1).Value = .Rows(iCount).Item("Level4")
                                ' Both account cells carry the internal account id in Tag while
                                ' Value shows the code and description; the copy loop below
                                ' requires both tags.
                                dgRow.Cells(0).Tag = .Rows(iCount).Item("Fin_COA_Code")
                                dgRow.Cells(1).Tag = .Rows(iCount).Item("Fin_COA_Code")
                                ' A positive BookEntityValue goes to Credit and a negative one to
                                ' Debit as a positive amount. For example, 500 gives debit 0 and
                                ' credit 500, while -200 gives debit 200 and credit 0. Zero falls
                                ' to the Else branch and gives 0 in both.
                                If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Item("BookEntityValue")) > 0 Then
                                    dgRow.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(0, True)
                                    dgRow.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Item("BookEntityValue")), False)
                                Else
                                    dgRow.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Item("BookEntityValue")) * -1, False)
                                    dgRow.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(0, True)
                                End If

                                ' Segment cells show the description in Value and keep the id in
                                ' Tag.
                                dgRow.Cells("IndustriesCode").Value = .Rows(iCount).Item("IndustriesDesc")
                                dgRow.Cells("IndustriesCode").Tag = .Rows(iCount).Item("Fin_IndustriesCode")

                                dgRow.Cells("CustomerLocation").Value = .Rows(iCount).Item("CustomerLocation")
                                dgRow.Cells("CustomerLocation").Tag = .Rows(iCount).Item("Fin_Customer_Location")

                                dgRow.Cells("CustomerAssets").Value = .Rows(iCount).Item("CustomerAssets")
                                dgRow.Cells("CustomerAssets").Tag = .Rows(iCount).Item("Fin_Customer_Assets")
                            Next iCount
                        End If
                    End With
                End If
            End With
            Dim iRowCount As Integer
            With dgResultJournal
                ' Appends the user's manual journal lines after the report rows.
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        ' A manual line is copied only when both account tags are non-empty and at
                        ' least one of its amounts is non-zero.
                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(0).Tag) > "" And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(1).Tag) > "") Then
                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells(2).Value) <> 0 Or FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells(3).Value) <> 0 Then
                                dgResult.Rows.Add(1)
                                dgRow = dgResult.Rows(dgResult.RowCount - 1)
                                dgRow.Cells(0).Value = .Rows(iRowCount).Cells(0).Value
                                dgRow.Cells(1).Value = .Rows(iRowCount).Cells(1).Value
                                dgRow.Cells(0).Tag = .Rows(iRowCount).Cells(0).Tag
                                dgRow.Cells(1).Tag = .Rows(iRowCount).Cells(1).Tag
                                ' Amounts are reformatted; the segment cells 4 to 6 are copied by
                                ' position, so dgResultJournal's columns 4 to 6 must line up with
                                ' dgResult's.
                                dgRow.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells(2).Value), False)
                                dgRow.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells(3).Value), False)

                                dgRow.Cells(4).Value = .Rows(iRowCount).Cells(4).Value
                                dgRow.Cells(4).Tag = .Rows(iRowCount).Cells(4).Tag
                                dgRow.Cells(5).Value = .Rows(iRowCount).Cells(5).Value
                                dgRow.Cells(5).Tag = .Rows(iRowCount).Cells(5).Tag
                                dgRow.Cells(6).Value = .Rows(iRowCount).Cells(6).Value
                                dgRow.Cells(6).Tag = .Rows(iRowCount).Cells(6).Tag
                            End If
                        End If
                    Next iRowCount
                End If
            End With
            ' With an offset account chosen, the grid is totalled and any imbalance is posted to
            ' that account. For example, debit 1,000 and credit 600 give an amount of 400, booked
            ' as a 400 credit line, which makes both totals 1,000. A zero difference adds no line.
            If cboAccCode.Text <> "" Then
                Dim iRowCount1 As Integer
                Dim dbAmount As Double
                numDebit.Text = 0
                numCredit.Text = 0
                For iRowCount1 = 0 To dgResult.RowCount - 1
                    ' Sums the named Debit and Credit columns; each cell must hold text that CDbl
                    ' can parse.
                    numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(iRowCount1).Cells("Debit").Value)
                    numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(iRowCount1).Cells("Credit").Value)
                Next iRowCount1
                ' Both texts are converted to numbers implicitly for the subtraction.
                dbAmount = numDebit.Text - numCredit.Text
                If dbAmount <> 0 Then
                    With dgResult
                        .Rows.Add(1)
                        Dim dgRow1 As DataGridViewRow = dgResult.Rows(.RowCount - 1)
                        dgRow1.Cells(0).Value = cboAccCode.Text("COA_Code")
                        dgRow1.Cells(1).Value = cboAccCode.Text("Description")
                        dgRow1.Cells(0).Tag = cboAccCode.Text("Fin_COA_Code")
                        dgRow1.Cells(1).Tag = cboAccCode.Text("Fin_COA_Code")
                        ' A positive difference means debits exceed credits, so the balancing
                        ' amount goes to Credit; a negative one goes to Debit as a positive
                        ' amount.
                        If dbAmount >= 0 Then
                            dgRow1.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(0, True)
                            dgRow1.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(dbAmount, False)
                        Else
                            dgRow1.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(dbAmount * -1, False)
                            dgRow1.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(0, True)
                        End If

                        ' The balancing line takes its segments from the three lookups, usually
                        ' filled by gf_initializeAdjVarianceDefaultSegmentControl: the display
                        ' text goes in Value and the key column in Tag.
                        dgRow1.Cells("IndustriesCode").Value = cboBusinessSegment.Text
                        dgRow1.Cells("IndustriesCode").Tag = cboBusinessSegment.Text("Fin_IndustriesCode")

                        dgRow1.Cells("CustomerLocation").Value = cboCustomerLocation.Text
                        dgRow1.Cells("CustomerLocation").Tag = cboCustomerLocation.Text("Fin_CountryCode")

                        dgRow1.Cells("CustomerAssets").Value = cboCustomerAssets.Text
                        dgRow1.Cells("CustomerAssets").Tag = cboCustomerAssets.Text("Fin_CountryCode")

                    End With
                End If
            End If
            ' The totals are recomputed over the final grid, including any balancing row, so the
            ' displayed totals match the rows.
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0

            Dim iRowCount2 As Integer
            For iRowCount2 = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(iRowCount2).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(iRowCount2).Cells("Credit").Value)
            Next iRowCount2

            ' Formatted only after summing, because the loop reparses the box text on each pass.
            numDebit.Text = FMergeBusiness.clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = FMergeBusiness.clsExtended.FormatNumber(numCredit.Text, False)

        Catch ex As Exception
            ' Errors are reported and swallowed; the grid may be left partly filled.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#Region "Unrealised profit Report"
    ''' <summary>
    ''' Counterpart of gf_ProcessReport for the unrealised profit report. The entity and deal-entity
    ''' keys are split the same way, but the fixed flags differ: NCI percentage retrieval,
    ''' call-from-other and journal-report flags replace the threshold and level.
    ''' </summary>
    Private Function gf_ProcessUnrealisedProfitReport(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                      ByRef cboType As DrateTix.FMerge_LookUp, _
                                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                      Optional ByRef sDealEntity As String = "0") As DataSet
        Try
            Dim sEntity As String
            Dim arrEntity As String()
            Dim ParamGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamAdvIntercoCode As New System.Data.SqlClient.SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            Dim ParamEntity As New System.Data.SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim ParamDealEntity As New System.Data.SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            Dim ParamPeriod As New System.Data.SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim ParamIsJournal As New System.Data.SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            Dim ParamRetrieveNCIPercentage As New System.Data.SqlClient.SqlParameter("@RetrieveNCIPercentageJournal", SqlDbType.Bit)
            Dim ParamIsCallFromOther As New System.Data.SqlClient.SqlParameter("@IsCallFromOther", SqlDbType.Bit)
            Dim ParamIsJournalReport As New System.Data.SqlClient.SqlParameter("@@IsJournalReport", SqlDbType.Bit)
            Dim ParamIsEntityIsCorporate As New System.Data.SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            Dim ParamDealEntityIsCorporate As New System.Data.SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            ParamGroupCode.Value = FMergeBusiness.clsData.GroupId
            ParamAdvIntercoCode.Value = cboType.Text("Fin_AdvInterco_Code")
            ' A blank entity lookup gives id 0 and a reference flag of False.
            If cboEntity.Text.Trim <> "" Then
                sEntity = cboEntity.Text("Fin_Entity_Main_Code")
                ' Same "code|No"/"code|Yes" split as in gf_ProcessReport.
                arrEntity = Split(Trim(sEntity), "|")
                If arrEntity.Length > 0 Then
                    ParamEntity.Value = arrEntity(0)
                    If arrEntity(1) = "No" Then
                        ParamIsEntityIsCorporate.Value = False
                    Else
                        ParamIsEntityIsCorporate.Value = True
                    End If
                Else
                    ParamEntity.Value = 0
                    ParamIsEntityIsCorporate.Value = False
                End If

            Else
                ParamEntity.Value = 0
                ParamIsEntityIsCorporate.Value = False
            End If
            ' Deal entity handled as in gf_ProcessReport.
            If sDealEntity <> "0" AndAlso Trim(sDealEntity) <> "" Then
                arrEntity = Split(Trim(sDealEntity), "|")
                If arrEntity.Length > 0 Then
                    ParamDealEntity.Value = arrEntity(0)
                    If arrEntity(1) = "No" Then
                        ParamDealEntityIsCorporate.Value = False
                    Else
                        ParamDealEntityIsCorporate.Value = True
                    End If
                Else
                    ParamDealEntity.Value = 0
                    ParamDealEntityIsCorporate.Value = False
                End If
            Else
                ParamDealEntity.Value = 0
                ParamDealEntityIsCorporate.Value = False
            End If
            ' The period id comes from the period lookup's Fin_Period_Code column.
            ParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            ' Fixed inputs: journal mode 1, NCI percentage retrieval on, not called from
            ' elsewhere, journal-report flag off.
            ParamIsJournal.Value = 1
            ParamRetrieveNCIPercentage.Value = 1
            ParamIsCallFromOther.Value = 0
            ParamIsJournalReport.Value = 0
            ' Entity id 0 equals Nothing under late binding, so it runs the _All procedure with
            ' seven parameters; any entity code runs the detail procedure with eleven.
            If ParamEntity.Value = Nothing Then
                gf_ProcessUnrealisedProfitReport = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_UnrealProfit_Details_All", ParamGroupCode, ParamAdvIntercoCode, ParamPeriod, ParamIsJournal, ParamRetrieveNCIPercentage, ParamIsCallFromOther, ParamIsJournalReport)
            Else
                gf_ProcessUnrealisedProfitReport = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_UnrealProfit_Details", ParamGroupCode, ParamAdvIntercoCode, ParamEntity, ParamDealEntity, ParamPeriod, ParamIsJournal, ParamRetrieveNCIPercentage, ParamIsCallFromOther, ParamIsJournalReport, ParamIsEntityIsCorporate, ParamDealEntityIsCorporate)
            End If
        Catch ex As Exception
            ' Rethrown to gf_Generate_UnrealProf_Journal, which reports it.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Fills dgResult from the unrealised profit report and totals it. Unlike gf_Generate_Journal,
    ''' it copies no manual lines and adds no balancing line.
    ''' </summary>
    Public Function gf_Generate_UnrealProf_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                   ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                   ByRef cbotype As DrateTix.FMerge_LookUp, _
                                                   ByRef numDebit As DrateTix.FMerge_TextBox, _
                                                   ByRef numCredit As DrateTix.FMerge_TextBox, _
                                                   ByRef rdbtnEntity As RadioButton, _
                                                   ByRef cboEntityA As DrateTix.FMerge_LookUp, _
                                                   ByRef cboEntityB As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim iCount As Integer
            Dim dsResult As New DataSet
            ' Entity mode passes a single booking entity; pair mode passes entity B's key as the
            ' deal entity.
            If rdbtnEntity.Checked = True Then
                dsResult = gf_ProcessUnrealisedProfitReport(cboPeriod, cbotype, cboEntity)
            Else
                dsResult = gf_ProcessUnrealisedProfitReport(cboPeriod, cbotype, cboEntityA, FMergeBusiness.clsExtended.IsDBStrNull(cboEntityB.Text("Fin_Entity_Main_Code")))
            End If
            ' Cleared so each generation starts from an empty grid.
            dgResult.Rows.Clear()
            Dim dgRow As DataGridViewRow
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                dgResult.Rows.Add(1)
                                dgRow = dgResult.Rows(dgResult.RowCount - 1)
                                dgRow.Cells(0).Value = .Rows(iCount).Item("COA_Code")
                                dgRow.Cells(1).Value = .Rows(iCount).Item("Level4")
                                dgRow.Cells(0).Tag = .Rows(iCount).Item("Fin_COA_Code")
                                dgRow.Cells(1).Tag = .Rows(iCount).Item("Fin_COA_Code")
                                ' The sign convention is the reverse of gf_Generate_Journal: a
                                ' positive JEAmount is a debit and a negative one a credit. For
                                ' example, 300 gives debit 300 and credit 0, and -300 gives debit
                                ' 0 and credit 300. The unused side holds a plain 0 rather than a
                                ' formatted one.
                                If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Item("JEAmount")) > 0 Then
                                    dgRow.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Item("JEAmount")), False)
                                    dgRow.Cells(3).Value = 0
                                Else
                                    dgRow.Cells(2).Value = 0
                                    dgRow.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Item("JEAmount")) * -1, False)

                                End If

                                ' Segment cells show descriptions and keep their ids in Tag, as in
                                ' gf_Generate_Journal.
                                dgRow.Cells("IndustriesCode").Value = .Rows(iCount).Item("IndustriesDesc")
                                dgRow.Cells("IndustriesCode").Tag = .Rows(iCount).Item("Fin_IndustriesCode")

                                dgRow.Cells("CustomerLocation").Value = .Rows(iCount).Item("CustomerLocation")
                                dgRow.Cells("CustomerLocation").Tag = .Rows(iCount).Item("Fin_Customer_Location")

                                dgRow.Cells("CustomerAssets").Value = .Rows(iCount).Item("CustomerAssets")
                                dgRow.Cells("CustomerAssets").Tag = .Rows(iCount).Item("Fin_Customer_Assets")
                            Next iCount
                        End If
                    End With
                End If
            End With
            ' Totals are recomputed from every row now in the grid.
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0

            Dim iRowCount2 As Integer
            For iRowCount2 = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(iRowCount2).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(iRowCount2).Cells("Credit").Value)
            Next iRowCount2

            ' Formatted only after the loop, for the same reparsing reason as in
            ' gf_Generate_Journal.
            numDebit.Text = FMergeBusiness.clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = FMergeBusiness.clsExtended.FormatNumber(numCredit.Text, False)
        Catch ex As Exception
            ' Errors are reported and swallowed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Loads the saved variance adjustment lines of one elimination type into dgResultJournal, the
    ''' grid whose rows gf_Generate_Journal later copies. The code is sent as an Int parameter, so
    ''' it must convert to an integer.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef sInterCoCode As String, ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim strSQLProcedure As String = ("Movement_InitializeVarianceAdjAdvInterco")
            Dim dsResult As New DataSet

            Dim paraGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraInterCo As New System.Data.SqlClient.SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)

            paraGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' The text code is assigned to the Int parameter and converted when the procedure
            ' runs.
            paraInterCo.Value = sInterCoCode

            dsResult = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQLProcedure, _
                                                                                     paraGroupCode, paraInterCo)

            ' The business class turns the procedure's DataSet into grid rows.
            pclsWIntercoJournal.gf_RetrieveRecord(dsResult, dgResultJournal)

        Catch ex As Exception
            ' Errors are reported and swallowed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
