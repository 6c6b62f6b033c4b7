' Drives an intercompany journal screen: it loads lookup controls with group-scoped SQL, picks
' default business segment, customer location and customer assets codes, runs the interco detail
' report procedure and turns its rows into a journal grid that can be balanced on a chosen
' account. gf_IntializeForm configures the lookups that later methods read by column through
' Text(...), and gf_Validate checks the same selections that gf_Generate_Journal then uses.
' gf_Generate_Journal calls gf_ProcessReport and scales amounts by a percentage. It then carries
' forward manual lines that gf_RetrieveRecord loaded into a second grid, and may add one variance
' line. Segment defaults depend on whether the account is unclassified or unallocated, asked
' through the shared clsJournalEntry helper, and on the interco type's AllocateSegmentVariance
' value. Entity lookups carry keys such as '15|No' or '15|Yes', which gf_ProcessReport splits back
' into an ID and a reference flag.
Imports System.Data.SqlClient
Imports System.Windows.Forms
''' <summary>
''' Holds only two pieces of per-instance state, the year type captured at form setup and one
''' clsJournalEntry helper. Everything else comes from the controls passed in and from globals such
''' as gCompanyCode, clsData.GroupId and strConnection, so the methods can be called in any order
''' once the lookups are configured.
''' </summary>
Public Class clsWIntercoJournal
    'NOTES: Used by Review Intercompany Transaction
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Created with each instance and used by the segment methods for two services: building the
    ''' generic segment lookup SQL, and telling whether an account is unclassified (flag True) or
    ''' unallocated (flag False) for segment type 4, 5 or 6.
    ''' </summary>
    Private pclsJournal As clsJournalEntry = New clsJournalEntry


    ''' <summary>
    ''' Configures the type, entity, secondary entity, group and account lookups. Each With block
    ''' gives a connection string, a base query, a filter, a sort and the display column
    ''' (ReturnValue), all scoped to the current group. The period lookup is handed to
    ''' gf_retrieveLookUpPeriod.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntitySec As DrateTix.FMerge_LookUp, _
                                     ByRef cboAccCode As DrateTix.FMerge_LookUp) As Boolean
        ' Captured here so the label at the end shows the year type in force when the form was set
        ' up, even if the global later changes.
        pgTransactionYearType = gTransactionYearType
        With cboType
            .ConnectionString = strConnection
            ' Interco types of the current group; other methods read Fin_Interco_Code from this
            ' selection to fetch the type's AllocateSegmentVariance and to pass the report
            ' procedure its type.
            .SetQuerry = "SELECT Fin_Interco_Code,Fin_Interco_Description FROM Trx_Interco_Main WITH (NOLOCK)"
            .WhereClause = "WHERE Groupcode='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY Fin_Interco_Description"
            .ReturnValue = "Fin_Interco_Description"
        End With
        With cboEntity
            .ConnectionString = strConnection
            ' The leading semicolon is the T-SQL idiom that keeps a WITH common table expression
            ' valid if it follows another statement. The union puts real entities and entity
            ' references in one list, keyed by text such as '15|No' or '15|Yes', so equal numeric
            ' codes from the two tables stay distinct and gf_ProcessReport can recover both the ID
            ' and the reference flag.
            .SetQuerry = ";" & _
                         "WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS " & _
                         "  ( " & _
                             "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, CAST('False' AS BIT), 'No' " & _
                             "      FROM M_Entity_Main WITH (NOLOCK) " & _
                             "      WHERE Group_Code = '" & clsData.GroupId & "' " & _
                             "      UNION ALL " & _
                             "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes' " & _
                             "      FROM M_EntityReference WITH (NOLOCK) " & _
                             "      WHERE GroupCode = '" & clsData.GroupId & "' " & _
                         "  ) SELECT * FROM tblTemp"
            ' No filter is needed because both halves of the union already restrict to
            ' clsData.GroupId.
            .WhereClause = ""
            ' EntityReference is 0 for M_Entity_Main rows and 1 for reference rows, so main
            ' entities list first and references after, each part sorted by description.
            .OrderBy = "ORDER BY EntityReference, Description"
            .ReturnValue = "Description"
        End With

        With cboEntitySec
            .ConnectionString = strConnection
            ' Lists only entities that have rows in Trx_Entity_History, joined to M_Entity_Main
            ' for names; a missing subgroup comes back as an empty string instead of NULL.
            .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
            "FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
            ' The GROUP BY travels inside the filter text; it collapses the many history rows of
            ' one entity into a single list entry.
            .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With
        With cboGroup
            .ConnectionString = strConnection
            .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                         "FROM M_Entity_Main WITH (NOLOCK) " & _
                         " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
            ' Only entities flagged IsGroup appear; gf_initializeAdjVarianceDefaultSegmentControl
            ' prefers this lookup's selection over the secondary entity when it needs a default
            ' entity.
            .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
            .OrderBy = "ORDER BY M_Entity_Details.Description"
            .ReturnValue = "Description"
        End With
        With cboAccCode
            .ConnectionString = strConnection
            ' Inner joins up through levels three, two and one mean an account is listed only when
            ' its whole chain of parent levels exists.
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                         "FROM M_COA_LevelFour " & _
                         "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                         "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                         "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                         "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                         "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                         "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' gCurrentPL is spliced in without quotes, so it has to be a numeric literal for the
            ' filter to parse; that account never appears in the list.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & " "
            ' Casting sorts codes by value, so 20 comes before 100 where text order would put
            ' '100' first; it also means every COA_Code in the group must convert to a number.
            .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC)"
            .ReturnValue = "Description"
        End With
        Call gf_retrieveLookUpPeriod(cboPeriod, "")
        ' The label shows the year type captured at the top of the method, not a value taken from
        ' the period lookup.
        lblPeriod.Text = pgTransactionYearType
    End Function
    ''' <summary>
    ''' Loads the side A and side B entity lookups with the same composite-key list. With stype
    ''' empty both get the full list; 'B' rebuilds A's filter after B changed, and 'A' rebuilds B's,
    ''' each excluding the other side's current key so one entity cannot sit on both sides. Any
    ''' other stype leaves both lookups untouched.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntityA As DrateTix.FMerge_LookUp, ByRef cboEntityB As DrateTix.FMerge_LookUp, Optional ByRef stype As String = "") As Boolean
        Dim sLookup As String
        Dim sOrderBy, sReturnValue As String
        ' Same union as the single entity lookup, so keys look like '15|No' for M_Entity_Main rows
        ' and '15|Yes' for M_EntityReference rows.
        sLookup = ";" & _
                         "WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS " & _
                         "  ( " & _
                             "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No' , Description, CAST('False' AS BIT), 'No' " & _
                             "      FROM M_Entity_Main WITH (NOLOCK) " & _
                             "      WHERE Group_Code = '" & clsData.GroupId & "' " & _
                             "      UNION ALL " & _
                             "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes' " & _
                             "      FROM M_EntityReference WITH (NOLOCK) " & _
                             "      WHERE GroupCode = '" & clsData.GroupId & "' " & _
                         "  ) SELECT * FROM tblTemp"
        sOrderBy = "ORDER BY EntityReference, Description"
        sReturnValue = "Description"
        If stype = "" Then
            With cboEntityA
                .ConnectionString = strConnection
                .SetQuerry = sLookup
                .WhereClause = ""
                .OrderBy = sOrderBy
                .ReturnValue = sReturnValue
            End With
            With cboEntityB
                .ConnectionString = strConnection
                .SetQuerry = sLookup
                .WhereClause = ""
                .OrderBy = sOrderBy
                .ReturnValue = sReturnValue
            End With
        ElseIf stype = "B" Then
            With cboEntityA
                .ConnectionString = strConnection
                .SetQuerry = sLookup
                ' While B is still empty there is nothing to exclude, so A gets the full list.
                If cboEntityB.Text = "" Then
                    .WhereClause = ""
                Else
                    ' Fin_Entity_Main_Code here is the CTE's composite key, so excluding '15|No'
                    ' still leaves a reference with the same code, '15|Yes', selectable.
                    .WhereClause = "WHERE Fin_Entity_Main_Code <> '" & cboEntityB.Text("Fin_Entity_Main_Code") & "'"
                End If
                .OrderBy = sOrderBy
                .ReturnValue = sReturnValue
            End With
        ElseIf stype = "A" Then
            With cboEntityB
                .ConnectionString = strConnection
                .SetQuerry = sLookup
                ' Mirror of the 'B' branch: B loses A's current key, or sees the full list while A
                ' is empty.
                If cboEntityA.Text = "" Then
                    .WhereClause = ""
                Else
                    .WhereClause = "WHERE Fin_Entity_Main_Code <> '" & cboEntityA.Text("Fin_Entity_Main_Code") & "'"
                End If
                .OrderBy = sOrderBy
                .ReturnValue = sReturnValue
            End With
        End If
    End Function
    ''' <summary>
    ''' Chooses the row source of the three segment lookups from the selected adjustment account; it
    ''' sets queries only and selects no value. Returns True unless an exception is caught, in which
    ''' case the error handler runs and False comes back.
    ''' </summary>
    Public Function gf_initializeAdjVarianceSegmentControl(ByRef cboAccCode As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                           ByRef cboEntitySec As DrateTix.FMerge_LookUp, ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                                           ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, ByRef cboCustomerAssets As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sAccCode As String
            Dim sSQL As String
            Dim sWhereClause As String
            Dim sReturnValue As String
            gf_initializeAdjVarianceSegmentControl = True
            ' Empty when no account is selected, which sends control to the first branch.
            sAccCode = cboAccCode.Text("Fin_COA_Code")
            sSQL = ""
            sWhereClause = ""
            sReturnValue = "Description"
            ' With no account there is no classification to check, so all three lookups get the
            ' generic segment query, types 4, 5 and 6, built from the secondary entity and group
            ' selections.
            If IsDBStrNull(sAccCode) = "" Then
                sWhereClause = ""

                ' Type 4 is the business segment, shown from industries; types 5 and 6 below feed
                ' the country-based lookups.
                sSQL = pclsJournal.gf_GetSegmentLookUpString(4, cboEntitySec, cboGroup)
                With cboBusinessSegment
                    .ConnectionString = strConnection
                    .SetQuerry = sSQL
                    .WhereClause = sWhereClause
                    .ReturnValue = sReturnValue
                End With
                sSQL = pclsJournal.gf_GetSegmentLookUpString(5, cboEntitySec, cboGroup)
                With cboCustomerLocation
                    .ConnectionString = strConnection
                    .SetQuerry = sSQL
                    .WhereClause = sWhereClause
                    .ReturnValue = sReturnValue
                End With
                sSQL = pclsJournal.gf_GetSegmentLookUpString(6, cboEntitySec, cboGroup)
                With cboCustomerAssets
                    .ConnectionString = strConnection
                    .SetQuerry = sSQL
                    .WhereClause = sWhereClause
                    .ReturnValue = sReturnValue
                End With
            Else
                ' Each segment tests the account twice, True for unclassified and then False for
                ' unallocated; the first hit narrows the lookup to the single code the group
                ' profile keeps for that case, and with neither hit the generic list is used.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 4, True) = True Then ' Unclass Ind
                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                           "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                           "     M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                    ' The join already picks the profile's industry; the filter ties that profile
                    ' row to the current group.
                    sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 4, False) = True Then  ' Unallocated Ind
                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                           "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                           "     M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                    sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                Else
                    ' A normally classified account gets the same generic list as when no account
                    ' is chosen.
                    sSQL = pclsJournal.gf_GetSegmentLookUpString(4, cboEntitySec, cboGroup)
                    sWhereClause = ""
                End If
                With cboBusinessSegment
                    .ConnectionString = strConnection
                    .SetQuerry = sSQL
                    .WhereClause = sWhereClause
                    .ReturnValue = sReturnValue
                End With

                ' Customer location follows the same pattern against M_Country: the group's
                ' unclassified or unallocated country, or the generic type 5 list.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 5, True) = True Then ' Unclass Country
                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                           "     M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                    sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 5, False) = True Then  ' Unallocated Country
                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                           "     M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                    sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                Else
                    sSQL = pclsJournal.gf_GetSegmentLookUpString(5, cboEntitySec, cboGroup)
                    sWhereClause = ""
                End If
                With cboCustomerLocation
                    .ConnectionString = strConnection
                    .SetQuerry = sSQL
                    .WhereClause = sWhereClause
                    .ReturnValue = sReturnValue
                End With

                ' Customer assets draws on the same M_Country table and the same unclassified and
                ' unallocated country columns as customer location; only the segment type, 6,
                ' passed to the checks and the generic query differs.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 6, True) = True Then ' Unclass Country
                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                           "     M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                    sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 6, False) = True Then  ' Unallocated Country
                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                           "     M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                    sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                Else
                    sSQL = pclsJournal.gf_GetSegmentLookUpString(6, cboEntitySec, cboGroup)
                    sWhereClause = ""
                End If
                With cboCustomerAssets
                    .ConnectionString = strConnection
                    .SetQuerry = sSQL
                    .WhereClause = sWhereClause
                    .ReturnValue = sReturnValue
                End With
            End If
        Catch ex As Exception
            ' Lookups assigned before the failure keep their new queries; only the remaining ones
            ' stay as they were.
            gf_initializeAdjVarianceSegmentControl = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    'Retrieve Defaults if AdjVariance
    Public Function gf_initializeAdjVarianceDefaultSegmentControl(ByRef cboAccCode As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboEntitySec As DrateTix.FMerge_LookUp, ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        ' Picks default values in the three segment lookups for the adjustment account. First each
        ' lookup may receive the group's unclassified or unallocated code. Then, only for segments
        ' where the account is neither, a default comes from the interco type's
        ' AllocateSegmentVariance setting or from the chosen group or secondary entity, and it is
        ' applied only if the code exists in the industry or country table.
        Try
            gf_initializeAdjVarianceDefaultSegmentControl = True
            Dim sAccCode As String = IsDBStrNull(cboAccCode.Text("Fin_COA_Code"))
            Dim sLookUpRetVal As String = ""
            Dim dsSeg As New DataSet
            Dim dsBusSeg As New DataSet
            Dim sSQL As String
            ' With no account there is nothing to default; the function leaves with True and the
            ' lookups unchanged.
            If sAccCode = "" Then
                Exit Function
            End If

            ' Runs before the entity-based defaults; a segment that gets an unclassified or
            ' unallocated code here is skipped below, so that code stays selected.
            Call gf_GetUnClassifiedUnallocatedSegment(sAccCode, 4, cboBusinessSegment)
            Call gf_GetUnClassifiedUnallocatedSegment(sAccCode, 5, cboCustomerLocation)
            Call gf_GetUnClassifiedUnallocatedSegment(sAccCode, 6, cboCustomerAssets)

            ' The interco type's AllocateSegmentVariance decides where the entity-based defaults
            ' come from; when no row matches, sLookUpRetVal stays empty.
            sSQL = "SELECT AllocateSegmentVariance FROM Trx_Interco_Main WITH (NOLOCK) WHERE Groupcode = '" & gCompanyCode & "' AND " & _
                   "      Fin_Interco_Code = '" & cboType.Text("Fin_Interco_Code") & "'"
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sLookUpRetVal = .Rows(0)("AllocateSegmentVariance")
                        End If
                    End With
                End If
            End With
            ' The business segment default applies only when the account is neither unclassified
            ' nor unallocated for type 4.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 4, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 4, False) = False Then
                    ' ISNULL turns a missing entity default into 0; the check against M_Industries
                    ' below then finds no row unless code 0 exists, and the lookup keeps its
                    ' value.
                    sSQL = "SELECT ISNULL(BusinessSegment,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND "
                    ' Three sources in order: an entity code stored in AllocateSegmentVariance;
                    ' the value 999999991, which replaces the entity query with the group's
                    ' industry coded 'ADJ'; or, with no setting, the group lookup's entity when
                    ' one is chosen, else the secondary entity.
                    If sLookUpRetVal <> "" And sLookUpRetVal <> "999999991" Then
                        sSQL = sSQL & "Fin_Entity_Main_Code='" & sLookUpRetVal & "'"
                    ElseIf sLookUpRetVal <> "" And sLookUpRetVal = "999999991" Then
                        sSQL = "SELECT Fin_IndustriesCode AS BusinessSegment FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND IndustriesCode = 'ADJ'"
                    Else
                        If cboGroup.Text <> "" Then
                            sSQL = sSQL & "Fin_Entity_Main_Code='" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                        Else
                            sSQL = sSQL & "Fin_Entity_Main_Code='" & cboEntitySec.Text("Fin_Entity_Main_Code") & "'"
                        End If
                    End If
                    dsSeg.Dispose()
                    dsSeg = gf_ExecuteDataset(sSQL)
                    With dsSeg
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Rows(0)(0) reads the first column, so both the entity query
                                    ' and the 'ADJ' query feed this step whatever their column
                                    ' names. The check confirms the code belongs to this group's
                                    ' industries before ReturnID is given it, so a stray code
                                    ' changes nothing.
                                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                           "      Fin_IndustriesCode ='" & .Rows(0)(0) & "'"
                                    dsBusSeg.Dispose()
                                    dsBusSeg = gf_ExecuteDataset(sSQL)
                                    If dsBusSeg.Tables.Count > 0 Then
                                        If dsBusSeg.Tables(0).Rows.Count > 0 Then
                                            cboBusinessSegment.ReturnID(dsBusSeg.Tables(0).Rows(0)("Fin_IndustriesCode"), "Fin_IndustriesCode")

                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            ' Same sequence for customer location, type 5, targeting M_Country; the 'ADJ' country
            ' query and the existence check here carry no group filter, unlike the industry
            ' queries.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 5, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 5, False) = False Then
                    sSQL = "SELECT ISNULL(CustomerLocation,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND "
                    If sLookUpRetVal <> "" And sLookUpRetVal <> "999999991" Then
                        sSQL = sSQL & "Fin_Entity_Main_Code='" & sLookUpRetVal & "'"
                    ElseIf sLookUpRetVal <> "" And sLookUpRetVal = "999999991" Then
                        sSQL = "SELECT Fin_CountryCode AS CustomerLocation FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'ADJ'"
                    Else
                        If cboGroup.Text <> "" Then
                            sSQL = sSQL & "Fin_Entity_Main_Code='" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                        Else
                            sSQL = sSQL & "Fin_Entity_Main_Code='" & cboEntitySec.Text("Fin_Entity_Main_Code") & "'"
                        End If
                    End If
                    dsSeg.Dispose()
                    dsSeg = gf_ExecuteDataset(sSQL)
                    With dsSeg
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    sSQL = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & .Rows(0)(0) & "'"
                                    dsBusSeg.Dispose()
                                    dsBusSeg = gf_ExecuteDataset(sSQL)
                                    If dsBusSeg.Tables.Count > 0 Then
                                        If dsBusSeg.Tables(0).Rows.Count > 0 Then
                                            ' ReturnID receives the confirmed country code
                                            ' together with the key column name used by the
                                            ' country lookup queries.
                                            cboCustomerLocation.ReturnID(dsBusSeg.Tables(0).Rows(0)("Fin_CountryCode"), "Fin_CountryCode")
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            ' Customer assets, type 6, repeats the customer location steps with the CustomerAssets
            ' column of M_Entity_Main and the same country table.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 6, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sAccCode, 6, False) = False Then
                    sSQL = "SELECT ISNULL(CustomerAssets,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND "
                    If sLookUpRetVal <> "" And sLookUpRetVal <> "999999991" Then
                        sSQL = sSQL & "Fin_Entity_Main_Code='" & sLookUpRetVal & "'"
                    ElseIf sLookUpRetVal <> "" And sLookUpRetVal = "999999991" Then
                        sSQL = "SELECT Fin_CountryCode AS CustomerAssets FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'ADJ'"
                    Else
                        If cboGroup.Text <> "" Then
                            sSQL = sSQL & "Fin_Entity_Main_Code='" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                        Else
                            sSQL = sSQL & "Fin_Entity_Main_Code='" & cboEntitySec.Text("Fin_Entity_Main_Code") & "'"
                        End If
                    End If
                    dsSeg.Dispose()
                    dsSeg = gf_ExecuteDataset(sSQL)
                    With dsSeg
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then

                                    sSQL = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode='" & .Rows(0)(0) & "'"
                                    dsBusSeg.Dispose()
                                    dsBusSeg = gf_ExecuteDataset(sSQL)
                                    If dsBusSeg.Tables.Count > 0 Then
                                        If dsBusSeg.Tables(0).Rows.Count > 0 Then
                                            cboCustomerAssets.ReturnID(dsBusSeg.Tables(0).Rows(0)("Fin_CountryCode"), "Fin_CountryCode")
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End With
                End If
            End If
            ' A normal run keeps the True set at the start; only a caught exception returns False.
            Exit Function
        Catch ex As Exception
            gf_initializeAdjVarianceDefaultSegmentControl = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Selects the group's unclassified or unallocated code in one segment lookup, for type 4
    ''' (industries) or types 5 and 6 (countries). The unclassified test comes first and wins; the
    ''' unallocated test runs only when it found nothing. When neither applies the lookup is left
    ''' unchanged, and any exception is swallowed with the same result.
    ''' </summary>
    Public Sub gf_GetUnClassifiedUnallocatedSegment(ByRef sAccCode As String, ByRef intType As Integer, ByRef cboSegmentLookUp As DrateTix.FMerge_LookUp)
        Try
            Dim dsSeg As DataSet
            Dim sSQL As String = ""
            ' Unclassified test: the account's account type has a segmentation row whose flag for
            ' this segment is 'FALSE'.
            sSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                   "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                   "WHERE M_COA_LevelFour.GroupCode = " & gCompanyCode & " AND " & _
                   "Fin_COA_Code = '" & sAccCode & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
            ' Only types 4, 5 and 6 append a flag condition; the callers in this class pass only
            ' those values.
            Select Case intType
                Case 4
                    sSQL = sSQL & "M_Segmentation.BusinessSegment = 'FALSE'"
                Case 5
                    sSQL = sSQL & "M_Segmentation.CustomerLocation = 'FALSE'"
                Case 6
                    sSQL = sSQL & "M_Segmentation.CustomerAssets = 'FALSE'"
            End Select
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 4
                                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                                   "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                                   "M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                ' Both country segments read UnclassifiedCountry; only the
                                ' business segment has its own industry column.
                                Case 5, 6
                                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                                   "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                                   "M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With
            dsSeg.Dispose()
            ' If the test found no rows, sSQL still holds the test query itself, so this rerun
            ' again returns no rows and control drops to the unallocated test instead of reading a
            ' column that is not there.
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4
                                        ' ReturnID is given the group's code for the segment
                                        ' together with the key column name used by the matching
                                        ' lookup query.
                                        cboSegmentLookUp.ReturnID(.Item("Fin_IndustriesCode"), "Fin_IndustriesCode")
                                    Case 5, 6
                                        cboSegmentLookUp.ReturnID(.Item("Fin_CountryCode"), "Fin_CountryCode")
                                End Select
                            End With
                            ' A found unclassified code ends the method, so the unallocated test
                            ' can never override it.
                            Exit Sub
                        End If
                    End With
                End If
            End With
            ' Unallocated test: adds a join to M_AccountType, limits the account type to a fixed
            ' list of codes and asks for the segment flag 'TRUE', the opposite of the unclassified
            ' test.
            sSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) " & _
                    "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                    "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                    "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                    "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                    "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                    "      Fin_COA_Code = '" & sAccCode & "' AND " & _
                    "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                    "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
            Select Case intType
                Case 4
                    sSQL = sSQL & "M_Segmentation.BusinessSegment = 'TRUE'"
                Case 5
                    sSQL = sSQL & "M_Segmentation.CustomerLocation = 'TRUE'"
                Case 6
                    sSQL = sSQL & "M_Segmentation.CustomerAssets = 'TRUE'"
            End Select
            dsSeg.Dispose()
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 4
                                    ' Unallocated codes come from separate profile columns,
                                    ' UnallocatedIndustry and, below, UnallocatedCountry.
                                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                                   "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                                   "M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                Case 5, 6
                                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                                   "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                                   "M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With
            dsSeg.Dispose()
            ' Same fall-through as the first pass: with no hit the rerun of the test query yields
            ' no rows and nothing is selected.
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4
                                        cboSegmentLookUp.ReturnID(.Item("Fin_IndustriesCode"), "Fin_IndustriesCode")
                                    Case 5, 6
                                        cboSegmentLookUp.ReturnID(.Item("Fin_CountryCode"), "Fin_CountryCode")
                                End Select
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Grid counterpart of the lookup defaulting: for the detail row holding the first selected
    ''' cell, fills business segment, customer location and customer assets from the interco type's
    ''' AllocateSegmentVariance, or else from sFinEntityCode. Each segment is skipped when the
    ''' account is unclassified or unallocated for it, so defaults can land in some columns and not
    ''' others.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef sFinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                   ByRef sFinCOACode As String, ByRef cboType As DrateTix.FMerge_LookUp)
        Try
            Dim sAllocateSegmentVariance As String = ""
            Dim dsSeg As New DataSet
            Dim sSQL As String = "SELECT AllocateSegmentVariance FROM Trx_Interco_Main WITH (NOLOCK) WHERE Groupcode = '" & gCompanyCode & "' AND " & _
                                  "      Fin_Interco_Code = '" & cboType.Text("Fin_Interco_Code") & "'"
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' An empty result here makes each helper fall back to sFinEntityCode
                            ' as the source entity.
                            sAllocateSegmentVariance = IsDBStrNull(.Rows(0)("AllocateSegmentVariance"))
                        End If
                    End With
                End If
            End With
            ' Two checks per segment, True for unclassified and then False for unallocated; the
            ' helper runs only when both say no.
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) = False Then
                    pf_RetrieveDefaultBusinessSegment(sFinEntityCode, dgDetailEntry, sAllocateSegmentVariance)
                End If
            End If

            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) = False Then
                    pf_RetrieveDefaultCustomerLocation(sFinEntityCode, dgDetailEntry, sAllocateSegmentVariance)
                End If
            End If

            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) = False Then
                    pf_RetrieveDefaultCustomerAssets(sFinEntityCode, dgDetailEntry, sAllocateSegmentVariance)
                End If

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the default industry into column 4 of the row holding the first selected cell. The
    ''' source rule matches the lookup version: stored entity code, the group's 'ADJ' industry for
    ''' 999999991, else sFinEntityCode. Errors, including having no selected cell, end the method
    ''' silently with the grid unchanged.
    ''' </summary>
    Public Sub pf_RetrieveDefaultBusinessSegment(ByRef sFinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sAllocateSegmentVariance As String)
        Try
            Dim dsSeg As New DataSet
            Dim dsBusSeg As New DataSet
            Dim sSQL As String
            ' ISNULL makes an entity with no business segment yield 0, which the industry check
            ' below only matches if such a code exists.
            sSQL = "SELECT ISNULL(BusinessSegment,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND "
            If sAllocateSegmentVariance <> "" And sAllocateSegmentVariance <> "999999991" Then
                sSQL = sSQL & "Fin_Entity_Main_Code='" & sAllocateSegmentVariance & "'"
            ElseIf sAllocateSegmentVariance <> "" And sAllocateSegmentVariance = "999999991" Then
                sSQL = "SELECT Fin_IndustriesCode AS BusinessSegment FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND IndustriesCode = 'ADJ'"
            Else
                sSQL = sSQL & "Fin_Entity_Main_Code='" & sFinEntityCode & "'"
            End If
            dsSeg.Dispose()
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The second query confirms the code belongs to this group and fetches
                            ' the description that the cell displays.
                            sSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                   "      Fin_IndustriesCode ='" & .Rows(0)(0) & "'"
                            dsBusSeg.Dispose()
                            dsBusSeg = gf_ExecuteDataset(sSQL)
                            If dsBusSeg.Tables.Count > 0 Then
                                If dsBusSeg.Tables(0).Rows.Count > 0 Then
                                    ' A cell whose Tag IsDBNumberNull reads as non-zero already
                                    ' holds a code and is left alone, so a value the user picked
                                    ' is never replaced; Tag gets the code and Value the
                                    ' description, the same pairing gf_RetrieveRecord uses.
                                    If IsDBNumberNull(dgDetailEntry.Item(4, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag) = 0 Then
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = dsBusSeg.Tables(0).Rows(0)("Fin_IndustriesCode")
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = dsBusSeg.Tables(0).Rows(0)("Description")
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the business segment helper but for column 5, reading CustomerLocation from
    ''' the entity and using M_Country, whose queries here carry no group filter.
    ''' </summary>
    Public Sub pf_RetrieveDefaultCustomerLocation(ByRef sFinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sAllocateSegmentVariance As String)
        Try
            Dim dsSeg As New DataSet
            Dim dsBusSeg As New DataSet
            Dim sSQL As String
            sSQL = "SELECT ISNULL(CustomerLocation,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND "
            If sAllocateSegmentVariance <> "" And sAllocateSegmentVariance <> "999999991" Then
                sSQL = sSQL & "Fin_Entity_Main_Code='" & sAllocateSegmentVariance & "'"
            ElseIf sAllocateSegmentVariance <> "" And sAllocateSegmentVariance = "999999991" Then
                sSQL = "SELECT Fin_CountryCode AS CustomerLocation FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'ADJ'"
            Else
                sSQL = sSQL & "Fin_Entity_Main_Code='" & sFinEntityCode & "'"
            End If
            dsSeg.Dispose()
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Confirms the country exists and fetches its description for display.
                            sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & .Rows(0)(0) & "'"
                            dsBusSeg.Dispose()
                            dsBusSeg = gf_ExecuteDataset(sSQL)
                            If dsBusSeg.Tables.Count > 0 Then
                                If dsBusSeg.Tables(0).Rows.Count > 0 Then
                                    ' Only a column 5 cell whose Tag reads as 0 is filled; a row
                                    ' already tagged with a country keeps it.
                                    If IsDBNumberNull(dgDetailEntry.Item(5, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag) = 0 Then
                                        dgDetailEntry.Item(5, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = dsBusSeg.Tables(0).Rows(0)("Fin_CountryCode")
                                        dgDetailEntry.Item(5, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = dsBusSeg.Tables(0).Rows(0)("Description")
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same steps again for column 6, reading CustomerAssets from the entity and resolving it in
    ''' M_Country.
    ''' </summary>
    Public Sub pf_RetrieveDefaultCustomerAssets(ByRef sFinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sAllocateSegmentVariance As String)
        Try
            Dim dsSeg As New DataSet
            Dim dsBusSeg As New DataSet
            Dim sSQL As String
            sSQL = "SELECT ISNULL(CustomerAssets,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND "
            If sAllocateSegmentVariance <> "" And sAllocateSegmentVariance <> "999999991" Then
                sSQL = sSQL & "Fin_Entity_Main_Code='" & sAllocateSegmentVariance & "'"
            ElseIf sAllocateSegmentVariance <> "" And sAllocateSegmentVariance = "999999991" Then
                sSQL = "SELECT Fin_CountryCode AS CustomerAssets FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'ADJ'"
            Else
                sSQL = sSQL & "Fin_Entity_Main_Code='" & sFinEntityCode & "'"
            End If
            dsSeg.Dispose()
            dsSeg = gf_ExecuteDataset(sSQL)
            With dsSeg
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode='" & .Rows(0)(0) & "'"
                            dsBusSeg.Dispose()
                            dsBusSeg = gf_ExecuteDataset(sSQL)
                            If dsBusSeg.Tables.Count > 0 Then
                                If dsBusSeg.Tables(0).Rows.Count > 0 Then
                                    ' Only a column 6 cell whose Tag reads as 0 is filled, so
                                    ' existing choices survive.
                                    If IsDBNumberNull(dgDetailEntry.Item(6, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag) = 0 Then
                                        dgDetailEntry.Item(6, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = dsBusSeg.Tables(0).Rows(0)("Fin_CountryCode")
                                        dgDetailEntry.Item(6, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = dsBusSeg.Tables(0).Rows(0)("Description")
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs the interco detail report for a type, period and optional book and deal entities,
    ''' returning its DataSet, or Nothing after the error handler runs. Entity keys arrive as
    ''' 'code|No' or 'code|Yes'; each is split into an ID and a bit telling whether it is an entity
    ''' reference. A missing book entity switches to the procedure variant that takes no entity
    ''' parameters.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, Optional ByRef sDealEntity As String = "0") As DataSet
        Dim sFinJournalNo As SqlParameter
        Dim sBookFinEntityID As SqlParameter
        Dim sFinGroupCode As SqlParameter
        Dim sDealFinEntityID As SqlParameter
        Dim sFinPeriodCode As SqlParameter
        Dim blnJournal As SqlParameter
        Dim blntracehold As SqlParameter
        Dim sProcessReport As DataSet
        Dim sDbParameters(), sDbParameters2() As String

        Dim blnbookIsReference As SqlParameter
        Dim blnDealEntityIsReference As SqlParameter
        Try
            ' All IDs are Int parameters, so text taken from the lookups must convert to whole
            ' numbers when the command runs.
            sFinJournalNo = New SqlParameter("@sInterCoCode", SqlDbType.Int)
            sFinGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sBookFinEntityID = New SqlParameter("@FinEntity", SqlDbType.Int)
            sDealFinEntityID = New SqlParameter("@FinDealEntity", SqlDbType.Int)
            sFinPeriodCode = New SqlParameter("@FinPeriod", SqlDbType.Int)
            blnJournal = New SqlParameter("@IsJournal", SqlDbType.Int)
            blntracehold = New SqlParameter("@Tracehold", SqlDbType.Int)
            blnbookIsReference = New SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            blnDealEntityIsReference = New SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            sFinJournalNo.Value = cboType.Text("Fin_Interco_Code")
            sFinGroupCode.Value = gCompanyCode
            ' Example: book key '42|Yes' gives @FinEntity 42 and @BookEntityIsReference True;
            ' '42|No' gives False. An empty lookup gives ID 0 and False.
            If cboEntity.Text.Trim <> "" Then
                sDbParameters = Split(Trim(cboEntity.Text("Fin_Entity_Main_Code")), "|")
                If sDbParameters.Length > 0 Then
                    sBookFinEntityID.Value = sDbParameters(0)
                    ' Any suffix other than 'No' counts as a reference.
                    If sDbParameters(1) = "No" Then
                        blnbookIsReference.Value = False
                    Else
                        blnbookIsReference.Value = True
                    End If
                Else
                    sBookFinEntityID.Value = 0
                    blnbookIsReference.Value = False

                End If

            Else
                sBookFinEntityID.Value = 0
                blnbookIsReference.Value = False
            End If
            ' sDealEntity defaults to '0', which, like a blank value, means no deal entity: ID 0
            ' and not a reference.
            If sDealEntity <> "0" AndAlso Trim(sDealEntity) <> "" Then
                sDbParameters2 = Split(Trim(sDealEntity), "|")
                If sDbParameters2.Length > 0 Then
                    sDealFinEntityID.Value = sDbParameters2(0)
                    If sDbParameters2(1) = "No" Then
                        blnDealEntityIsReference.Value = False
                    Else
                        blnDealEntityIsReference.Value = True
                    End If
                Else
                    sDealFinEntityID.Value = 0
                    blnDealEntityIsReference.Value = False
                End If
            Else
                sDealFinEntityID.Value = 0
                blnDealEntityIsReference.Value = False
            End If

            sFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ' Every call from this class sends @IsJournal 1 and @Tracehold 0.
            blnJournal.Value = 1
            blntracehold.Value = 0


            ' The book ID 0 set for an empty entity compares equal to Nothing under Visual Basic's
            ' late-bound comparison, so that case calls Finproc_Rpt_Interco_Details_All with only
            ' group, type, period and the two fixed flags. Any real ID uses
            ' Finproc_Rpt_Interco_Details with both entities and their reference bits.
            If sBookFinEntityID.Value = Nothing Then
                sProcessReport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                  "Finproc_Rpt_Interco_Details_All", sFinGroupCode, _
                                                                    sFinJournalNo, _
                                                                    sFinPeriodCode, _
                                                                    blnJournal, _
                                                                    blntracehold)
            Else
                sProcessReport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                          "Finproc_Rpt_Interco_Details", sFinGroupCode, _
                                                            sFinJournalNo, _
                                                            sBookFinEntityID, sDealFinEntityID, _
                                                            sFinPeriodCode, _
                                                            blnJournal, _
                                                            blntracehold, blnbookIsReference, blnDealEntityIsReference)
            End If

            gf_ProcessReport = sProcessReport

        Catch ex As Exception
            gf_ProcessReport = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the journal in dgResult. Report rows come first with each amount scaled by the
    ''' percentage box, then qualifying lines from dgResultJournal are appended unscaled, then one
    ''' balancing line on the adjustment account when one is chosen. Finally the debit and credit
    ''' totals go to the two text boxes. The Boolean result is never set to True.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                     ByRef cbotype As DrateTix.FMerge_LookUp, ByRef numPercentage As DrateTix.FMerge_NumberBox, ByRef numDebit As DrateTix.FMerge_TextBox, _
                                                     ByRef numCredit As DrateTix.FMerge_TextBox, ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                                     ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry, ByRef rdbtnEntity As System.Windows.Forms.RadioButton, _
                                                     ByRef cboEntityA As DrateTix.FMerge_LookUp, ByRef cboEntityB As DrateTix.FMerge_LookUp, _
                                                     ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                                     ByRef cboCustomerAssets As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' The box holds a whole-number percent, so 50 becomes 0.5; CDbl fails on an empty box
            ' and the catch reports it.
            Dim vPercentage As Double = CDbl(numPercentage.Text) / 100
            Dim iLineCntr As Integer
            Dim dsResult As New DataSet
            Dim sCalcAmount As Double
            Dim lDgRowJournal As DataGridViewRow
            Dim lDgRow As DataGridViewRow


            ' Entity mode reports one book entity with no deal entity; pair mode uses side A as
            ' the book entity and side B's composite key as the deal entity.
            If rdbtnEntity.Checked = True Then
                dsResult = gf_ProcessReport(cboPeriod, cbotype, cboEntity)
            Else
                dsResult = gf_ProcessReport(cboPeriod, cbotype, cboEntityA, IsDBStrNull(cboEntityB.Text("Fin_Entity_Main_Code")))
            End If
            ' A failed report returns Nothing, and leaving here before the clear keeps the grid's
            ' previous content.
            If dsResult Is Nothing Then Exit Function

            ' From here dgResult is rebuilt from scratch, so earlier lines, including a variance
            ' line from a previous run, are dropped.
            dgResult.Rows.Clear()
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLineCntr = 0 To .Rows.Count - 1
                                dgResult.Rows.Add(1)
                                lDgRow = dgResult.Rows(dgResult.RowCount - 1)
                                lDgRow.Cells(0).Value = .Rows(iLineCntr)("COA")
                                lDgRow.Cells(1).Value = .Rows(iLineCntr)("Description")
                                ' Both account cells carry Fin_COA_Code as Tag; the carry-forward
                                ' test below requires both Tags to be filled.
                                lDgRow.Cells(0).Tag = .Rows(iLineCntr)("Fin_COA_Code")
                                lDgRow.Cells(1).Tag = .Rows(iLineCntr)("Fin_COA_Code")
                                ' The sign picks the column: a positive BookEntityValue becomes a
                                ' credit, anything else a debit with the sign flipped.
                                ' FormatNumber's second argument turns False into 0 decimals and
                                ' True into the regional default, so at 50 percent, 200 shows as
                                ' credit 100 and -80 as debit 40, while zero cells use the
                                ' regional decimal count.
                                If IsDBNumberNull(.Rows(iLineCntr)("BookEntityValue")) > 0 Then
                                    lDgRow.Cells(2).Value = FormatNumber(0, True)
                                    lDgRow.Cells(3).Value = FormatNumber(IsDBNumberNull(.Rows(iLineCntr)("BookEntityValue")) * vPercentage, False)
                                Else
                                    lDgRow.Cells(2).Value = FormatNumber(IsDBNumberNull(.Rows(iLineCntr)("BookEntityValue")) * vPercentage * -1, False)
                                    lDgRow.Cells(3).Value = FormatNumber(0, True)
                                End If
                                ' Segment cells take the description as Value and the code as Tag,
                                ' the same pairing the carry-forward and variance lines use.
                                lDgRow.Cells("IndustriesCode").Value = .Rows(iLineCntr)("IndustriesDesc")
                                lDgRow.Cells("IndustriesCode").Tag = .Rows(iLineCntr)("Fin_IndustriesCode")
                                lDgRow.Cells("CustomerLocation").Value = .Rows(iLineCntr)("CustomerLocation")
                                lDgRow.Cells("CustomerLocation").Tag = .Rows(iLineCntr)("Fin_Customer_Location")
                                lDgRow.Cells("CustomerAssets").Value = .Rows(iLineCntr)("CustomerAssets")
                                lDgRow.Cells("CustomerAssets").Tag = .Rows(iLineCntr)("Fin_Customer_Assets")
                            Next iLineCntr
                        End If
                    End With
                End If
            End With
            ' end journal population
            ' carry forward current manual journals
            With dgResultJournal
                If .Rows.Count > 0 Then
                    For iLineCntr = 0 To .Rows.Count - 1
                        ' A manual line is carried only when both account Tags are filled and it
                        ' has a non-zero debit or credit; the '>' comparison against an empty
                        ' string is true for any non-empty text.
                        If IsDBStrNull(.Rows(iLineCntr).Cells(0).Tag) > "" And IsDBStrNull(.Rows(iLineCntr).Cells(1).Tag) > "" Then
                            If IsDBNumberNull(.Rows(iLineCntr).Cells(2).Value) <> 0 Or IsDBNumberNull(.Rows(iLineCntr).Cells(3).Value) <> 0 Then
                                dgResult.Rows.Add(1)
                                lDgRow = dgResult.Rows(dgResult.RowCount - 1)
                                lDgRow.Cells(0).Value = .Rows(iLineCntr).Cells(0).Value
                                lDgRow.Cells(1).Value = .Rows(iLineCntr).Cells(1).Value
                                lDgRow.Cells(0).Tag = .Rows(iLineCntr).Cells(0).Tag
                                lDgRow.Cells(1).Tag = .Rows(iLineCntr).Cells(1).Tag
                                ' Manual amounts are reformatted but not scaled by the percentage.
                                lDgRow.Cells(2).Value = FormatNumber(IsDBNumberNull(.Rows(iLineCntr).Cells(2).Value), False)
                                lDgRow.Cells(3).Value = FormatNumber(IsDBNumberNull(.Rows(iLineCntr).Cells(3).Value), False)
                                lDgRow.Cells(4).Value = .Rows(iLineCntr).Cells(4).Value
                                lDgRow.Cells(4).Tag = .Rows(iLineCntr).Cells(4).Tag
                                lDgRow.Cells(5).Value = .Rows(iLineCntr).Cells(5).Value
                                lDgRow.Cells(5).Tag = .Rows(iLineCntr).Cells(5).Tag
                                lDgRow.Cells(6).Value = .Rows(iLineCntr).Cells(6).Value
                                lDgRow.Cells(6).Tag = .Rows(iLineCntr).Cells(6).Tag
                            End If
                        End If
                    Next iLineCntr
                End If
            End With
            ' end carry forward manual journals
            ' Inserting Adjustment Book Entity use Variance account
            If cboAccCode.Text <> "" Then
                ' Totals are summed over report and manual lines before any variance line exists,
                ' so the variance line is sized to close the gap.
                numDebit.Text = 0
                numCredit.Text = 0
                For iLineCntr = 0 To dgResult.RowCount - 1
                    numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(iLineCntr).Cells("Debit").Value)
                    numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(iLineCntr).Cells("Credit").Value)
                Next iLineCntr
                ' Example: debits 1,000 and credits 700 give 300, written as a credit; debits 500
                ' and credits 800 give -300, written as a debit of 300. Either way the totals then
                ' match, and a zero difference adds no line.
                sCalcAmount = CDbl(numDebit.Text) - CDbl(numCredit.Text)
                If sCalcAmount <> 0 Then
                    With dgResult
                        .Rows.Add(1)
                        lDgRowJournal = dgResult.Rows(.RowCount - 1)
                        ' The variance line takes the account's code, description and Fin_COA_Code
                        ' from the selected row of the adjustment account lookup.
                        lDgRowJournal.Cells(0).Value = cboAccCode.Text("COA_Code")
                        lDgRowJournal.Cells(1).Value = cboAccCode.Text("Description")
                        lDgRowJournal.Cells(0).Tag = cboAccCode.Text("Fin_COA_Code")
                        lDgRowJournal.Cells(1).Tag = cboAccCode.Text("Fin_COA_Code")
                        If sCalcAmount >= 0 Then
                            lDgRowJournal.Cells(2).Value = FormatNumber(0, True)
                            lDgRowJournal.Cells(3).Value = FormatNumber(sCalcAmount, False)
                        Else
                            lDgRowJournal.Cells(2).Value = FormatNumber(sCalcAmount * -1, False)
                            lDgRowJournal.Cells(3).Value = FormatNumber(0, True)
                        End If
                        ' Segment values come from the three segment lookups as they stand at this
                        ' moment, so their defaults need to be set before generation.
                        lDgRowJournal.Cells("IndustriesCode").Value = cboBusinessSegment.Text
                        lDgRowJournal.Cells("IndustriesCode").Tag = cboBusinessSegment.Text("Fin_IndustriesCode")
                        lDgRowJournal.Cells("CustomerLocation").Value = cboCustomerLocation.Text
                        lDgRowJournal.Cells("CustomerLocation").Tag = cboCustomerLocation.Text("Fin_CountryCode")
                        lDgRowJournal.Cells("CustomerAssets").Value = cboCustomerAssets.Text
                        lDgRowJournal.Cells("CustomerAssets").Tag = cboCustomerAssets.Text("Fin_CountryCode")
                    End With
                End If
            End If
            ' The final totals include the variance line, so with an adjustment account the two
            ' boxes show equal amounts.
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0
            For iLineCntr = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(iLineCntr).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(iLineCntr).Cells("Credit").Value)
            Next iLineCntr
            ' Totals are formatted last, with no decimals, as in the grid cells.
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Fetches the lines that Movement_InitializeVarianceAdj returns for the current group and one
    ''' interco type and hands them to the DataSet overload, which fills dgResultJournal;
    ''' gf_Generate_Journal later carries these lines forward. The interco code must convert to an
    ''' Int when the procedure runs, and a failure goes to the error handler.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef sInterCoCode As String, ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSubCtlSP As String = "Movement_InitializeVarianceAdj"
            Dim dsData As New DataSet

            Dim sGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sInterCoCode_Parameter As New SqlParameter("@Fin_Interco_Code", SqlDbType.Int)


            sGroupCode.Value = gCompanyCode
            sInterCoCode_Parameter.Value = sInterCoCode

            dsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSubCtlSP, sGroupCode, sInterCoCode_Parameter)
            ' dsData is a DataSet, so overload resolution picks the filling overload below.
            gf_RetrieveRecord(dsData, dgResultJournal)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Fills dgResultJournal from the first table: account code and description with Fin_COA_Code
    ''' as both Tags, debit and credit formatted without decimals, and segment descriptions with
    ''' their codes as Tags in columns 4 to 6. A result with no table or no rows adds nothing.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef lDataSet As System.Data.DataSet, ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iLineCntr As Integer
            Dim lDgRow As DataGridViewRow
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then written by index from 0, so
                            ' on a grid that was empty beforehand they fill exactly the added
                            ' rows.
                            dgResultJournal.Rows.Add(.Rows.Count)
                            For iLineCntr = 0 To .Rows.Count - 1
                                With .Rows(iLineCntr)
                                    lDgRow = dgResultJournal.Rows(iLineCntr)
                                    lDgRow.Cells(0).Value = .Item("COA_Code")
                                    lDgRow.Cells(1).Value = .Item("Description")
                                    lDgRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    lDgRow.Cells(1).Tag = .Item("Fin_COA_Code")

                                    ' Null amounts pass through IsDBNumberNull before formatting,
                                    ' so the carry-forward test in gf_Generate_Journal sees
                                    ' numbers.
                                    lDgRow.Cells(2).Value = FormatNumber(IsDBNumberNull(.Item("Debit")), False)
                                    lDgRow.Cells(3).Value = FormatNumber(IsDBNumberNull(.Item("Credit")), False)
                                    lDgRow.Cells(4).Value = .Item("IndustriesDesc")
                                    lDgRow.Cells(4).Tag = .Item("Fin_IndustriesCode")
                                    lDgRow.Cells(5).Value = .Item("CustomerLocation")
                                    lDgRow.Cells(5).Tag = .Item("Fin_Customer_Location")
                                    lDgRow.Cells(6).Value = .Item("CustomerAssets")
                                    lDgRow.Cells(6).Tag = .Item("Fin_Customer_Assets")
                                End With
                            Next iLineCntr
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks the selections journal generation needs, stopping at the first gap and marking that
    ''' control through the ErrorProvider with a resource message. The order is: interco type, then
    ''' the single entity unless show-all is ticked or both pair entities, then the period. Returns
    ''' True when every check passes; an exception is swallowed and leaves whatever value was last
    ''' set.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkShowAll As System.Windows.Forms.CheckBox, ByRef rdbtnEntity As System.Windows.Forms.RadioButton, _
                                ByRef cboEntityA As DrateTix.FMerge_LookUp, ByRef cboEntityB As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clearing first drops marks left by an earlier failed attempt.
            ErrorProvider.Clear()
            gf_Validate = True
            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvalidCategory"))
                gf_Validate = False
                Exit Function
            End If
            If rdbtnEntity.Checked = True Then
                ' Ticking show-all allows an empty entity; gf_ProcessReport then sends book ID 0
                ' and runs the _All procedure.
                If chkShowAll.Checked = False Then
                    If cboEntity.Text.Trim = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            Else
                ' In pair mode both sides are required, A first, so only one missing side is
                ' reported at a time.
                If cboEntityA.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntityA, clsError.resourcesError.GetString("InvalidEntity"))
                    gf_Validate = False
                    Exit Function
                End If
                If cboEntityB.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntityB, clsError.resourcesError.GetString("InvalidEntity"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Asks Movement_BatchReserve_Validation whether a previous journal exists for the group,
    ''' subgroup, entity, aggregate, date and period, and returns its code and number through the
    ''' ByRef sFinJournalCode and sJournalNo. Interactive callers confirm with OK or Cancel, and
    ''' Cancel blanks both outputs; batch callers get the values without a prompt. The result is
    ''' False only after a caught exception.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef sEntity As String, _
                                    ByRef dtpDate As FMergeControl.FMerge_DatePicker, ByRef sAggregateCode As String, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef ChkIsGroup As System.Windows.Forms.CheckBox, _
                                    ByRef sJournalNo As String, ByRef sFinJournalCode As String, Optional ByRef blnCheckBatch As Boolean = False) As Boolean

        Dim dsValidate As DataSet
        Dim iFlag As Integer = 0
        Dim sSP As String

        Dim pFinGroupCode As SqlParameter
        Dim pFinSubGroupCode As SqlParameter
        Dim pFinEntity As SqlParameter
        Dim pFinAggregate As SqlParameter
        Dim pFinDate As SqlParameter
        Dim pFinPeriod As SqlParameter
        Dim pWType As SqlParameter
        Dim pFinType As SqlParameter
        Dim pIsGroup As SqlParameter
        Try

            gf_ReversePreviousJournal = True
            iFlag = 0
            sSP = "Movement_BatchReserve_Validation"
            pFinGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pFinSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            pFinEntity = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pFinDate = New SqlParameter("@Date", SqlDbType.DateTime)
            pFinPeriod = New SqlParameter("@@FinPeriodCode", SqlDbType.Int)
            pFinAggregate = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            pWType = New SqlParameter("@WType", SqlDbType.NVarChar)
            pFinType = New SqlParameter("@Type", SqlDbType.Int)
            pIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)

            pFinGroupCode.Value = gCompanyCode
            ' The subgroup is the group lookup's selected entity code.
            pFinSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            pFinEntity.Value = sEntity
            pFinDate.Value = dtpDate.Value
            pFinAggregate.Value = sAggregateCode
            pWType.Value = ""
            ' Every call from here sends @Type 3 and an empty @WType.
            pFinType.Value = 3
            pFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            pIsGroup.Value = ChkIsGroup.Checked

            dsValidate = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                        sSP, _
                        pFinGroupCode, _
                        pFinSubGroupCode, _
                        pFinEntity, _
                        pFinDate, _
                        pFinAggregate, _
                        pWType, _
                        pFinPeriod, _
                        pFinType, _
                        pIsGroup)
            ' Tables(0) is read without a count check, so a procedure that returns no result set
            ' raises an error that lands in the catch; only the first row is used.
            If dsValidate.Tables(0).Rows.Count > 0 Then
                iFlag = 1
                sFinJournalCode = IsDBStrNull(dsValidate.Tables(0).Rows(0).Item("Fin_JournalCode"))
                sJournalNo = IsDBStrNull(dsValidate.Tables(0).Rows(0).Item("JournalNo"))


            End If

            ' With no row the outputs keep the values the caller passed in, so a non-empty code
            ' passed in still leads to the prompt or the batch branch.
            If sFinJournalCode <> "" Then
                Dim result As DialogResult
                If blnCheckBatch = False Then
                    ' The message is looked up by key; OK keeps the found code and number,
                    ' anything else clears both so the caller sees no previous journal.
                    result = gclsError.gf_ErrorHandler("ReversePrevIntercoEliminateJournal", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If result = DialogResult.OK Then
                        sFinJournalCode = sFinJournalCode
                        sJournalNo = sJournalNo

                    Else
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                    'No questions when users use batch
                Else
                    sFinJournalCode = sFinJournalCode
                    sJournalNo = sJournalNo
                End If
            End If

            Exit Function
        Catch ex As Exception
            ' The error is reported before the result turns False; the outputs keep whatever they
            ' held when the failure happened.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ReversePreviousJournal = False
        End Try
    End Function

End Class
