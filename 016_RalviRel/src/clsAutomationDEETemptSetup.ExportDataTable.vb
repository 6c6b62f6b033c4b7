' Loads the data-extract export template setup for the current GroupId into the class's export
' DataTables, so they can be exported. It runs a series of SQL statements in a fixed order: main
' template list, source/format list, option lists, then one detail query each for the budget,
' segment, notes, cash-flow, inter-company and journal settings. Each result is copied column by
' column into the matching table. Every target table must already have columns with the names used
' here. Rows are appended to whatever the tables already hold. The first exception stops all later
' steps and makes the function return False.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

#Region "Export DEE Template Setup Functions and Subs"

#Region "Procedure : gf_InitializeExportDataTable"
    ''' <summary>
    ''' Returns True when every query and copy step completes. Any exception is routed to gclsError
    ''' and turns the result False. Tables filled before the failure keep their rows, and tables for
    ''' later steps stay as they were.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        '-------------------------------------------------------------------------------
        ' Procedure   : gf_InitializeExportDataTable
        ' Purpose     : To get dataset for export DEE Template function
        ' Parameters  : 
        ' Return      : Boolean
        ' Modification:
        ' Date          Reason
        ' 03/10/2016    Initial version
        '-------------------------------------------------------------------------------
        Dim i As Integer
        ' One SQL buffer is reused for every query. Each section starts a fresh statement with "="
        ' before appending, so no text carries over between sections.
        Dim mstrSQLStmt As String
        Dim drNewRow As DataRow
        ' Reassigned by every execute call, so each copy loop only ever sees the result of the
        ' query just before it.
        Dim mdsDataSet As DataSet
        ' The four country codes below are fetched once and spliced as quoted literals into the
        ' Segment query's country branches.
        Dim mstrCountryCodeUS As String
        Dim mstrCountryCodeUK As String
        Dim mstrCountryCodeJP As String
        Dim mstrCountryCodeHK As String
        ' Defaults to True; only the Catch block changes it.
        Dim blnResult As Boolean

        Try
            ' Set first so that a run with no exception reports success, even if every query
            ' returns no rows.
            blnResult = True

            mstrSQLStmt = ""
            mstrCountryCodeUS = ""
            mstrCountryCodeUK = ""
            mstrCountryCodeJP = ""
            mstrCountryCodeHK = ""
            ' Placeholder instance; it is replaced by the first gf_NewExecuteDataset result before
            ' it is read.
            mdsDataSet = New DataSet

            'Get country code before dataset enter into loop
            mstrCountryCodeUS = gf_CountrySysCode(1)
            ' gf_CountrySysCode is called with positions 1 to 4. These are read before any query
            ' runs because the Segment statement needs all four values while it is being built.
            mstrCountryCodeUK = gf_CountrySysCode(2)
            mstrCountryCodeJP = gf_CountrySysCode(3)
            mstrCountryCodeHK = gf_CountrySysCode(4)

            ' Main list: one row per template of this group, with the data source, data format and
            ' primary/secondary reporting-group descriptions resolved through M_SystemParameter.
            ' The period and the two flag columns are filled only for certain DataFormat codes;
            ' other templates get empty strings there.
            mstrSQLStmt = "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, B.Description AS DataSourceDesc, "
            mstrSQLStmt = mstrSQLStmt & "       C.Description AS DataFormatDesc, D.Description AS PrimaryRptGrpEntityDesc, "
            mstrSQLStmt = mstrSQLStmt & "       E.Description AS SecondaryRptGrpEntityDesc, "
            ' NumberOfYrQtrPeriod is cast to text so both CASE branches share a string type. For
            ' example, a template with DataFormat 1250 and NumberOfYrQtrPeriod 4 yields '4', while
            ' DataFormat 1430 is not in the list and yields ''.
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (1250, 1255, 1259, 1270, 1276, 1278, 1330, 1360, 1550, 1555, 1559, "
            mstrSQLStmt = mstrSQLStmt & "                                3100, 3160, 3230, 3250, 3270, 3320, 3350, 3380, 2250, 2255, 2259, "
            mstrSQLStmt = mstrSQLStmt & "                                2270, 2276, 2278, 2330, 2360, 5500, 5700, 5800, 4430, 4460, 4480, "
            mstrSQLStmt = mstrSQLStmt & "                                4525, 4545, 4575, 4620, 4650, 4680, 4715, 4765, 4785, 6120, 6130, "
            mstrSQLStmt = mstrSQLStmt & "                                6250, 6280, 1420) THEN CAST(NumberOfYrQtrPeriod AS NVARCHAR) ELSE '' END NoOfYrQtrPeriod, "

            ' This code list is narrower than the period list above. For example, DataFormat 1270
            ' shows a period count, but its CurrentYrDataOnly is always '' even when the stored
            ' flag is 1. A code in the list gives 'Y' only when the flag equals 1.
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (1250, 1255, 1259, 1330, 1550, 1555, 1559, 3230, 3250, 3270, 3320, "
            mstrSQLStmt = mstrSQLStmt & "                                3350, 3380, 2250, 2255, 2259, 2330, 5500, 5700, 5800, 4430, 4460, "
            mstrSQLStmt = mstrSQLStmt & "                                4480, 4525, 4545, 4575, 6120, 6130, 6250, 6280) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN CurrentYrDataOnly = 1 THEN 'Y' ELSE '' END ELSE '' END CurrentYrDataOnly, "

            ' LatestOnTheLeft uses a third list that stops at 5500. For example, DataFormat 5700
            ' can show 'Y' for CurrentYrDataOnly but always shows '' here.
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (1250, 1255, 1259, 1270, 1276, 1278, 1330, 1360, 1550, 1555, 1559, "
            mstrSQLStmt = mstrSQLStmt & "                                3100, 3160, 3230, 3250, 3270, 3320, 3350, 3380, 2250, 2255, 2259, "
            mstrSQLStmt = mstrSQLStmt & "                                2270, 2276, 2278, 2330, 2360, 5500) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN LatestYrQtrPeriodLeft = 1 THEN 'Y' ELSE '' END ELSE '' END LatestOnTheLeft "

            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON A.PrimaryRptGrpEntity = D.ParameterID "
            ' Derived table E adds a synthetic row (0, ''). A template whose SecondaryRptGrpEntity
            ' is 0 still passes the INNER JOIN and gets an empty description instead of being
            ' dropped.
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "      WHERE ParameterType = 'DataExtractExportRptGrpEntity' "
            mstrSQLStmt = mstrSQLStmt & "      UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "      SELECT 0, '') E ON A.SecondaryRptGrpEntity = E.ParameterID "
            ' The ParameterType tests keep each alias B, C and D inside one parameter category. A
            ' template whose source, format or primary entity code is missing from its category is
            ' left out of the list. GroupId is embedded directly as a quoted literal.
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND "
            mstrSQLStmt = mstrSQLStmt & "      D.ParameterType = 'DataExtractExportRptGrpEntity' "
            ' Sorting by template code fixes the order rows are appended to dtExportMain.
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code"

            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                ' A missing table or an empty result adds nothing and raises no error; the same
                ' guard pattern repeats after every query below.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' NewRow gives a row with dtExportMain's schema. Each column name
                                ' assigned below must exist in both that table and the query's
                                ' aliases, or the indexer throws and the Catch ends the whole
                                ' load.
                                drNewRow = Me.dtExportMain.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("DataSourceDesc") = .Rows(i).Item("DataSourceDesc")
                                drNewRow("DataFormatDesc") = .Rows(i).Item("DataFormatDesc")
                                drNewRow("PrimaryRptGrpEntityDesc") = .Rows(i).Item("PrimaryRptGrpEntityDesc")
                                drNewRow("SecondaryRptGrpEntityDesc") = .Rows(i).Item("SecondaryRptGrpEntityDesc")
                                drNewRow("NoOfYrQtrPeriod") = .Rows(i).Item("NoOfYrQtrPeriod")
                                drNewRow("CurrentYrDataOnly") = .Rows(i).Item("CurrentYrDataOnly")
                                drNewRow("LatestOnTheLeft") = .Rows(i).Item("LatestOnTheLeft")
                                ' A row only joins the table when Rows.Add runs, after all nine
                                ' columns are set.
                                Me.dtExportMain.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'DataSourceFormat
            Call gf_RetrieveSourceFormat(Me.dtExportSourceFormat)

            'SetupOption
            mstrSQLStmt = ";WITH tblTemp(RowsCount) AS "
            ' Setup options: the eight option lists (reporting-group entity twice, budget plans,
            ' BudgetJrActual twice, segment types, segments, CF methods) are laid side by side,
            ' one list per column, so position N of each list shares row N. tblTemp holds the size
            ' of each distinct list, and its maximum sets the number of output rows.
            mstrSQLStmt = mstrSQLStmt & "    ( "
            mstrSQLStmt = mstrSQLStmt & "        SELECT COUNT(*) FROM M_SystemParameter WITH (NOLOCK) WHERE "
            mstrSQLStmt = mstrSQLStmt & "ParameterType = 'DataExtractExportRptGrpEntity' "
            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "        SELECT COUNT(*) FROM M_BudgetPlan WITH (NOLOCK) WHERE "
            mstrSQLStmt = mstrSQLStmt & "GroupCode='" & GroupId & "' "
            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "        SELECT COUNT(*) FROM M_SystemParameter WITH (NOLOCK) WHERE "
            mstrSQLStmt = mstrSQLStmt & "ParameterType = 'DataExtractExportBudgetJrActual' "
            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "        SELECT COUNT(*) FROM M_SystemParameter WITH (NOLOCK) WHERE "
            mstrSQLStmt = mstrSQLStmt & "ParameterType = 'SegmentOptionType' "
            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "        SELECT COUNT(*) FROM M_SystemParameter WITH (NOLOCK) WHERE "
            mstrSQLStmt = mstrSQLStmt & "ParameterType = 'DataExtractExportSegment' "
            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "        SELECT COUNT(*) FROM M_SystemParameter WITH (NOLOCK) WHERE "
            mstrSQLStmt = mstrSQLStmt & "ParameterType = 'CFMethod' "
            mstrSQLStmt = mstrSQLStmt & "    ) "
            ' ISNULL turns positions past the end of a shorter list into ''. For example, with 3
            ' entities, 5 budget plans and 2 CF methods there are 5 rows. Rows 4–5 have '' for
            ' both entity columns, and rows 3–5 have '' for CFMethod.
            mstrSQLStmt = mstrSQLStmt & "SELECT ISNULL(PrimaryRptGrpEntity,'') AS PrimaryRptGrpEntity, "
            mstrSQLStmt = mstrSQLStmt & "       ISNULL(SecondaryRptGrpEntity,'') AS SecondaryRptGrpEntity, "
            mstrSQLStmt = mstrSQLStmt & "       ISNULL(BudgetPlan,'') AS BudgetPlan, ISNULL(BudgetJrActual1,'') AS BudgetJrActual1, "
            mstrSQLStmt = mstrSQLStmt & "       ISNULL(BudgetJrActual2,'') AS BudgetJrActual2, ISNULL(SegmentType,'') AS SegmentType, "
            mstrSQLStmt = mstrSQLStmt & "       ISNULL(Segment,'') AS Segment, ISNULL(CFMethod,'') AS CFMethod "
            ' master..spt_values with type 'p' supplies consecutive integers. Keeping numbers
            ' above 0 and up to the largest count gives row positions 1..N that match ROW_NUMBER,
            ' which starts at 1.
            mstrSQLStmt = mstrSQLStmt & "FROM (SELECT number AS ID FROM MASTER..spt_values "
            mstrSQLStmt = mstrSQLStmt & "      WHERE type='p' AND number <= (SELECT MAX(RowsCount) FROM tblTemp) AND number > 0) A "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            ' Each list is numbered by ParameterID (budget plans by Code) and left-joined on its
            ' position. Aliases B and C read the same entity list, and E and F read the same
            ' BudgetJrActual list, so those column pairs hold identical values.
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS PrimaryRptGrpEntity "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportRptGrpEntity') B ON A.ID = B.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS SecondaryRptGrpEntity "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportRptGrpEntity') C ON A.ID = C.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT DISTINCT ROW_NUMBER() OVER (ORDER BY Code) AS ID, Description AS BudgetPlan "
            ' Budget plans are the only group-specific list here; every other column comes from
            ' system parameters shared by all groups.
            mstrSQLStmt = mstrSQLStmt & "      FROM M_BudgetPlan WITH (NOLOCK) WHERE GroupCode='" & GroupId & "') D ON A.ID = D.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS BudgetJrActual1 "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportBudgetJrActual') E ON A.ID = E.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS BudgetJrActual2 "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportBudgetJrActual') F ON A.ID = F.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS SegmentType "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'SegmentOptionType') G ON A.ID = G.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS Segment "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportSegment') H ON A.ID = H.ID "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS CFMethod "
            mstrSQLStmt = mstrSQLStmt & "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'CFMethod') I ON A.ID = I.ID"

            ' The result replaces the main-list dataset; its rows are copied positionally into
            ' dtExportSetupOption.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' Column names here must match both dtExportSetupOption and the
                                ' ISNULL aliases in the query above.
                                drNewRow = Me.dtExportSetupOption.NewRow
                                drNewRow("PrimaryRptGrpEntity") = .Rows(i).Item("PrimaryRptGrpEntity")
                                drNewRow("SecondaryRptGrpEntity") = .Rows(i).Item("SecondaryRptGrpEntity")
                                drNewRow("BudgetPlan") = .Rows(i).Item("BudgetPlan")
                                drNewRow("BudgetJrActual1") = .Rows(i).Item("BudgetJrActual1")
                                drNewRow("BudgetJrActual2") = .Rows(i).Item("BudgetJrActual2")
                                drNewRow("SegmentType") = .Rows(i).Item("SegmentType")
                                drNewRow("Segment") = .Rows(i).Item("Segment")
                                drNewRow("CFMethod") = .Rows(i).Item("CFMethod")
                                Me.dtExportSetupOption.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'Budget
            mstrSQLStmt = "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, D.Description AS BudgetPlan, "
            ' Budget detail covers only templates whose DataSource is 200 or 220. The INNER JOINs
            ' to M_BudgetPlan and to the BudgetJrActual1 parameter drop any such template lacking
            ' a matching plan or first actual option.
            mstrSQLStmt = mstrSQLStmt & "       E.Description AS BudgetJrActual1, F.Description AS BudgetJrActual2 "
            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_BudgetPlan D WITH (NOLOCK) ON A.Fin_BudgetPlan_Code = D.Fin_BudgetPlan_Code "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.BudgetJrActual1 = E.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "      WHERE ParameterType = 'DataExtractExportBudgetJrActual' "
            mstrSQLStmt = mstrSQLStmt & "      UNION ALL "
            ' As with the secondary entity, the extra (0, '') row lets BudgetJrActual2 be 0 and
            ' still join, giving an empty description.
            mstrSQLStmt = mstrSQLStmt & "      SELECT 0, '') F ON A.BudgetJrActual2 = F.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            ' The DataSource filter is what separates this section's templates from those in the
            ' Segment, notes, cash-flow, inter-company and journal sections below.
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (200, 220) AND "
            mstrSQLStmt = mstrSQLStmt & "      E.ParameterType = 'DataExtractExportBudgetJrActual' "
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code"

            ' Copying follows the same pattern as the main list, into dtExportDEEBudget.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportDEEBudget needs the five columns named below.
                                drNewRow = Me.dtExportDEEBudget.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("BudgetPlan") = .Rows(i).Item("BudgetPlan")
                                drNewRow("BudgetJrActual1") = .Rows(i).Item("BudgetJrActual1")
                                drNewRow("BudgetJrActual2") = .Rows(i).Item("BudgetJrActual2")
                                Me.dtExportDEEBudget.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'Segment
            mstrSQLStmt = ";WITH tblSegment(SegmentType, Fin_SegmentationCode, SegmentCode, Description) AS "
            ' tblSegment builds, for each SegmentType 1, 2 and 3, the rows a template's
            ' SegmentListing code can point to. Type 1 comes from industries, type 2 from
            ' countries in 'CL' regions, and type 3 from countries in 'CA' regions. Each type also
            ' gets a blank row with code 0.
            mstrSQLStmt = mstrSQLStmt & "    ( "
            mstrSQLStmt = mstrSQLStmt & "        SELECT 1, Fin_IndustriesCode, IndustriesCode, Description "
            mstrSQLStmt = mstrSQLStmt & "        FROM M_Industries WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "        WHERE GroupCode = '" & GroupId & "' "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            ' The blank type-1 row lets a template with SegmentListing 0 pass the INNER JOIN below
            ' and show an empty listing.
            mstrSQLStmt = mstrSQLStmt & "        SELECT 1 AS SegmentType, 0, '', '' "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            ' Countries reached through this group's 'CL' regions become type-2 entries; a country
            ' in more than one such region yields one row per region.
            mstrSQLStmt = mstrSQLStmt & "        SELECT 2, C.Fin_CountryCode, CountryCode, C.Description "
            mstrSQLStmt = mstrSQLStmt & "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "             A.Fin_RegionCode = B.Fin_RegionCode "
            mstrSQLStmt = mstrSQLStmt & "             INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode "
            mstrSQLStmt = mstrSQLStmt & "        WHERE GroupCode = '" & GroupId & "' AND Type = 'CL' "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            mstrSQLStmt = mstrSQLStmt & "        SELECT 2, Fin_CountryCode, CountryCode, Description "
            mstrSQLStmt = mstrSQLStmt & "        FROM M_Country X WITH (NOLOCK) "
            ' The four fetched countries are added as type-2 entries only when no 'CL' region of
            ' this group already lists them. For example, a code present in a 'CL' region comes
            ' only from the branch above, and a code in no such region comes from here.
            mstrSQLStmt = mstrSQLStmt & "        WHERE Fin_CountryCode IN ('" & mstrCountryCodeUS & "', '" & mstrCountryCodeUK & "', "
            mstrSQLStmt = mstrSQLStmt & "                                  '" & mstrCountryCodeJP & "', '" & mstrCountryCodeHK & "') AND "
            mstrSQLStmt = mstrSQLStmt & "              NOT EXISTS "
            mstrSQLStmt = mstrSQLStmt & "                (SELECT 1 "
            mstrSQLStmt = mstrSQLStmt & "                 FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "                      A.Fin_RegionCode = B.Fin_RegionCode "
            mstrSQLStmt = mstrSQLStmt & "                 WHERE GroupCode = '" & GroupId & "' AND Type = 'CL' AND "
            mstrSQLStmt = mstrSQLStmt & "                       B.Fin_CountryCode = X.Fin_CountryCode) "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            ' Blank type-2 row, code 0.
            mstrSQLStmt = mstrSQLStmt & "        SELECT 2, 0, '', '' "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            ' Type 3 repeats the type-2 logic with region Type 'CA'.
            mstrSQLStmt = mstrSQLStmt & "        SELECT 3, C.Fin_CountryCode, CountryCode, C.Description "
            mstrSQLStmt = mstrSQLStmt & "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "             A.Fin_RegionCode = B.Fin_RegionCode "
            mstrSQLStmt = mstrSQLStmt & "             INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode "
            mstrSQLStmt = mstrSQLStmt & "        WHERE GroupCode = '" & GroupId & "' AND Type = 'CA' "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            ' Fallback for the four fetched countries not already in a 'CA' region of this group.
            mstrSQLStmt = mstrSQLStmt & "        SELECT 3, Fin_CountryCode, CountryCode, Description "
            mstrSQLStmt = mstrSQLStmt & "        FROM M_Country X WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "        WHERE Fin_CountryCode IN ('" & mstrCountryCodeUS & "', '" & mstrCountryCodeUK & "', "
            mstrSQLStmt = mstrSQLStmt & "                                  '" & mstrCountryCodeJP & "', '" & mstrCountryCodeHK & "') AND "
            mstrSQLStmt = mstrSQLStmt & "              NOT EXISTS "
            mstrSQLStmt = mstrSQLStmt & "                (SELECT 1 "
            mstrSQLStmt = mstrSQLStmt & "                 FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "                      A.Fin_RegionCode = B.Fin_RegionCode "
            mstrSQLStmt = mstrSQLStmt & "                 WHERE GroupCode = '" & GroupId & "' AND Type = 'CA' AND "
            mstrSQLStmt = mstrSQLStmt & "                       B.Fin_CountryCode = X.Fin_CountryCode) "

            mstrSQLStmt = mstrSQLStmt & "        UNION ALL "
            ' Blank type-3 row, code 0.
            mstrSQLStmt = mstrSQLStmt & "        SELECT 3, 0, '', '' "

            mstrSQLStmt = mstrSQLStmt & "	) "
            ' Segment detail resolves each template's segment type, segment and segment listing
            ' description.
            mstrSQLStmt = mstrSQLStmt & "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, D.Description AS SegmentType, "
            mstrSQLStmt = mstrSQLStmt & "       E.Description AS Segment, F.Description AS SegmentListing "
            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            ' SegmentType must be a 'SegmentOptionType' parameter. Its numeric value also selects
            ' which tblSegment type block the listing is looked up in.
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON A.SegmentType = D.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "      WHERE ParameterType = 'DataExtractExportSegment' "
            mstrSQLStmt = mstrSQLStmt & "      UNION ALL "
            ' Segment 0 matches the synthetic empty row, as with the other optional codes.
            mstrSQLStmt = mstrSQLStmt & "      SELECT 0, '') E ON A.Segment = E.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN tblSegment F ON "
            ' The match needs both the type and the listing code. The same Fin code can appear
            ' under types 2 and 3 with different meaning, and matching on type keeps them apart.
            mstrSQLStmt = mstrSQLStmt & "     A.SegmentType = F.SegmentType AND A.SegmentListing = Fin_SegmentationCode "
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            ' Only DataSource 300 templates appear in the segment detail.
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (300) AND "
            mstrSQLStmt = mstrSQLStmt & "      D.ParameterType = 'SegmentOptionType' "
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code"

            ' Rows go to dtExportDEESegment using the same copy pattern.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportDEESegment needs the five columns named below.
                                drNewRow = Me.dtExportDEESegment.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("SegmentType") = .Rows(i).Item("SegmentType")
                                drNewRow("Segment") = .Rows(i).Item("Segment")
                                drNewRow("SegmentListing") = .Rows(i).Item("SegmentListing")
                                Me.dtExportDEESegment.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            ' gf_IntializeSegmentListing is called with the same type numbers 1, 2 and 3 used in
            ' tblSegment, each with its own target table.
            Call gf_IntializeSegmentListing(1, Me.dtExportBizSegment)
            Call gf_IntializeSegmentListing(2, Me.dtExportCustSegment)
            Call gf_IntializeSegmentListing(3, Me.dtExportAssetsSegment)

            'NTFS
            mstrSQLStmt = "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, Notes_Main_Code, Notes_Main_Description "
            ' Notes detail: one row per template–note pair for DataSource 400 templates. The
            ' template table is joined through the template-notes link table to the notes setup.
            ' Templates with no linked notes are excluded. Sorting by template code then note code
            ' groups each template's notes together.
            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_DataExtractExport_TemptSetup_Notes D WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.Fin_DataExtractExport_Tempt_Code = D.Fin_DataExtractExport_Tempt_Code "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_NotesV2_Setup_Main E WITH (NOLOCK) ON D.Fin_Notes_Code = E.Fin_Notes_Code "
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (400) "
            ' The second sort key keeps notes in code order within each template.
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code, Notes_Main_Code"

            ' Rows go to dtExportDEENTFS, possibly several per template.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportDEENTFS needs the four columns named below.
                                drNewRow = Me.dtExportDEENTFS.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("Notes_Main_Code") = .Rows(i).Item("Notes_Main_Code")
                                drNewRow("Notes_Main_Description") = .Rows(i).Item("Notes_Main_Description")
                                Me.dtExportDEENTFS.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'Notes
            mstrSQLStmt = "SELECT Notes_Main_Code, Notes_Main_Description "
            ' Every notes setup of the group is listed, whether or not a template uses it. This
            ' query runs through gf_ExecuteDataset, unlike the others, which use
            ' gf_NewExecuteDataset.
            mstrSQLStmt = mstrSQLStmt & "FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "WHERE GroupCode = '" & GroupId & "' "
            mstrSQLStmt = mstrSQLStmt & "ORDER BY Notes_Main_Code"

            ' The result is copied into dtExportNotes.
            mdsDataSet = clsConnection.gf_ExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportNotes needs the two columns named below.
                                drNewRow = Me.dtExportNotes.NewRow
                                drNewRow("Notes_Main_Code") = .Rows(i).Item("Notes_Main_Code")
                                drNewRow("Notes_Main_Description") = .Rows(i).Item("Notes_Main_Description")
                                Me.dtExportNotes.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'CashFlow
            mstrSQLStmt = "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, E.Description AS CFMethod, "
            ' Cash-flow detail: the nine PrimaryIntercoCF flags become 'Y' only when the
            ' template's DataFormat is 5200, 5500, 5620 or 5630 and the stored flag equals 1;
            ' otherwise they are ''. For example, DataFormat 5500 with PrimaryIntercoCF3 = 1 gives
            ' 'Y' in column 3.
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF1 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF1, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF2 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF2, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF3 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF3, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF4 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF4, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF5 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF5, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF6 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF6, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF7 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF7, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF8 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF8, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN DataFormat IN (5200, 5500, 5620, 5630) THEN "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN PrimaryIntercoCF9 = 1 THEN 'Y' ELSE '' END ELSE '' END PrimaryIntercoCF9 "
            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            ' A LEFT JOIN keeps templates that have no cash-flow row. Their flag columns are NULL,
            ' so each CASE falls to ''.
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN M_DataExtractExport_TemptSetup_CashFlow D WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.Fin_DataExtractExport_Tempt_Code = D.Fin_DataExtractExport_Tempt_Code "
            mstrSQLStmt = mstrSQLStmt & "     LEFT JOIN "
            mstrSQLStmt = mstrSQLStmt & "     (SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'CFMethod' "
            mstrSQLStmt = mstrSQLStmt & "      UNION ALL "
            ' ISNULL maps a missing CFMethod to 0, which matches the synthetic (0, '') row and
            ' yields an empty method description instead of NULL.
            mstrSQLStmt = mstrSQLStmt & "      SELECT 0, '') E ON ISNULL(D.CFMethod,0) = E.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            ' DataSource 500 templates are included except DataFormat 5700 and 5800, which are
            ' compared as quoted strings here.
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (500) " & _
                                        "AND DataFormat NOT IN ('5700', '5800')"
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code"

            ' Rows go to dtExportDEECF, including templates with no cash-flow settings.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportDEECF needs the twelve columns named below.
                                drNewRow = Me.dtExportDEECF.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("CFMethod") = .Rows(i).Item("CFMethod")
                                drNewRow("PrimaryIntercoCF1") = .Rows(i).Item("PrimaryIntercoCF1")
                                drNewRow("PrimaryIntercoCF2") = .Rows(i).Item("PrimaryIntercoCF2")
                                drNewRow("PrimaryIntercoCF3") = .Rows(i).Item("PrimaryIntercoCF3")
                                drNewRow("PrimaryIntercoCF4") = .Rows(i).Item("PrimaryIntercoCF4")
                                drNewRow("PrimaryIntercoCF5") = .Rows(i).Item("PrimaryIntercoCF5")
                                drNewRow("PrimaryIntercoCF6") = .Rows(i).Item("PrimaryIntercoCF6")
                                drNewRow("PrimaryIntercoCF7") = .Rows(i).Item("PrimaryIntercoCF7")
                                drNewRow("PrimaryIntercoCF8") = .Rows(i).Item("PrimaryIntercoCF8")
                                drNewRow("PrimaryIntercoCF9") = .Rows(i).Item("PrimaryIntercoCF9")
                                Me.dtExportDEECF.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'InterCO
            mstrSQLStmt = "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, "
            ' Inter-company detail: DataSource 600 templates, with InterCoExcludeGrpJr shown as
            ' 'Y' when it equals 1 and '' for any other value.
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN InterCoExcludeGrpJr = 1 THEN 'Y' ELSE '' END AS InterCoExcludeGrpJr "
            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (600) "
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code"

            ' Rows go to dtExportDEEInterCo.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportDEEInterCo needs the three columns named below.
                                drNewRow = Me.dtExportDEEInterCo.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("InterCoExcludeGrpJr") = .Rows(i).Item("InterCoExcludeGrpJr")
                                Me.dtExportDEEInterCo.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With

            'JournalLibrary
            mstrSQLStmt = "SELECT A.Code AS TemptSetupCode, A.Description AS TemptSetupDesc, "
            ' Journal detail is limited to DataSource 130 with DataFormat '1430'. The two journal
            ' flags are turned into 'Y' or '' in the same way as the other flags.
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN JrChangePLDivtoRE = 1 THEN 'Y' ELSE '' END AS JrChangePLDivtoRE, "
            mstrSQLStmt = mstrSQLStmt & "       CASE WHEN JrExcludeAutoReversal = 1 THEN 'Y' ELSE '' END AS JrExcludeAutoReversal "
            mstrSQLStmt = mstrSQLStmt & "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) "
            mstrSQLStmt = mstrSQLStmt & "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON "
            mstrSQLStmt = mstrSQLStmt & "     A.DataSource = B.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID "
            mstrSQLStmt = mstrSQLStmt & "WHERE A.GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND "
            mstrSQLStmt = mstrSQLStmt & "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (130) AND "
            mstrSQLStmt = mstrSQLStmt & "      DataFormat = '1430' "
            mstrSQLStmt = mstrSQLStmt & "ORDER BY A.Code"

            ' This is the last query; if it succeeds, the function returns True.
            mdsDataSet = clsConnection.gf_NewExecuteDataset(mstrSQLStmt)
            With mdsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                ' dtExportDEEJr needs the four columns named below.
                                drNewRow = Me.dtExportDEEJr.NewRow
                                drNewRow("TemptSetupCode") = .Rows(i).Item("TemptSetupCode")
                                drNewRow("TemptSetupDesc") = .Rows(i).Item("TemptSetupDesc")
                                drNewRow("JrChangePLDivtoRE") = .Rows(i).Item("JrChangePLDivtoRE")
                                drNewRow("JrExcludeAutoReversal") = .Rows(i).Item("JrExcludeAutoReversal")
                                Me.dtExportDEEJr.Rows.Add(drNewRow)
                            Next i
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' Every failure in any section ends here with the exception passed on as-is; no
            ' section is retried or skipped individually.
            gclsError.gf_ErrorHandler(ex, True)
            ' Callers get False but no indication of which section failed; tables from earlier
            ' sections keep the rows already added.
            blnResult = False
        End Try

        ' Single exit point for both the success and the failure path.
        Return blnResult

    End Function
#End Region

#End Region

End Class
