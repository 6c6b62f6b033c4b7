' Drives a comparison-journal screen: it sets up the form's lookup combos and the eight-column
' detail grid, configures a lookup per grid cell, and fills segment cells with unclassified,
' unallocated or entity-default values according to each account's segmentation settings.
' gf_RetrieveCompareJr loads the stored-procedure differences into a DataTable. gf_Generate_Result
' turns that table plus manual journal rows into result rows with a balancing variance line, and
' gf_Generate_Journal converts those results into debit/credit lines with an optional rounding
' line. gf_SaveRecord writes the main, detail and extra rows inside one transaction, and the two
' gf_RetrieveRecord overloads read them back.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeTrx_Control
Imports FMergeBusiness.clsExtended

''' <summary>
''' Holds no data of its own apart from the transaction-year text and four helper objects. The grids
''' and combos it works on are passed in ByRef by the calling form, and the methods read the shared
''' GroupId, strConnection and gCurrentPL values where they need them.
''' </summary>
Public Class clsWCompareJournal

    ' The segment kinds, numbered as the journal grid's segment columns that clsJournalEntry's lookups take.
    Enum enumSegmentType
        ''' <summary>
        ''' gf_DatagridLookupColumn passes iClickColumn - 1 where these constants are expected. A
        ''' click on grid column 5 (BizSegment) sends 4, column 6 (CustLoc) sends 5 and column 7
        ''' (AssetsLoc) sends 6, so changing a value here without moving the grid column breaks that
        ''' mapping.
        ''' </summary>
        eBizSegment = 4
        eCusLocation = 5
        eCusAssets = 6
    End Enum

    ''' <summary>
    ''' Copied from the shared TransactionYearType when the header combos are initialized and then
    ''' shown in the period label. It is public, so the form can read the same value.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Supplies the generic segment lookup SQL and the unclassified/unallocated checks. In every
    ''' call in this class, passing True to gf_CheckUnClassifiedUnallocated pairs with the
    ''' Unclassified profile columns and passing False pairs with the Unallocated ones.
    ''' </summary>
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc, to read an account's code and description by its
    ''' Fin_COA_Code.
    ''' </summary>
    Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour
    ''' <summary>
    ''' Used by gf_initializeAdjVarianceDefaultSegmentControl and by the header overload of
    ''' gf_RetrieveRecord to prepare the segment combos for an account.
    ''' </summary>
    Private pclsWIntercoJournal As New FMergeBusiness.clsWIntercoJournal
    ''' <summary>
    ''' Used by gf_Generate_Result to read the variance account's level-one code, which decides the
    ''' rate on the balancing row.
    ''' </summary>
    Private pclsTrxCompareTool As New clsTrxCompareTool

    ''' <summary>
    ''' Gives the header lookups their query parts before the form is used: version, entity and
    ''' consolidation-group combos, the optional variance and rounding account combos, and the
    ''' period combo through gf_retrieveLookUpPeriod. The combos receive SQL fragments (select,
    ''' where, order by and the display column) rather than data.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef cboVarianceAccCode As DrateTix.FMerge_LookUp, _
                                     ByRef cboRoundAccCode As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        ' Cached first, so the label set at the end and any later reader of pgTransactionYearType
        ' see the same value.
        pgTransactionYearType = TransactionYearType

        With cboVersion
            .ConnectionString = strConnection
            ' Fin_CompareVer_Code must stay in the select list. The retrieve and save methods read
            ' it back with cboVersion.Text("Fin_CompareVer_Code").
            .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK)"
            .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
            .OrderBy = "ORDER BY Code"
            .ReturnValue = "Description"
        End With

        With cboEntity
            .ConnectionString = strConnection
            ' Entities come from their transaction history inner-joined to the entity master, so
            ' an entity appears only once it has history rows. Fin_Entity_Main_Code is the key
            ' that other methods read through cboEntity.Text("Fin_Entity_Main_Code").
            .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                         "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                         "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                         "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
            ' History holds several rows per entity. The GROUP BY, carried inside the where text
            ' ahead of the separate OrderBy, collapses them to one entry per entity, description
            ' and subgroup.
            .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
            .OrderBy = "ORDER BY B.Description"
            .ReturnValue = "Description"
        End With

        With cboGroup
            .ConnectionString = strConnection
            .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" & _
                         " FROM M_Entity_Main WITH (NOLOCK) " & _
                         " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
            ' IsGroup='True' keeps only entities flagged as groups. This is the list that
            ' gf_initializeAdjVarianceSegmentControl hands to the segment lookup builder as
            ' cboGroup.
            .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
            .OrderBy = "ORDER BY M_Entity_Details.Description"
            .ReturnValue = "Description"
        End With

        ' Both account combos are optional. Passing Nothing for either skips its setup instead of
        ' failing.
        If Not cboVarianceAccCode Is Nothing Then
            Call gf_IntializecboAccount(cboVarianceAccCode)
        End If

        If Not cboRoundAccCode Is Nothing Then
            Call gf_IntializecboAccount(cboRoundAccCode)
        End If

        ' The period combo is filled by the shared helper with an empty second argument, and the
        ' label then shows the cached year type beside it.
        gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType
    End Function

    ''' <summary>
    ''' Points an account combo at the level-four chart of accounts. The inner joins up to level one
    ''' drop any account whose parent chain is incomplete, and the account held in gCurrentPL is
    ''' excluded, so it never appears in the variance or rounding lists. Errors are reported through
    ''' the shared handler.
    ''' </summary>
    Private Function gf_IntializecboAccount(ByRef cboAccount As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboAccount
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                             "FROM M_COA_LevelFour " & _
                             "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & " "
                ' The cast sorts codes numerically, so 9 comes before 10; a text sort would put 10
                ' first. Every COA_Code reached by the joins must therefore be numeric for the
                ' query to run.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC)"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets the queries of the three header segment combos to match the variance account chosen in
    ''' cboAccCode. With no account, all three use the general lookup built by pclsJournal for the
    ''' entity and group. With an account, each segment is checked in turn: if the account is marked
    ''' unclassified or unallocated, the combo is restricted to the group's profile value, otherwise
    ''' it gets the general lookup. Returns True unless an exception occurs, in which case the
    ''' handler reports it and False is returned.
    ''' </summary>
    Public Function gf_initializeAdjVarianceSegmentControl(ByRef cboAccCode As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_initializeAdjVarianceSegmentControl = True
            Dim sFinAccCode As String
            ' The account key is read from the combo's Fin_COA_Code column. When it is empty, the
            ' no-account branch below applies to all three segments.
            sFinAccCode = cboAccCode.Text("Fin_COA_Code")
            Dim strSQL As String = ""
            Dim strWhere As String = ""
            Dim strDesc As String = "Description"
            ' Here each combo gets the general lookup SQL with an empty where clause, so any
            ' filtering comes from the SQL returned by gf_GetSegmentLookUpString.
            If IsDBStrNull(sFinAccCode) = "" Then
                strWhere = ""

                'Assign sql statement for Bisness Segment dropdown
                strSQL = pclsJournal.gf_GetSegmentLookUpString(enumSegmentType.eBizSegment, cboEntity, cboGroup)
                With cboBusinessSegment
                    .ConnectionString = strConnection
                    .SetQuerry = strSQL
                    .WhereClause = strWhere
                    .ReturnValue = strDesc
                End With

                'Assign sql statement for Customer Location dropdown
                strSQL = pclsJournal.gf_GetSegmentLookUpString(enumSegmentType.eCusLocation, cboEntity, cboGroup)
                With cboCustomerLocation
                    .ConnectionString = strConnection
                    .SetQuerry = strSQL
                    .WhereClause = strWhere
                    .ReturnValue = strDesc
                End With

                'Assign sql statement for Customer Assets Location dropdown
                strSQL = pclsJournal.gf_GetSegmentLookUpString(enumSegmentType.eCusAssets, cboEntity, cboGroup)
                With cboCustomerAssets
                    .ConnectionString = strConnection
                    .SetQuerry = strSQL
                    .WhereClause = strWhere
                    .ReturnValue = strDesc
                End With
            Else
                ' Unclassified is tested before unallocated, so an account that matches both gets
                ' the unclassified list. The list shows the industry named in the group's profile
                ' row, filtered by GroupId.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinAccCode, enumSegmentType.eBizSegment, True) = True Then
                    'Assign sql statement for Bisness Segment dropdown if Unclassified was choosed
                    strSQL = "SELECT Fin_IndustriesCode, Description " & _
                             "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                             "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                             "     M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                    strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(sFinAccCode, enumSegmentType.eBizSegment, False) = True Then
                    strSQL = "SELECT Fin_IndustriesCode, Description " & _
                              "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                              "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                              "     M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                    strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                Else
                    strSQL = pclsJournal.gf_GetSegmentLookUpString(enumSegmentType.eBizSegment, cboEntity, cboGroup)
                    strWhere = ""
                End If

                With cboBusinessSegment
                    .ConnectionString = strConnection
                    .SetQuerry = strSQL
                    .WhereClause = strWhere
                    .ReturnValue = strDesc
                End With

                ' Customer location and customer assets below both read the group's country
                ' settings, so the same UnclassifiedCountry or UnallocatedCountry value is offered
                ' for either segment.
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinAccCode, enumSegmentType.eCusLocation, True) = True Then
                    'Assign sql statement for Customer location dropdown if Unclassified was choosed
                    strSQL = "SELECT Fin_CountryCode, Description " & _
                             "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                             "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                             "     M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                    strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(sFinAccCode, enumSegmentType.eCusLocation, False) = True Then
                    strSQL = "SELECT Fin_CountryCode, Description " & _
                             "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                             "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                             "     M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                    strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                Else
                    strSQL = pclsJournal.gf_GetSegmentLookUpString(enumSegmentType.eCusLocation, cboEntity, cboGroup)
                    ' Reset so that a profile filter left in strWhere by the business segment
                    ' branch above is not carried into the general location lookup; the assets
                    ' branch resets it for the same reason.
                    strWhere = ""
                End If
                With cboCustomerLocation
                    .ConnectionString = strConnection
                    .SetQuerry = strSQL
                    .WhereClause = strWhere
                    .ReturnValue = strDesc
                End With

                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinAccCode, enumSegmentType.eCusAssets, True) = True Then
                    'Assign sql statement for Customer Assets dropdown if Unclassified was choosed
                    strSQL = "SELECT Fin_CountryCode, Description " & _
                             "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                             "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                             "     M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                    strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(sFinAccCode, enumSegmentType.eCusAssets, False) = True Then
                    strSQL = "SELECT Fin_CountryCode, Description " & _
                             "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                             "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                             "     M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                    strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                Else
                    strSQL = pclsJournal.gf_GetSegmentLookUpString(enumSegmentType.eCusAssets, cboEntity, cboGroup)
                    strWhere = ""
                End If
                With cboCustomerAssets
                    .ConnectionString = strConnection
                    .SetQuerry = strSQL
                    .WhereClause = strWhere
                    .ReturnValue = strDesc
                End With
            End If
        Catch ex As Exception
            ' A failure part-way returns False after the shared handler runs. Combos already
            ' configured before the failure keep their new settings.
            gf_initializeAdjVarianceSegmentControl = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from scratch with eight columns at fixed positions. The positions
    ''' matter: gf_DatagridLookupColumn and gf_GetChartOfAccDesc switch on column indices 0 to 7,
    ''' and a segment column index minus one gives its enumSegmentType value. gf_Generate_Result and
    ''' the save and load methods address cells by the Name set here, and each lookup column's Tag
    ''' names the key field its lookup returns. Errors go to the shared handler.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                ' The code and description columns both carry Fin_COA_Code as their Tag. Whichever
                ' one the user picks from, the same account key is returned, and
                ' gf_GetChartOfAccDesc can then fill the partner column.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "AccCode"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Amount"
                .Columns(2).Name = "TBAmt"

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Rate"
                .Columns(3).Name = "Rate"

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Local Amount"
                .Columns(4).Name = "LocalAmt"
                ' Local amount is filled by the generation and load code rather than typed, so it
                ' is read-only and tinted to set it apart from the editable columns.
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Business Segment"
                .Columns(5).Tag = "Fin_IndustriesCode"
                .Columns(5).Name = "BizSegment"

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Customer Location"
                .Columns(6).Tag = "Fin_CountryCode"
                .Columns(6).Name = "CustLoc"

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Assets Location"
                ' Customer location and assets location both return the country key, matching the
                ' M_Country queries used for these two segments elsewhere in the class.
                .Columns(7).Tag = "Fin_CountryCode"
                .Columns(7).Name = "AssetsLoc"

                .Columns(0).Width = 100
                .Columns(1).Width = 200
                .Columns(2).Width = 90
                .Columns(3).Width = 80
                .Columns(4).Width = 90
                .Columns(5).Width = 100
                .Columns(6).Width = 100
                .Columns(7).Width = 100
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Configures the editor for the clicked column index: an account lookup for columns 0 and 1, a
    ''' segment lookup for columns 5 to 7, and number boxes for columns 2 and 3. Segment lists
    ''' depend on the account already in the row, which is read from the Tag of cell 0 of the
    ''' current row. Errors go to the shared handler.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef iClickColumn As Integer, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef cboInvestingCo As DrateTix.FMerge_LookUp)
        Try
            Dim strSQL As String
            Dim strWhere As String = ""
            Dim strDesc As String
            Select Case iClickColumn
                Case 0, 1
                    ' Same account list as the header account combos: the group's level-four
                    ' accounts with a complete parent chain, minus the account in gCurrentPL.
                    strSQL = " SELECT" & _
                             " M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account],M_COA_LevelFour.Description " & _
                             " FROM" & _
                             " M_COA_LevelFour WITH (NOLOCK) " & _
                             " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON" & _
                             " M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             " INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON" & _
                             " M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             " INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON" & _
                             " M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    ' ORDER BY is appended to the where text, so it reaches the grid lookup as
                    ' part of the filter string.
                    strWhere = "WHERE M_COA_LevelFour.GroupCode='" & GroupId & "' AND Fin_COA_Code <> " & gCurrentPL & _
                               " ORDER BY CAST(COA_Code as NUMERIC)"
                    ' Column 0 displays the code, aliased as Account in the query, and column 1
                    ' displays the description. Both return the Fin_COA_Code key named by the
                    ' column Tag.
                    If iClickColumn = 0 Then
                        strDesc = "Account"
                    Else
                        strDesc = "Description"
                    End If
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQL, strWhere, strDesc, "", _
                                                "ObreRix", "M_COA_LevelFour", True)
                ' When the row already has an account, its segmentation decides the list:
                ' unclassified first, then unallocated, otherwise the general lookup for the
                ' entity and investing company. A row with no account goes straight to the general
                ' lookup.
                Case 5  'Business segment
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn - 1, True) = True Then
                            strSQL = "SELECT Fin_IndustriesCode, Description " & _
                                     "FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                     " INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                     " M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                            ' The profile filter goes in strWhere. When the general lookup is
                            ' chosen instead, strWhere keeps the empty value it was declared with.
                            strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn - 1, False) = True Then
                            strSQL = "SELECT Fin_IndustriesCode, Description " & _
                                     "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                     "INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                     " M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                            strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                            Else
                                strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                            End If

                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                        Else
                            strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                        End If
                    End If
                    strDesc = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQL, strWhere, strDesc, "", _
                                                 "ObreRix", "M_Entity", True)
                ' Follows the same order of checks as the business segment, but uses the group's
                ' country settings instead of its industry settings; the assets case below does
                ' the same.
                Case 6  'customer location
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn - 1, True) = True Then
                            strSQL = "SELECT Fin_CountryCode, Description " & _
                                     "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                     "INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                     " M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn - 1, False) = True Then
                            strSQL = "SELECT Fin_CountryCode, Description " & _
                                     "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                     "INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                     " M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                            strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        Else
                            strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                            strWhere = ""
                        End If
                    Else
                        strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                        strWhere = ""
                    End If
                    strDesc = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQL, strWhere, strDesc, "", _
                                                 "ObreRix", "M_Entity", True)
                Case 7  'Customer Assets
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn - 1, True) = True Then
                            strSQL = "SELECT Fin_CountryCode, Description " & _
                                     "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                     "INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                     " M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn - 1, False) = True Then
                            strSQL = "SELECT Fin_CountryCode, Description " & _
                                     "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                     "INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                     " M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                            strWhere = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                            Else
                                strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                            End If

                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                        Else
                            strSQL = pclsJournal.gf_GetSegmentLookUpString(iClickColumn - 1, cboEntity, cboInvestingCo)
                        End If

                    End If
                    strDesc = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQL, strWhere, strDesc, "", _
                                                 "ObreRix", "M_Entity", True)

                ' Columns 2 and 3 take typed numbers rather than lookups. Column 4 has no case, so
                ' the read-only local amount gets no editor.
                Case 2
                    'tb amount
                    dgDetailEntry.AddNumberBox(True, 0, 0)
                Case 3
                    'rate
                    dgDetailEntry.AddNumberBox(False, 13, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Completes a row from the value placed in the selected cell. For an account cell, it copies
    ''' the looked-up code or description into the partner column and, unless blClearAll is set,
    ''' wipes the three segment cells and refills them from the new account's unclassified or
    ''' unallocated rules. For a segment cell, it re-reads the key in the Tag and writes the
    ''' matching description. An empty cell just has its Tag cleared. Exceptions are swallowed
    ''' without a message.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef iRow As Integer, Optional ByVal blClearAll As Boolean = False)
        Try
            ' A blank cell loses its key as well, so later code that tests the Tag sees no
            ' selection rather than the old key.
            If IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                dgDetailEntry.SelectedCells(0).Tag = ""
                Exit Sub
            End If
            ' Work proceeds only when the lookup has left a key in the Tag; a typed value with no
            ' key changes nothing.
            If IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) > "" Then        'acc code clicked
                Dim dsType As DataSet = pclsCOA_LevelFour.gf_RetrieveRecord(dgDetailEntry(iCol, iRow).Tag, "All")
                Dim strSQL As String
                Dim dsSegment As DataSet
                Select Case iCol
                    Case 0, 1
                        ' Row 0 of the first table is read directly. If the Tag matches no
                        ' account, the index error ends the method silently and the partner column
                        ' is not filled.
                        If iCol = 0 Then                'from acc code
                            dgDetailEntry(1, iRow).Tag = dsType.Tables(0).Rows(0)("Fin_COA_Code").ToString
                            dgDetailEntry(1, iRow).Value = dsType.Tables(0).Rows(0)("Description").ToString
                        Else
                            dgDetailEntry(0, iRow).Tag = dsType.Tables(0).Rows(0)("Fin_COA_Code").ToString
                            dgDetailEntry(0, iRow).Value = dsType.Tables(0).Rows(0)("COA_Code").ToString
                        End If

                        If Not blClearAll Then                                          'skip clear if copy transaction
                            dgDetailEntry(5, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            dgDetailEntry(5, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            dgDetailEntry(6, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            dgDetailEntry(6, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            dgDetailEntry(7, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            dgDetailEntry(7, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            ' Because the three segment cells were just cleared, an account with
                            ' no unclassified or unallocated rule leaves them empty rather than
                            ' keeping the previous account's segments. Each call fills only the
                            ' column it is given.
                            Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 5, iCol, iRow)
                            Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 6, iCol, iRow)
                            Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 7, iCol, iRow)

                        End If
                    Case 5          'Business Segment
                        strSQL = "SELECT Fin_IndustriesCode, Description " & _
                                      "FROM M_Industries WITH (NOLOCK) " & _
                                      "WHERE GroupCode=@GroupCode AND " & _
                                      "Fin_IndustriesCode =@Fin_IndustriesCode"
                        ' The description is re-read from the master table by the key in the Tag,
                        ' replacing any stale display text. If the key is not found for the group,
                        ' the cell is left unchanged.
                        dsSegment = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                     New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                                     New SqlClient.SqlParameter("@Fin_IndustriesCode", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

                        If dsSegment.Tables(0).Rows.Count > 0 Then
                            dgDetailEntry(5, iRow).Tag = dsSegment.Tables(0).Rows(0)("Fin_IndustriesCode").ToString
                            dgDetailEntry(5, iRow).Value = dsSegment.Tables(0).Rows(0)("Description").ToString
                        End If
                    ' Location and assets use the same country query, which is not filtered by
                    ' group.
                    Case 6
                        'customer location
                        strSQL = "SELECT Fin_CountryCode, Description " & _
                                 "FROM M_Country WITH (NOLOCK) " & _
                                 "WHERE Fin_CountryCode =@Fin_CountryCode"
                        dsSegment = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                     New SqlClient.SqlParameter("@Fin_CountryCode", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

                        If dsSegment.Tables(0).Rows.Count > 0 Then
                            dgDetailEntry(6, iRow).Tag = dsSegment.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            dgDetailEntry(6, iRow).Value = dsSegment.Tables(0).Rows(0)("Description").ToString
                        End If

                    Case 7
                        'Customer Assets
                        strSQL = "SELECT Fin_CountryCode, Description " & _
                                 "FROM M_Country WITH (NOLOCK) " & _
                                 "WHERE Fin_CountryCode =@Fin_CountryCode"
                        dsSegment = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                     New SqlClient.SqlParameter("@Fin_CountryCode", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

                        If dsSegment.Tables(0).Rows.Count > 0 Then
                            dgDetailEntry(7, iRow).Tag = dsSegment.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            dgDetailEntry(7, iRow).Value = dsSegment.Tables(0).Rows(0)("Description").ToString
                        End If

                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills one segment cell of row iRow with the group's unclassified or unallocated value when
    ''' the account in cell (iCol, iRow) calls for it. intType is the grid column: 5 for business
    ''' segment, 6 for customer location, 7 for customer assets. It first looks for the account's
    ''' type with that segment flag set to 'FALSE' and, on a hit, writes the unclassified profile
    ''' value and stops. Otherwise it tries the unallocated test; if neither matches, the cell is
    ''' left as it is. Exceptions are swallowed.
    ''' </summary>
    Public Sub gf_GetUnClassifiedUnallocatedSegment(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef intType As Integer, ByRef iCol As Integer, ByRef iRow As Integer)
        Try
            Dim strSQL As String = ""
            'First check unclassified
            strSQL = _
                "SELECT M_COA_LevelFour.* " & _
                "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                "WHERE M_COA_LevelFour.GroupCode = @GroupCode" & _
                " AND " & _
                "Fin_COA_Code = @Fin_COA_Code AND " & _
                "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "

            ' The flag column is chosen by intType. A value other than 5, 6 or 7 leaves the SQL
            ' ending in AND, so the query fails and the exception is swallowed.
            Select Case intType
                Case 5
                    strSQL = strSQL & _
                    "M_Segmentation.BusinessSegment = 'FALSE'"
                Case 6
                    strSQL = strSQL & _
                    "M_Segmentation.CustomerLocation = 'FALSE'"
                Case 7
                    strSQL = strSQL & _
                    "M_Segmentation.CustomerAssets = 'FALSE'"
            End Select

            ' The account key is taken from the Tag at (iCol, iRow), so callers pass the column
            ' holding the account (0 or 1) as iCol, not the segment column.
            Dim dsCheck As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                      New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                                      New SqlClient.SqlParameter("@Fin_COA_Code", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' strSQL is replaced with the profile query only when the account
                            ' matched. Otherwise it still holds this check query, and running it
                            ' again below returns no rows, so nothing is written and the
                            ' unallocated test follows.
                            Select Case intType
                                Case 5
                                    strSQL = _
                                    "SELECT Fin_IndustriesCode, Description " & _
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                    " M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode " & _
                                    "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                                Case 6, 7
                                    strSQL = _
                                    "SELECT Fin_CountryCode, Description " & _
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                    " M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode " & _
                                    "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            End Select

                        End If
                    End With
                End If
            End With

            dsCheck.Dispose()
            dsCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                       New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                       New SqlClient.SqlParameter("@Fin_COA_Code", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first profile row is used.
                            Dim drv As DataRow = .Rows(0)

                            Select Case intType
                                Case 5
                                    dgDetailEntry.Item(5, iRow).Tag = drv("Fin_IndustriesCode")
                                    dgDetailEntry.Item(5, iRow).Value = drv("Description")
                                Case 6, 7
                                    dgDetailEntry.Item(intType, iRow).Tag = drv("Fin_CountryCode")
                                    dgDetailEntry.Item(intType, iRow).Value = drv("Description")
                            End Select

                            drv = Nothing
                            ' Exit here gives unclassified priority: an account matching both
                            ' tests never reaches the unallocated one.
                            Exit Sub
                        End If
                    End With
                End If
            End With

            'Second check unallocated
            strSQL = _
                "SELECT M_COA_LevelFour.* " & _
                "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                "WHERE M_COA_LevelFour.GroupCode = @GroupCode AND " & _
                "      Fin_COA_Code = @Fin_COA_Code AND " & _
                "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

            ' The unallocated test also joins the account type, accepts only the listed
            ' AccountTypeCode values, and requires the segment flag to be 'TRUE' rather than
            ' 'FALSE'.
            Select Case intType
                Case 5
                    strSQL = strSQL & _
                    "M_Segmentation.BusinessSegment = 'TRUE'"
                Case 6
                    strSQL = strSQL & _
                    "M_Segmentation.CustomerLocation = 'TRUE'"
                Case 7
                    strSQL = strSQL & _
                    "M_Segmentation.CustomerAssets = 'TRUE'"
            End Select

            dsCheck.Dispose()
            dsCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                       New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                       New SqlClient.SqlParameter("@Fin_COA_Code", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Select Case intType
                                Case 5
                                    strSQL = _
                                    "SELECT Fin_IndustriesCode, Description " & _
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                    " M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                                    "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                                Case 6, 7
                                    strSQL = _
                                    "SELECT Fin_CountryCode, Description " & _
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                    " M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode" & _
                                    " WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            End Select

                        End If
                    End With
                End If
            End With

            dsCheck.Dispose()
            dsCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                       New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                       New SqlClient.SqlParameter("@Fin_COA_Code", IsDBStrNull(dgDetailEntry.Rows(iRow).Cells(iCol).Tag)))

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drv As DataRow = .Rows(0)

                            Select Case intType
                                Case 5
                                    dgDetailEntry.Item(5, iRow).Tag = drv("Fin_IndustriesCode")
                                    dgDetailEntry.Item(5, iRow).Value = drv("Description")
                                Case 6, 7
                                    dgDetailEntry.Item(intType, iRow).Tag = drv("Fin_CountryCode")
                                    dgDetailEntry.Item(intType, iRow).Value = drv("Description")
                            End Select

                            drv = Nothing
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Presets the header segment combos for the variance account. With no account it returns True
    ''' at once. Otherwise the interco helper is called for each segment. Then, for each segment the
    ''' account does not mark as unclassified or unallocated, the entity's default in M_Entity_Main
    ''' is checked against the master table and, if found, passed to the combo's ReturnID with the
    ''' key column name. Errors return False through the shared handler.
    ''' </summary>
    Public Function gf_initializeAdjVarianceDefaultSegmentControl(ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                                                  ByRef cboCustomerAssets As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_initializeAdjVarianceDefaultSegmentControl = True
            Dim sFinCOACode As String = IsDBStrNull(cboAccCode.Text("Fin_COA_Code"))
            Dim sFinEntityCode As String = ""
            Dim sFinSegmentCode As String = ""
            Dim dsField As New DataSet
            Dim dsSelect As New DataSet
            ' GoTo jumps past all lookups to the label just before Catch, so the function ends
            ' with the True set above.
            If sFinCOACode = "" Then
                GoTo nextlabel
            End If
            ' These three calls run for every non-empty account. The entity-default steps below
            ' are skipped for any segment the account marks as unclassified or unallocated, so
            ' those combos keep whatever these calls leave in them.
            pclsWIntercoJournal.gf_GetUnClassifiedUnallocatedSegment(sFinCOACode, enumSegmentType.eBizSegment, cboBusinessSegment)
            pclsWIntercoJournal.gf_GetUnClassifiedUnallocatedSegment(sFinCOACode, enumSegmentType.eCusLocation, cboCustomerLocation)
            pclsWIntercoJournal.gf_GetUnClassifiedUnallocatedSegment(sFinCOACode, enumSegmentType.eCusAssets, cboCustomerAssets)

            'biz seg
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eBizSegment, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eBizSegment, False) = False Then

                    ' ISNULL turns a missing entity default into 0, so the query still returns a
                    ' row. That 0 is then what gets looked up in M_Industries.
                    sFinSegmentCode = "SELECT ISNULL(BusinessSegment,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND " & _
                                        "      Fin_Entity_Main_Code=@EntityCode"
                    dsField.Dispose()
                    dsField = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sFinSegmentCode, _
                                                               New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                               New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))))
                    With dsField
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Confirms the default industry exists for this group before
                                    ' selecting it. A default that is not among the group's
                                    ' industries is ignored.
                                    sFinSegmentCode = "SELECT Fin_IndustriesCode FROM M_Industries WITH (NOLOCK) WHERE GroupCode=@GroupCode AND " & _
                                                        "      Fin_IndustriesCode =@Fin_IndustriesCode"
                                    dsSelect.Dispose()
                                    dsSelect = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sFinSegmentCode, _
                                                                                New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                                                New SqlClient.SqlParameter("@Fin_IndustriesCode", IsDBStrNull(.Rows(0)(0))))
                                    If dsSelect.Tables.Count > 0 Then
                                        If dsSelect.Tables(0).Rows.Count > 0 Then
                                            cboBusinessSegment.ReturnID(dsSelect.Tables(0).Rows(0)("Fin_IndustriesCode"), "Fin_IndustriesCode")
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            'Cust loc
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusLocation, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusLocation, False) = False Then

                    sFinSegmentCode = "SELECT ISNULL(CustomerLocation,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND " & _
                                        "      Fin_Entity_Main_Code=@EntityCode"
                    dsField.Dispose()
                    dsField = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sFinSegmentCode, _
                                                               New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                               New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))))
                    With dsField
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Country defaults are only checked for existence in
                                    ' M_Country, and this query does not filter by group.
                                    sFinSegmentCode = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode =@Fin_CountryCode"
                                    dsSelect.Dispose()
                                    dsSelect = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sFinSegmentCode, _
                                                                                New SqlClient.SqlParameter("@Fin_CountryCode", IsDBStrNull(.Rows(0)(0))))
                                    If dsSelect.Tables.Count > 0 Then
                                        If dsSelect.Tables(0).Rows.Count > 0 Then
                                            cboCustomerLocation.ReturnID(dsSelect.Tables(0).Rows(0)("Fin_CountryCode"), "Fin_CountryCode")
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            'cust Assets
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusAssets, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusAssets, False) = False Then

                    sFinSegmentCode = "SELECT ISNULL(CustomerAssets,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND " & _
                                        "      Fin_Entity_Main_Code=@EntityCode"
                    dsField.Dispose()
                    dsField = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sFinSegmentCode, _
                                                               New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                               New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))))
                    With dsField
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    sFinSegmentCode = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode=@Fin_CountryCode"
                                    dsSelect.Dispose()
                                    dsSelect = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sFinSegmentCode, _
                                                                                New SqlClient.SqlParameter("@Fin_CountryCode", IsDBStrNull(.Rows(0)(0))))
                                    If dsSelect.Tables.Count > 0 Then
                                        If dsSelect.Tables(0).Rows.Count > 0 Then
                                            cboCustomerAssets.ReturnID(dsSelect.Tables(0).Rows(0)("Fin_CountryCode"), "Fin_CountryCode")
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End With
                End If
            End If
nextlabel:
        Catch ex As Exception

            gf_initializeAdjVarianceDefaultSegmentControl = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Fills the three segment cells of row iRow with the entity's defaults. Each is written only
    ''' when the account sFinCOACode is neither unclassified nor unallocated for that segment. Each
    ''' pf_ helper also skips writing when the segment cell it checks already holds a non-zero key.
    ''' Errors are swallowed.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCOACode As String, ByRef iRow As Integer)
        Try
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eBizSegment, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eBizSegment, False) = False Then
                    pf_RetrieveDefaultBusinessSegment(FinEntityCode, dgDetailEntry, iRow)
                End If
            End If
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusLocation, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusLocation, False) = False Then
                    pf_RetrieveDefaultCustomerLocation(FinEntityCode, dgDetailEntry, iRow)
                End If
            End If

            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusAssets, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, enumSegmentType.eCusAssets, False) = False Then
                    pf_RetrieveDefaultCustomerAssets(FinEntityCode, dgDetailEntry, iRow)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the entity's BusinessSegment default, confirms the industry exists for the group, and
    ''' writes its key and description into column 5 of row iRow. Nothing happens when the entity is
    ''' not found, when its default is 0, or when the industry is missing; a cell already holding a
    ''' non-zero key also keeps it.
    ''' </summary>
    Private Sub pf_RetrieveDefaultBusinessSegment(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer)
        Try
            Dim strSQL As String
            Dim dsCOACode As DataSet
            Dim dsSelect As DataSet
            strSQL = "SELECT BusinessSegment From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND " & _
                        "Fin_Entity_Main_Code=@EntityCode "

            dsCOACode = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                         New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                         New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(FinEntityCode)))
            ' An unknown entity returns no rows and ends the method before the default is read.
            If dsCOACode.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If
            With dgDetailEntry
                If IsDBNumberNull(dsCOACode.Tables(0).Rows(0)("BusinessSegment")) <> 0 Then
                    strSQL = "SELECT Fin_IndustriesCode, Description " & _
                             "FROM M_Industries WITH (NOLOCK) WHERE GroupCode=@GroupCode AND " & _
                             "Fin_IndustriesCode =@Fin_IndustriesCode"
                    dsSelect = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                                New SqlClient.SqlParameter("@Fin_IndustriesCode", IsDBStrNull(dsCOACode.Tables(0).Rows(0)("BusinessSegment"))))
                    If dsSelect.Tables(0).Rows.Count > 0 Then               'business segment
                        If IsDBNumberNull(dgDetailEntry(5, iRow).Tag) = 0 Then                   'ensure that default value is not enter in if user already enter manually into grid
                            dgDetailEntry(5, iRow).Tag = dsSelect.Tables(0).Rows(0)("Fin_IndustriesCode").ToString
                            dgDetailEntry(5, iRow).Value = dsSelect.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the business segment default, using the CustomerLocation column and
    ''' M_Country and writing to column 6 of row iRow. The existing-key check reads column 6 in the
    ''' row of the grid's first selected cell.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerLocation(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer)
        Try
            Dim strSQL As String
            Dim dsCOACode As DataSet
            Dim dsSelect As DataSet
            strSQL = "SELECT CustomerLocation From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND " & _
                        "Fin_Entity_Main_Code=@EntityCode "

            dsCOACode = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                         New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                         New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(FinEntityCode)))
            If dsCOACode.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                If IsDBNumberNull(dsCOACode.Tables(0).Rows(0)("CustomerLocation")) <> 0 Then
                    strSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode =@Fin_CountryCode"
                    dsSelect = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                New SqlClient.SqlParameter("@Fin_CountryCode", IsDBStrNull(dsCOACode.Tables(0).Rows(0)("CustomerLocation"))))
                    If dsSelect.Tables(0).Rows.Count > 0 Then
                        If IsDBNumberNull(dgDetailEntry(6, .SelectedCells(0).RowIndex).Tag) = 0 Then   'customer location
                            dgDetailEntry(6, iRow).Tag = dsSelect.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            dgDetailEntry(6, iRow).Value = dsSelect.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for CustomerAssets, writing to column 7 of row iRow. Its existing-key check
    ''' also uses the row of the first selected cell.
    ''' </summary>
    Public Sub pf_RetrieveDefaultCustomerAssets(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer)
        Try
            Dim strSQL As String
            Dim dsCOACode As DataSet
            Dim dsSelect As DataSet
            strSQL = "SELECT CustomerAssets From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND " & _
                        "Fin_Entity_Main_Code=@EntityCode "

            dsCOACode = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                         New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                         New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(FinEntityCode)))
            If dsCOACode.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                If IsDBNumberNull(dsCOACode.Tables(0).Rows(0)("CustomerAssets")) <> 0 Then
                    strSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode=@Fin_CountryCode"
                    dsSelect = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                                New SqlClient.SqlParameter("@Fin_CountryCode", IsDBStrNull(dsCOACode.Tables(0).Rows(0)("CustomerAssets"))))
                    If dsSelect.Tables(0).Rows.Count > 0 Then
                        If IsDBNumberNull(dgDetailEntry(7, .SelectedCells(0).RowIndex).Tag) = 0 Then   'customer assets
                            dgDetailEntry(7, iRow).Tag = dsSelect.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            dgDetailEntry(7, iRow).Value = dsSelect.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the comparison differences for the chosen entity, period and version from the
    ''' Movement_Compare_InitializeJr stored procedure into a new DataTable of fourteen string
    ''' columns. The caller's dtblCompareJr variable is replaced. Amounts are stored as
    ''' already-formatted text, and segment keys and descriptions are copied as they come. An empty
    ''' result leaves the new table with columns but no rows; errors go to the shared handler.
    ''' </summary>
    Public Function gf_RetrieveCompareJr(ByRef dtblCompareJr As DataTable, _
                                         ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                         ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                         ByRef numClosingRate As DrateTix.FMerge_NumberBox, _
                                         ByRef numAvrRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim ds As New DataSet            'tb column
            ' A new table on every call, so repeated loads never mix rows from a previous entity,
            ' period or version.
            dtblCompareJr = New DataTable

            With dtblCompareJr
                'define diff col
                .Columns.Add("Fin_COA_Code", GetType(String))                 '0
                .Columns.Add("COA_Code", GetType(String))               '1
                .Columns.Add("Level4", GetType(String))                 '2
                .Columns.Add("Debit", GetType(String))                  '3
                .Columns.Add("Credit", GetType(String))                 '4
                .Columns.Add("Forex_Rate", GetType(String))             '5
                .Columns.Add("Forex_Debit", GetType(String))            '6
                .Columns.Add("Forex_Credit", GetType(String))           '7
                .Columns.Add("Fin_IndustriesCode", GetType(String))     '8
                .Columns.Add("IndustriesDesc", GetType(String))         '9
                .Columns.Add("Fin_Customer_Location", GetType(String)) '10
                .Columns.Add("CustomerLocation", GetType(String))       '11
                .Columns.Add("Fin_Customer_Assets", GetType(String))   '12
                .Columns.Add("CustomerAssets", GetType(String))         '13
            End With

            'define param
            Dim paramGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramPeriodCode As New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim paramCompareVerCode As New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim paramClosingRate As New SqlClient.SqlParameter("@numClosingRate", SqlDbType.Decimal)
            Dim paramAvrRate As New SqlClient.SqlParameter("@numAvrRate", SqlDbType.Decimal)

            'group Code
            paramGroupCode.Value = GroupId
            ' Keys come from the combos' key columns and both rates from the number boxes' text,
            ' so the procedure receives the rates in force at the moment the data is loaded.
            paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paramCompareVerCode.Value = cboVersion.Text("Fin_CompareVer_Code")
            paramClosingRate.Value = numClosingRate.Text
            paramAvrRate.Value = numAvrRate.Text

            '(param list) that exec using ado.net adaptor
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Compare_InitializeJr", paramGroupCode, paramEntity, paramPeriodCode, paramCompareVerCode, paramClosingRate, paramAvrRate)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                Dim drNew As DataRow = dtblCompareJr.NewRow
                                drNew("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                drNew("COA_Code") = .Rows(i)("COA_Code")
                                drNew("Level4") = .Rows(i)("Level4")
                                ' FormatNumber with False as the digit count converts it to 0
                                ' decimal places, so debit and credit are stored as whole-number
                                ' text with the regional grouping.
                                drNew("Debit") = FormatNumber(IsDBNumberNull(.Rows(i)("Debit")), False)
                                drNew("Credit") = FormatNumber(IsDBNumberNull(.Rows(i)("Credit")), False)
                                ' The rate goes through the number-box formatter rather than the
                                ' whole-number FormatNumber used for the amounts.
                                drNew("Forex_Rate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(.Rows(i)("Forex_Rate"))
                                drNew("Forex_Debit") = FormatNumber(IsDBNumberNull(.Rows(i)("Forex_Debit")), False)
                                drNew("Forex_Credit") = FormatNumber(IsDBNumberNull(.Rows(i)("Forex_Credit")), False)
                                drNew("Fin_IndustriesCode") = .Rows(i)("Fin_IndustriesCode")
                                drNew("IndustriesDesc") = .Rows(i)("IndustriesDesc")
                                drNew("Fin_Customer_Location") = .Rows(i)("Fin_Customer_Location")
                                drNew("CustomerLocation") = .Rows(i)("CustomerLocation")
                                drNew("Fin_Customer_Assets") = .Rows(i)("Fin_Customer_Assets")
                                drNew("CustomerAssets") = .Rows(i)("CustomerAssets")

                                dtblCompareJr.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the result grid in three steps. First, one row per comparison difference in
    ''' dtblCompareJr. Second, each manual line from dgResultJournal that has both account keys and
    ''' a non-zero TB amount. Third, when a variance account is chosen, a balancing row that brings
    ''' the TB total to zero; it is computed from the rows added before it. Finally it totals TB and
    ''' local amounts into the two text boxes, and the local total is what gf_Generate_Journal later
    ''' posts as rounding.
    ''' </summary>
    Public Function gf_Generate_Result(ByRef dtblCompareJr As DataTable, _
                                       ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                       ByRef numAvrRate As DrateTix.FMerge_NumberBox, _
                                       ByRef numClosingRate As DrateTix.FMerge_NumberBox, _
                                       ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                       ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                       ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, _
                                       ByRef txtTotalTBAmt As DrateTix.FMerge_TextBox, _
                                       ByRef txtRoundingVarinace As DrateTix.FMerge_TextBox) As Boolean

        Try
            Dim dvRow As DataGridViewRow
            Dim dsValue As New DataSet
            Dim i As Integer
            Dim dTotalTB, dTotalLocal, dAmt As Double

            'frist intialize the datagrid results
            dgResult.Rows.Clear()
            ' dgResult is cleared first so that regenerating never stacks a second copy of the
            ' rows.
            With dtblCompareJr
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        dgResult.Rows.Add(1)
                        dvRow = dgResult.Rows(dgResult.RowCount - 1)
                        dvRow.Cells("AccCode").Value = .Rows(i)("COA_Code")
                        dvRow.Cells("AccCode").Tag = .Rows(i)("Fin_COA_Code")
                        dvRow.Cells("Description").Value = .Rows(i)("Level4")
                        dvRow.Cells("Description").Tag = .Rows(i)("Fin_COA_Code")
                        ' TB amount is the signed difference: Debit 1,500 with Credit 200 gives
                        ' 1,300, and Debit 0 with Credit 400 gives -400, both shown as whole
                        ' numbers.
                        dvRow.Cells("TBAmt").Value = FormatNumber(IsDBNumberNull(.Rows(i)("Debit")) - IsDBNumberNull(.Rows(i)("Credit")), False)
                        dvRow.Cells("Rate").Value = .Rows(i)("Forex_Rate")
                        ' Local amount is derived the same way, from the forex debit and credit.
                        dvRow.Cells("LocalAmt").Value = FormatNumber(IsDBNumberNull(.Rows(i)("Forex_Debit")) - IsDBNumberNull(.Rows(i)("Forex_Credit")), False)
                        dvRow.Cells("BizSegment").Value = .Rows(i)("IndustriesDesc")
                        dvRow.Cells("BizSegment").Tag = .Rows(i)("Fin_IndustriesCode")
                        dvRow.Cells("CustLoc").Value = .Rows(i)("CustomerLocation")
                        dvRow.Cells("CustLoc").Tag = .Rows(i)("Fin_Customer_Location")
                        dvRow.Cells("AssetsLoc").Value = .Rows(i)("CustomerAssets")
                        dvRow.Cells("AssetsLoc").Tag = .Rows(i)("Fin_Customer_Assets")
                    Next
                End If
            End With

            'add in journal if it existed in diff
            With dgResultJournal
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows lacking either account key are skipped, and so are rows whose TB
                        ' amount is zero.
                        If IsDBStrNull(.Rows(i).Cells("AccCode").Tag) > "" And IsDBStrNull(.Rows(i).Cells("Description").Tag) > "" Then
                            If IsDBNumberNull(.Rows(i).Cells("TBAmt").Value) <> 0 Then
                                'add in row of result
                                dgResult.Rows.Add(1)
                                dvRow = dgResult.Rows(dgResult.RowCount - 1)
                                dvRow.Cells("AccCode").Value = .Rows(i).Cells("AccCode").Value
                                dvRow.Cells("AccCode").Tag = .Rows(i).Cells("AccCode").Tag
                                dvRow.Cells("Description").Value = .Rows(i).Cells("Description").Value
                                dvRow.Cells("Description").Tag = .Rows(i).Cells("Description").Tag
                                dvRow.Cells("TBAmt").Value = .Rows(i).Cells("TBAmt").Value
                                dvRow.Cells("Rate").Value = .Rows(i).Cells("Rate").Value
                                dvRow.Cells("LocalAmt").Value = .Rows(i).Cells("LocalAmt").Value
                                dvRow.Cells("BizSegment").Value = .Rows(i).Cells("BizSegment").Value
                                dvRow.Cells("BizSegment").Tag = .Rows(i).Cells("BizSegment").Tag
                                dvRow.Cells("CustLoc").Value = .Rows(i).Cells("CustLoc").Value
                                dvRow.Cells("CustLoc").Tag = .Rows(i).Cells("CustLoc").Tag
                                dvRow.Cells("AssetsLoc").Value = .Rows(i).Cells("AssetsLoc").Value
                                dvRow.Cells("AssetsLoc").Tag = .Rows(i).Cells("AssetsLoc").Tag
                            End If
                        End If
                    Next
                End If
            End With

            'calc tbamt, localamt
            dTotalTB = 0
            dAmt = 0
            'GENERATEING AUTOMATIC ROUNDING-
            'if varinace code selected in header the put diff between TB Amount and Amount var in the row of varince account code
            If cboAccCode.Text <> "" Then                    'retreive cumulative tb amount
                ' Only with a variance account selected: every TB amount added so far, from both
                ' differences and manual lines, is summed.
                For i = 0 To dgResult.RowCount - 1
                    dTotalTB = dTotalTB + IsDBNumberNull(dgResult.Rows(i).Cells("TBAmt").Value)
                Next

                dAmt = dTotalTB

                'if there is a diff
                If dAmt <> 0 Then
                    With dgResult
                        .Rows.Add(1)
                        dvRow = dgResult.Rows(.RowCount - 1)
                        Dim strAcc As String = cboAccCode.Text("Fin_COA_Code")
                        dvRow.Cells("AccCode").Value = cboAccCode.Text("COA_Code")
                        dvRow.Cells("AccCode").Tag = strAcc
                        dvRow.Cells("Description").Value = cboAccCode.Text("Description")
                        dvRow.Cells("Description").Tag = strAcc
                        ' The balancing row takes the negated total. With rows of 1,300 and -1,250
                        ' the total of 50 becomes -50, and the TB column then sums to zero.
                        dvRow.Cells("TBAmt").Value = FormatNumber((dAmt * -1), False)

                        'if level one code is 60 or above, rate will be average rate, else closing rate
                        Dim strLevelOneCode As String = ""

                        ' The rate is chosen by the account's level-one code, read from the first
                        ' row's COA_LevelOne_Code.
                        dsValue = pclsTrxCompareTool.gf_RetrieveCOARecord(strAcc)
                        With dsValue
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        strLevelOneCode = .Rows(0)("COA_LevelOne_Code")
                                    End If
                                End With
                            End If
                        End With

                        If strLevelOneCode <> "" Then
                            ' The codes are compared as text, character by character: "70" takes
                            ' the average rate and "50" the closing rate.
                            If strLevelOneCode >= "60" Then
                                dvRow.Cells("Rate").Value = numAvrRate.Text
                            Else
                                dvRow.Cells("Rate").Value = numClosingRate.Text
                            End If
                        Else
                            ' With no level-one code found the rate is 0, which also makes this
                            ' row's local amount 0.
                            dvRow.Cells("Rate").Value = "0"
                        End If

                        ' Local amount is the negated TB total times the rate, rounded to whole
                        ' units. For example, -50 at rate 3.25 gives -162.5, which Math.Round
                        ' makes -162 because it rounds halves to even by default.
                        dvRow.Cells("LocalAmt").Value = FormatNumber(Math.Round((dAmt * -1) * IsDBNumberNull(dvRow.Cells("Rate").Value), 0), False)
                        ' The balancing row's segments come from the header segment combos, with
                        ' display text in Value and keys in Tag.
                        dvRow.Cells("BizSegment").Value = cboBusinessSegment.Text
                        dvRow.Cells("BizSegment").Tag = cboBusinessSegment.Text("Fin_IndustriesCode")
                        dvRow.Cells("CustLoc").Value = cboCustomerLocation.Text
                        dvRow.Cells("CustLoc").Tag = cboCustomerLocation.Text("Fin_CountryCode")
                        dvRow.Cells("AssetsLoc").Value = cboCustomerAssets.Text
                        dvRow.Cells("AssetsLoc").Tag = cboCustomerAssets.Text("Fin_CountryCode")
                    End With
                End If
            End If

            'Compute totals
            txtTotalTBAmt.TextAlign = HorizontalAlignment.Right
            txtRoundingVarinace.TextAlign = HorizontalAlignment.Right
            ' Totals are reset and recomputed over the final grid, including the balancing row
            ' when one was added.
            dTotalTB = 0
            dTotalLocal = 0
            txtTotalTBAmt.Text = 0
            txtRoundingVarinace.Text = 0
            For i = 0 To dgResult.RowCount - 1
                dTotalTB = dTotalTB + IsDBNumberNull(dgResult.Rows(i).Cells("TBAmt").Value)
                dTotalLocal = dTotalLocal + IsDBNumberNull(dgResult.Rows(i).Cells("LocalAmt").Value)
            Next
            txtTotalTBAmt.Text = FormatNumber(dTotalTB, False)
            ' The rounding box receives the sum of local amounts. Each local amount is rounded
            ' separately, so this sum can be non-zero even when the TB column balances;
            ' gf_Generate_Journal posts it to the rounding account.
            txtRoundingVarinace.Text = FormatNumber(dTotalLocal, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Turns the result grid into dgJournal, whose columns are named Fin_COA_Code, Description,
    ''' Debit, Credit, IndustriesCode, CustomerLocation and CustomerAssets. Each result row with
    ''' both account keys and a non-zero TB amount or rate becomes one line, with its local amount
    ''' posted as a debit when zero or positive and as a credit when negative. When a rounding
    ''' account is chosen and the rounding total is non-zero, a final line posts that total on the
    ''' opposite side. Errors go to the shared handler.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboRoundCOACode As DrateTix.FMerge_LookUp, _
                                        ByRef txtRoundingVarinace As DrateTix.FMerge_TextBox, _
                                        ByRef cboRoundBizSgmt As DrateTix.FMerge_LookUp, _
                                        ByRef cboRoundCL As DrateTix.FMerge_LookUp, _
                                        ByRef cboRoundCA As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim dvRow As DataGridViewRow
            Dim i As Integer
            'Frist recalculate all rows in journal using result dmgResult values
            dgJournal.Rows.Clear()

            ' The journal is cleared first and rebuilt only from dgResult, so edits made directly
            ' in dgJournal are replaced each time.
            With dgResult
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("AccCode").Tag) > "" And IsDBStrNull(.Rows(i).Cells("Description").Tag) > "" Then
                            ' A row with a zero TB amount but a non-zero rate is still included,
                            ' since its local amount may be non-zero.
                            If IsDBNumberNull(.Rows(i).Cells("TBAmt").Value) <> 0 Or _
                                IsDBNumberNull(.Rows(i).Cells("Rate").Value) <> 0 Then

                                'add in row of result
                                dgJournal.Rows.Add(1)
                                dvRow = dgJournal.Rows(dgJournal.RowCount - 1)
                                dvRow.Cells("Fin_COA_Code").Value = .Rows(i).Cells("AccCode").Value
                                dvRow.Cells("Fin_COA_Code").Tag = .Rows(i).Cells("AccCode").Tag
                                dvRow.Cells("Description").Value = .Rows(i).Cells("Description").Value
                                dvRow.Cells("Description").Tag = .Rows(i).Cells("Description").Tag

                                ' A zero local amount lands on the debit side as 0, so such a line
                                ' shows 0 in both columns.
                                If IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value) >= 0 Then
                                    dvRow.Cells("Debit").Value = FormatNumber(IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value), False)
                                    dvRow.Cells("Credit").Value = 0
                                Else
                                    dvRow.Cells("Debit").Value = 0
                                    dvRow.Cells("Credit").Value = FormatNumber(IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value) * -1, False)
                                End If

                                dvRow.Cells("IndustriesCode").Value = .Rows(i).Cells("BizSegment").Value
                                dvRow.Cells("IndustriesCode").Tag = .Rows(i).Cells("BizSegment").Tag
                                dvRow.Cells("CustomerLocation").Value = .Rows(i).Cells("CustLoc").Value
                                dvRow.Cells("CustomerLocation").Tag = .Rows(i).Cells("CustLoc").Tag
                                dvRow.Cells("CustomerAssets").Value = .Rows(i).Cells("AssetsLoc").Value
                                dvRow.Cells("CustomerAssets").Tag = .Rows(i).Cells("AssetsLoc").Tag
                            End If
                        End If
                    Next
                End If
            End With

            'roundup generating
            If cboRoundCOACode.Text <> "" Then
                ' The rounding total is read back from the text written by gf_Generate_Result, so
                ' that method must run first for this line to match the current results.
                Dim dRoundVal As Double = IsDBNumberNull(txtRoundingVarinace.Text)
                If dRoundVal <> 0 Then

                    'add in row of result
                    With dgJournal
                        .Rows.Add(1)
                        dvRow = dgJournal.Rows(.RowCount - 1)
                        Dim strAcc As String = cboRoundCOACode.Text("Fin_COA_Code")
                        dvRow.Cells("Fin_COA_Code").Value = cboRoundCOACode.Text("COA_Code")
                        dvRow.Cells("Fin_COA_Code").Tag = strAcc
                        dvRow.Cells("Description").Value = cboRoundCOACode.Text("Description")
                        dvRow.Cells("Description").Tag = strAcc

                        ' Posted on the side opposite the net local amount: a total of 3 (net
                        ' debit) is credited 3, and -3 is debited 3, which brings journal debits
                        ' and credits level. FormatNumber(0, True) passes True as -1, the regional
                        ' default number of decimals.
                        If dRoundVal >= 0 Then
                            dvRow.Cells("Debit").Value = FormatNumber(0, True)
                            dvRow.Cells("Credit").Value = FormatNumber(dRoundVal, False)
                        Else
                            dvRow.Cells("Debit").Value = FormatNumber(dRoundVal * -1, False)
                            dvRow.Cells("Credit").Value = FormatNumber(0, True)
                        End If

                        dvRow.Cells("IndustriesCode").Value = cboRoundBizSgmt.Text
                        dvRow.Cells("IndustriesCode").Tag = cboRoundBizSgmt.Text("Fin_IndustriesCode")
                        dvRow.Cells("CustomerLocation").Value = cboRoundCL.Text
                        dvRow.Cells("CustomerLocation").Tag = cboRoundCL.Text("Fin_CountryCode")
                        dvRow.Cells("CustomerAssets").Value = cboRoundCA.Text
                        dvRow.Cells("CustomerAssets").Tag = cboRoundCA.Text("Fin_CountryCode")
                    End With
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks for an existing journal of entity sEntity dated on the picker's day under aggregate
    ''' code sAggregateCode, and returns its key and number through the ByRef arguments. Unless
    ''' blnCheckBatch is True, the user is asked to confirm, and Cancel clears both outputs. The
    ''' function returns True on every path, so callers decide from sFinJournalCode, which ends up
    ''' empty when nothing matched (provided it was passed in empty) or when the user cancelled.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef sEntity As String, _
                                              ByRef dtpDate As FMergeControl.FMerge_DatePicker, _
                                              ByRef sAggregateCode As String, _
                                              ByRef sJournalNo As String, _
                                              ByRef sFinJournalCode As String, _
                                              Optional ByRef blnCheckBatch As Boolean = False) As Boolean
        Try
            gf_ReversePreviousJournal = True
            Dim dsJournal As DataSet
            Dim iCount As Integer = 0

            'Search Journal Entry Based On Date
            Dim strSQL As String = "SELECT Fin_JournalCode,JournalNo FROM Trx_Journal_Main  WITH (NOLOCK) WHERE GroupCode=@GroupCode AND " & _
                                       "EntityCode = @EntityCode AND " & _
                                       "      CONVERT(CHAR(25), JournalDate, 106)= " & _
                                       "     CONVERT(CHAR(25), CONVERT(DATETIME, @JournalDate), 106) AND " & _
                                       "      AggregateEntityCode = @EntityCode AND AggregateCode =@AggregateCode"

            ' The date is sent as dd MMM yyyy text, and both sides are converted with style 106,
            ' so only the day is compared and any time part of JournalDate is ignored. The entity
            ' key must match both EntityCode and AggregateEntityCode.
            dsJournal = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                         New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                         New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(sEntity)), _
                                                         New SqlClient.SqlParameter("@JournalDate", Format(dtpDate.Value, "dd MMM yyyy")), _
                                                         New SqlClient.SqlParameter("@AggregateCode", IsDBStrNull(sAggregateCode)))

            ' If several journals exist on that date, only the first row returned is used.
            If dsJournal.Tables(0).Rows.Count > 0 Then
                iCount = 1
                sFinJournalCode = IsDBStrNull(dsJournal.Tables(0).Rows(0)("Fin_JournalCode"))
                sJournalNo = IsDBStrNull(dsJournal.Tables(0).Rows(0)("JournalNo"))
            End If

            ' When no row matched, sFinJournalCode keeps its incoming value, so a non-empty value
            ' passed in still leads to the confirmation prompt.
            If sFinJournalCode <> "" Then
                If blnCheckBatch = False Then
                    'Confirm to Reverse
                    Dim msgResult As DialogResult = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk, False)
                    If msgResult = DialogResult.OK Then
                        sFinJournalCode = sFinJournalCode
                        sJournalNo = sJournalNo
                    Else
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                Else
                    sFinJournalCode = sFinJournalCode
                    sJournalNo = sJournalNo
                End If

            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Saves the journal lines and header settings for the chosen entity, period and version in one
    ''' transaction. It first looks for an existing main record. If there is none, the insert
    ''' procedure creates it and returns its key through an output parameter; otherwise its details
    ''' are deleted and the update procedure runs with the existing key. The audit entry, main
    ''' procedure, detail rows from dgResultJournal and extra header row follow in that order. Any
    ''' False result or exception rolls back and returns False, and a full run commits and returns
    ''' True.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                  ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                  ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                  ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                  ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, _
                                  ByRef chkFollow As CheckBox, _
                                  ByRef cboRoundCOACode As DrateTix.FMerge_LookUp, _
                                  ByRef cboRoundBizSgmt As DrateTix.FMerge_LookUp, _
                                  ByRef cboRoundCL As DrateTix.FMerge_LookUp, _
                                  ByRef cboRoundCA As DrateTix.FMerge_LookUp, _
                                  ByRef sFormName As String) As Boolean

        Try
            Dim strAction As String = ""
            Dim strSQL As String = ""
            Dim strFinMainCode As String = ""
            Dim sFinEntity As String
            Dim sFinPeriod As String
            Dim sFinVersion As String
            Dim dsValue As New DataSet

            'delete all trx_move_jr_detail record first , then insert back
            sFinEntity = cboEntity.Text("Fin_Entity_Main_Code")
            sFinPeriod = cboPeriod.Text("Fin_Period_Code")
            sFinVersion = cboVersion.Text("Fin_CompareVer_Code")

            'check existing rec

            strSQL = "SELECT Fin_Compare_Jr_Code FROM Trx_Compare_Jr_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                            "EntityCode = @EntityCode AND " & _
                            "      Fin_Period_Code = @Fin_Period_Code AND Fin_CompareVer_Code = @Fin_CompareVer_Code"

            ' This existence check runs before gf_BeginTrans, so it is outside the transaction.
            dsValue = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                       New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                       New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(sFinEntity)), _
                                                       New SqlClient.SqlParameter("@Fin_Period_Code", IsDBStrNull(sFinPeriod)), _
                                                       New SqlClient.SqlParameter("@Fin_CompareVer_Code", IsDBStrNull(sFinVersion)))

            With dsValue
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A key found here selects the update path below; an empty key means
                            ' insert.
                            strFinMainCode = .Rows(0)("Fin_Compare_Jr_Code")
                        End If
                    End With
                End If
            End With


            Dim paramGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramVersionCode As New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim paramEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar)
            Dim paramPeriod As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim paramReturnCode As New SqlClient.SqlParameter("@Fin_Compare_Jr_ReturnCode", SqlDbType.Int)

            'begin tran
            gf_BeginTrans()

            ' For insert, paramReturnCode is an output parameter that the procedure fills with the
            ' new main key, which is then handed to the detail and extra saves.
            If strFinMainCode = "" Then
                strSQL = "Finproc_Trx_Compare_Jr_MainInsert"
                paramReturnCode.Direction = ParameterDirection.Output
                paramReturnCode.Value = ""
                paramReturnCode.Value = 0
                strAction = "Insert"

            Else
                strSQL = "Finproc_Trx_Compare_Jr_MainUpdate"

                ' For update, the same variable is replaced by an input parameter carrying the
                ' existing key, so paramReturnCode.Value holds the main key on both paths when
                ' details are saved. Old details are deleted with bAll False, inside this
                ' transaction, and the main row is kept.
                paramReturnCode = New SqlClient.SqlParameter("@Fin_Compare_Jr_Code", SqlDbType.Int)
                paramReturnCode.Value = strFinMainCode

                'delete the detail records so that the insert does not add duplicates
                If gf_DeleteRecord(strFinMainCode, False, sFormName) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If
                strAction = "Update"
            End If

            paramGroupCode.Value = GroupId
            paramVersionCode.Value = cboVersion.Text("Fin_CompareVer_Code")
            paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            'convert yyyyMM into yyyy and yyyyyMM
            Dim strYear As String = ""
            Dim strPeriod As String = ""

            With paramPeriod
                ' The period key is split into financial year and period for the audit entry; the
                ' helper fills strYear and strPeriod by reference.
                gs_RetrieveFinancialYearNPeriod(.Value, strYear, strPeriod)
            End With

            'audit trail
            If gf_AuditTrialInsert(sFormName, cboVersion.Text, "", "", "", "", "", "", cboEntity.Text, "", "", strYear, strPeriod, "", strAction, True, "") = False Then
                ' An audit failure stops the save before the main procedure runs.
                gf_RollbackTrans()
                Return False
            End If

            'to execute the paramPKey
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramVersionCode, paramEntity, paramPeriod, paramReturnCode)

            'insert detail
            If pf_SaveDetail(paramReturnCode.Value, dgResultJournal) = False Then
                ' A failed detail insert rolls back the work done so far in this transaction.
                gf_RollbackTrans()
                Return False
            End If

            'insert extra
            If pf_SaveExtra(paramReturnCode.Value, cboAccCode, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets, chkFollow, cboRoundCOACode, cboRoundBizSgmt, cboRoundCL, cboRoundCA) = False Then
                gf_RollbackTrans()
                Return False
            End If

            'commit tran
            gf_CommitTrans()
            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row under main key sFinCode for each journal line that has an account
    ''' key. Signed amounts are split into debit/credit pairs: a TB amount of -250 becomes Debit 0
    ''' and Credit 250, and the local amount is split the same way into the forex columns. The same
    ''' parameter objects are reused for every row with fresh values. Any exception returns False
    ''' and leaves the rollback to gf_SaveRecord.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                   ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        'store in dgResultJournal

        Try
            pf_SaveDetail = True

            Dim strSqlCmd As String = "Finproc_Trx_Compare_Jr_DetailInsert"

            Dim paramFinCompVersionCode As New SqlClient.SqlParameter("@Fin_Compare_Jr_Code", SqlDbType.Int)
            Dim paramFinCOACode As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim paramDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            Dim paramCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            Dim paramForexRate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim paramForexDebit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim paramForexCredit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            Dim paramIndustriesCODE As New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim paramCustomerLocation As New SqlClient.SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            Dim paramCustomerAssets As New SqlClient.SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            'assign record
            With dgResultJournal
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Only the account key is required, so a line with a key but zero amounts
                        ' is still saved.
                        If IsDBStrNull(.Rows(i).Cells("AccCode").Tag) <> "" Then
                            paramFinCompVersionCode.Value = sFinCode
                            paramFinCOACode.Value = .Rows(i).Cells("AccCode").Tag
                            If IsDBNumberNull(.Rows(i).Cells("TBAmt").Value) >= 0 Then
                                paramDebit.Value = IsDBNumberNull(.Rows(i).Cells("TBAmt").Value)
                                paramCredit.Value = 0
                            Else
                                paramDebit.Value = 0
                                paramCredit.Value = IsDBNumberNull(.Rows(i).Cells("TBAmt").Value) * -1
                            End If

                            paramForexRate.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            If IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value) >= 0 Then
                                paramForexDebit.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value)
                                paramForexCredit.Value = 0
                            Else
                                paramForexDebit.Value = 0
                                paramForexCredit.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value) * -1
                            End If
                            paramIndustriesCODE.Value = IsDBNumberNull(.Rows(i).Cells("BizSegment").Tag)
                            paramCustomerLocation.Value = IsDBNumberNull(.Rows(i).Cells("CustLoc").Tag)
                            paramCustomerAssets.Value = IsDBNumberNull(.Rows(i).Cells("AssetsLoc").Tag)
                            'to execute the paramPKey
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSqlCmd, paramFinCompVersionCode, paramFinCOACode, paramDebit, _
                                                      paramCredit, paramForexRate, paramForexDebit, paramForexCredit, _
                                                      paramIndustriesCODE, paramCustomerLocation, paramCustomerAssets)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' No message is shown here; the caller rolls back and returns False.
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the screen's header settings as one extra row under sFinCode. It stores the variance
    ''' account and its three segments, whether rounding follows the variance settings, and the
    ''' rounding account and its three segments. A combo whose text is blank after trimming is saved
    ''' as 0, which gf_RetrieveRecord reads back as an empty combo. Exceptions return False for the
    ''' caller to roll back.
    ''' </summary>
    Private Function pf_SaveExtra(ByRef sFinCode As String, _
                                  ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                  ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                  ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                  ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, _
                                  ByRef chkFollow As CheckBox, _
                                  ByRef cboRoundCOACode As DrateTix.FMerge_LookUp, _
                                  ByRef cboRoundBizSgmt As DrateTix.FMerge_LookUp, _
                                  ByRef cboRoundCL As DrateTix.FMerge_LookUp, _
                                  ByRef cboRoundCA As DrateTix.FMerge_LookUp) As Boolean

        Try
            pf_SaveExtra = True

            Dim strSqlCmd As String = "Finproc_Trx_Compare_Jr_ExtraInsert"

            Dim paramFinCompVersionCode As New SqlClient.SqlParameter("@Fin_Compare_Jr_Code", SqlDbType.Int)
            Dim paramVarianceAccCode As New SqlClient.SqlParameter("@Fin_Variance_COA_Code", SqlDbType.Int)
            Dim paramVarianceBizSegment As New SqlClient.SqlParameter("@Fin_Variance_IndCode", SqlDbType.Int)
            Dim paramVarianceCustomerLoc As New SqlClient.SqlParameter("@Fin_Variance_Cust_Loc", SqlDbType.Int)
            Dim paramVarianceCustomerAssets As New SqlClient.SqlParameter("@Fin_Variance_Cust_Assets", SqlDbType.Int)
            Dim paramVarianceIsAdjust As New SqlClient.SqlParameter("@SameAsVarianceCode", SqlDbType.Bit)
            Dim paramRoundAccCode As New SqlClient.SqlParameter("@Fin_Round_COA_Code", SqlDbType.Int)
            Dim paramRoundBizSegment As New SqlClient.SqlParameter("@Fin_Round_IndCode", SqlDbType.Int)
            Dim paramRoundCustLoc As New SqlClient.SqlParameter("@Fin_Round_Cust_Loc", SqlDbType.Int)
            Dim paramRoundCustAssets As New SqlClient.SqlParameter("@Fin_Round_Cust_Assets", SqlDbType.Int)

            paramFinCompVersionCode.Value = sFinCode
            'ensure that if not acc code selected then no need to save next fields
            If cboAccCode.Text.Trim <> "" Then
                paramVarianceAccCode.Value = cboAccCode.Text("Fin_COA_Code")
            Else
                paramVarianceAccCode.Value = 0
            End If

            If cboBusinessSegment.Text.Trim <> "" Then
                paramVarianceBizSegment.Value = cboBusinessSegment.Text("Fin_IndustriesCode")
            Else
                paramVarianceBizSegment.Value = 0
            End If

            If cboCustomerLocation.Text.Trim <> "" Then
                paramVarianceCustomerLoc.Value = cboCustomerLocation.Text("Fin_CountryCode")
            Else
                paramVarianceCustomerLoc.Value = 0
            End If

            If cboCustomerAssets.Text.Trim <> "" Then
                paramVarianceCustomerAssets.Value = cboCustomerAssets.Text("Fin_CountryCode")
            Else
                paramVarianceCustomerAssets.Value = 0
            End If
            ' The check box state is stored as the SameAsVarianceCode bit; on load it also decides
            ' whether the rounding combos are enabled.
            paramVarianceIsAdjust.Value = chkFollow.Checked

            If cboRoundCOACode.Text.Trim <> "" Then
                paramRoundAccCode.Value = cboRoundCOACode.Text("Fin_COA_Code")
            Else
                paramRoundAccCode.Value = 0
            End If

            If cboRoundBizSgmt.Text.Trim <> "" Then
                paramRoundBizSegment.Value = cboRoundBizSgmt.Text("Fin_IndustriesCode")
            Else
                paramRoundBizSegment.Value = 0
            End If

            If cboRoundCL.Text.Trim <> "" Then
                paramRoundCustLoc.Value = cboRoundCL.Text("Fin_CountryCode")
            Else
                paramRoundCustLoc.Value = 0
            End If

            If cboRoundCA.Text.Trim <> "" Then
                paramRoundCustAssets.Value = cboRoundCA.Text("Fin_CountryCode")
            Else
                paramRoundCustAssets.Value = 0
            End If

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSqlCmd, paramFinCompVersionCode, paramVarianceAccCode, paramVarianceBizSegment, _
                                                      paramVarianceCustomerLoc, paramVarianceCustomerAssets, paramVarianceIsAdjust, _
                                                      paramRoundAccCode, paramRoundBizSegment, paramRoundCustLoc, paramRoundCustAssets)

        Catch ex As Exception
            pf_SaveExtra = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the detail rows of comparison journal sFinCode, and with bAll True the main row too.
    ''' With bAll True it runs its own transaction; with False it relies on the caller's, as
    ''' gf_SaveRecord does when replacing details. An empty code returns False at once without
    ''' touching the database. On error it rolls back its own transaction if it opened one, reports
    ''' through the shared handler, and returns False.
    ''' </summary>
    Public Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            'if code = "" then there is no MoveJr  record
            If sFinCode = "" Then Exit Function

            'begin tran
            If bAll = True Then
                gf_BeginTrans()
            End If

            'Actual Amt
            Dim paramFinJrCode As New SqlClient.SqlParameter("@Fin_Compare_Jr_Code", SqlDbType.Int)
            paramFinJrCode.Value = sFinCode

            Dim strSqlCmd As String = "Finproc_Trx_Compare_Jr_DetailDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSqlCmd, paramFinJrCode)

            ' Details are always removed first, and the main row only in a full delete.
            If bAll = True Then
                'to delete the main rec
                strSqlCmd = "Finproc_Trx_Compare_Jr_MainDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSqlCmd, paramFinJrCode)
            End If

            'commit
            If bAll = True Then
                gf_CommitTrans()
            End If
            gf_DeleteRecord = True
        Catch ex As Exception
            If bAll = True Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the saved detail rows of the chosen entity, period and version into dgResultJournal.
    ''' Amounts come back as signed TB and local amounts (debit minus credit), which reverses the
    ''' split made by pf_SaveDetail. Segment descriptions come through left joins, so a line with no
    ''' segment still loads. It adds as many rows as the result has and writes them from grid row 0
    ''' onward, so the grid is expected to be empty when called. Errors go to the shared handler.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                      ByRef dgResultJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim ds As New DataSet
            Dim dvRow As DataGridViewRow
            ' ISNULL makes a missing debit or credit count as 0, so a stored Debit 0 and Credit
            ' 250 reads back as TBAmt -250.
            Dim strSQL As String =
                "SELECT B.Fin_COA_Code, COA_Code, C.Description AS Chart, ISNULL(Debit,0) - ISNULL(Credit,0) AS TBAmt, " & _
                "       Forex_Rate, ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0) AS LocalAmt, " & _
                "       B.Fin_IndustriesCode, D.Description AS Ind, B.Fin_Customer_Location AS Loc, E.Description AS DescLoc, " & _
                "       B.Fin_Customer_Assets AS Asset, F.Description AS DescAsset" & _
                " FROM Trx_Compare_Jr_Main A WITH (NOLOCK) INNER JOIN Trx_Compare_Jr_Detail B WITH (NOLOCK) ON " & _
                "     A.Fin_Compare_Jr_Code = B.Fin_Compare_Jr_Code " & _
                "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                "     LEFT OUTER JOIN M_Industries D WITH (NOLOCK) ON B.Fin_IndustriesCode = D.Fin_IndustriesCode " & _
                "     LEFT OUTER JOIN M_Country E WITH (NOLOCK) ON E.Fin_CountryCode = B.Fin_Customer_Location " & _
                "     LEFT OUTER JOIN M_Country F WITH (NOLOCK) ON F.Fin_CountryCode = B.Fin_Customer_Assets" & _
                " WHERE A.GroupCode = @GroupCode AND EntityCode = @EntityCode AND " & _
                "      Fin_Period_Code = @Fin_Period_Code AND " & _
                "      Fin_CompareVer_Code = @Fin_CompareVer_Code"

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                  New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                  New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))), _
                                                  New SqlClient.SqlParameter("@Fin_Period_Code", IsDBStrNull(cboPeriod.Text("Fin_Period_Code"))), _
                                                  New SqlClient.SqlParameter("@Fin_CompareVer_Code", IsDBStrNull(cboVersion.Text("Fin_CompareVer_Code"))))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgResultJournal.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    dvRow = dgResultJournal.Rows(i)
                                    dvRow.Cells("AccCode").Value = .Item("COA_Code")
                                    dvRow.Cells("Description").Value = .Item("Chart")

                                    dvRow.Cells("AccCode").Tag = .Item("Fin_COA_Code")
                                    dvRow.Cells("Description").Tag = .Item("Fin_COA_Code")

                                    dvRow.Cells("TBAmt").Value = FormatNumber(IsDBNumberNull(.Item("TBAmt")), False)
                                    dvRow.Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Item("Forex_Rate")))
                                    dvRow.Cells("LocalAmt").Value = FormatNumber(IsDBNumberNull(.Item("LocalAmt")), False)
                                    dvRow.Cells("BizSegment").Value = .Item("Ind")
                                    dvRow.Cells("BizSegment").Tag = .Item("Fin_IndustriesCode")

                                    dvRow.Cells("CustLoc").Value = .Item("DescLoc")
                                    dvRow.Cells("CustLoc").Tag = .Item("Loc")

                                    dvRow.Cells("AssetsLoc").Value = .Item("DescAsset")
                                    dvRow.Cells("AssetsLoc").Tag = .Item("Asset")
                                End With
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Restores the header settings saved by pf_SaveExtra. A non-zero variance account is selected
    ''' and the segment combos are reconfigured for it before the saved segment keys are selected; a
    ''' zero key blanks the matching combo. The follow check box is restored and, when checked,
    ''' disables the four rounding combos. The rounding account and its segments are restored the
    ''' same way. With no saved extra row nothing changes; errors go to the shared handler.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                      ByRef cboAccCode As DrateTix.FMerge_LookUp, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboBusinessSegment As DrateTix.FMerge_LookUp, _
                                      ByRef cboCustomerLocation As DrateTix.FMerge_LookUp, _
                                      ByRef cboCustomerAssets As DrateTix.FMerge_LookUp, _
                                      ByRef chkFollow As CheckBox, _
                                      ByRef cboRoundCOACode As DrateTix.FMerge_LookUp, _
                                      ByRef cboRoundBizSgmt As DrateTix.FMerge_LookUp, _
                                      ByRef cboRoundCL As DrateTix.FMerge_LookUp, _
                                      ByRef cboRoundCA As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim ds As New DataSet
            Dim strSQL As String =
                "SELECT Fin_Variance_COA_Code, Fin_Variance_IndCode, Fin_Variance_Cust_Loc, Fin_Variance_Cust_Assets, " & _
                "       SameAsVarianceCode, Fin_Round_COA_Code, Fin_Round_IndCode, Fin_Round_Cust_Loc, Fin_Round_Cust_Assets" & _
                " FROM Trx_Compare_Jr_Main A WITH (NOLOCK) INNER JOIN Trx_Compare_Jr_Extra B WITH (NOLOCK) ON " & _
                "     A.Fin_Compare_Jr_Code = B.Fin_Compare_Jr_Code" & _
                " WHERE GroupCode = @GroupCode AND EntityCode = @EntityCode AND " & _
                "      Fin_Period_Code = @Fin_Period_Code AND " & _
                "      Fin_CompareVer_Code = @Fin_CompareVer_Code"

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                                  New SqlClient.SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                                  New SqlClient.SqlParameter("@EntityCode", IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))), _
                                                  New SqlClient.SqlParameter("@Fin_Period_Code", IsDBStrNull(cboPeriod.Text("Fin_Period_Code"))), _
                                                  New SqlClient.SqlParameter("@Fin_CompareVer_Code", IsDBStrNull(cboVersion.Text("Fin_CompareVer_Code"))))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Acc Code, BizSeg, CustomerLoc, CustomerAssets
                            If IsDBNumberNull(.Rows(0)("Fin_Variance_COA_Code")) <> 0 Then
                                cboAccCode.ReturnID(.Rows(0)("Fin_Variance_COA_Code"), "Fin_COA_Code")
                                ' The segment combos are configured for the account before the
                                ' saved segment keys below are selected in them.
                                pclsWIntercoJournal.gf_initializeAdjVarianceSegmentControl(cboAccCode, cboGroup, cboEntity, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets)
                            Else
                                cboAccCode.Text = ""
                            End If

                            If IsDBNumberNull(.Rows(0)("Fin_Variance_IndCode")) <> 0 Then
                                cboBusinessSegment.ReturnID(.Rows(0)("Fin_Variance_IndCode"), "Fin_IndustriesCode")
                            Else
                                cboBusinessSegment.Text = ""
                            End If

                            If IsDBNumberNull(.Rows(0)("Fin_Variance_Cust_Loc")) <> 0 Then
                                cboCustomerLocation.ReturnID(.Rows(0)("Fin_Variance_Cust_Loc"), "Fin_CountryCode")
                            Else
                                cboCustomerLocation.Text = ""
                            End If

                            If IsDBNumberNull(.Rows(0)("Fin_Variance_Cust_Assets")) <> 0 Then
                                cboCustomerAssets.ReturnID(.Rows(0)("Fin_Variance_Cust_Assets"), "Fin_CountryCode")
                            Else
                                cboCustomerAssets.Text = ""
                            End If

                            'follow or not
                            chkFollow.Checked = CBool(.Rows(0)("SameAsVarianceCode"))
                            If chkFollow.Checked = True Then
                                cboRoundCOACode.Enabled = False
                                cboRoundBizSgmt.Enabled = False
                                cboRoundCL.Enabled = False
                                cboRoundCA.Enabled = False
                            Else
                                cboRoundCOACode.Enabled = True
                                cboRoundBizSgmt.Enabled = True
                                cboRoundCL.Enabled = True
                                cboRoundCA.Enabled = True
                            End If

                            'Round acc code,segment
                            If IsDBNumberNull(.Rows(0)("Fin_Round_COA_Code")) <> 0 Then
                                cboRoundCOACode.ReturnID(.Rows(0)("Fin_Round_COA_Code"), "Fin_COA_Code")
                                ' Same reconfiguration for the rounding account and its own three
                                ' segment combos, before their saved keys are selected.
                                pclsWIntercoJournal.gf_initializeAdjVarianceSegmentControl(cboRoundCOACode, cboGroup, cboEntity, cboRoundBizSgmt, cboRoundCL, cboRoundCA)
                            Else
                                cboRoundCOACode.Text = ""
                            End If

                            If IsDBNumberNull(.Rows(0)("Fin_Round_IndCode")) <> 0 Then
                                cboRoundBizSgmt.ReturnID(.Rows(0)("Fin_Round_IndCode"), "Fin_IndustriesCode")
                            Else
                                cboRoundBizSgmt.Text = ""
                            End If

                            If IsDBNumberNull(.Rows(0)("Fin_Round_Cust_Loc")) <> 0 Then
                                cboRoundCL.ReturnID(.Rows(0)("Fin_Round_Cust_Loc"), "Fin_CountryCode")
                            Else
                                cboRoundCL.Text = ""
                            End If

                            If IsDBNumberNull(.Rows(0)("Fin_Round_Cust_Assets")) <> 0 Then
                                cboRoundCA.ReturnID(.Rows(0)("Fin_Round_Cust_Assets"), "Fin_CountryCode")
                            Else
                                cboRoundCA.Text = ""
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
