' Builds the choices for the three segment columns of the journal-entry grid, and keeps those
' columns in step with the account on each line. Column 4 is business, 5 is location and 6 is
' assets. gf_GetSegmentLookUpString returns the SQL that a lookup lists for a clicked segment
' column. gf_GetChartOfAccDesc and gf_GetChartOfAccType respond to an edit in the selected cell:
' they fill the paired account column or the segment text from the cell's Tag, and they reset
' segments that depended on the old account. RetrieveDefaultCustLocAssetBusiness and
' pf_RetrieveDefaultBusinessSegment then put in the entity's default segments. Every grid write
' targets the row of the first selected cell, and the account code is carried in the Tag of
' columns 0 and 1.
Partial Public Class clsJournalEntry
    Inherits clsData

#Region "Lookup String"
    ''' <summary>
    ''' Returns the lookup query for segment column 4, 5 or 6. When an investing company is chosen,
    ''' the list covers that company and every entity held below it. Otherwise it covers only the
    ''' entity in cboEntity. Both forms add the group's adjustment industry or country from
    ''' M_GroupProfile_Extra, so that value can always be picked.
    ''' </summary>
    Public Function gf_GetSegmentLookUpString(ByRef intClickColumn As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp _
                                 , ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As String
        Dim sSQL As String
        Dim sRefSQL As String

        Try
            sSQL = ""
            sRefSQL = ""
            Select Case intClickColumn
                Case 4  'J.E Business segment
                    ' Any non-empty text compares greater than an empty string. This branch is
                    ' therefore taken whenever an investing company is shown, even if cboEntity is
                    ' also filled, and cboEntity is then ignored.
                    If cboInvestingCo.Text > "" Then
                        ' Recursive CTE. The anchor rows are the investing company with its
                        ' industries, plus the group's adjustment industry. The recursive part
                        ' adds each entity whose immediate holding company is already in
                        ' EntityMain, together with its industries. For example, if A holds B and
                        ' B holds C, the industries of A, B and C are all listed.
                        sRefSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, Fin_IndustriesCode, Descrip) AS     " & _
                            "(        SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                "      Trx_Entity_History.Imediate_Holding_Company_Code, M_Industries.Fin_IndustriesCode, " & _
                                "      M_Industries.Description         FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                "      M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                                "      INNER JOIN M_Entity_Details_Industries WITH (NOLOCK) ON " & _
                                "      M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "      INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                "      M_Industries.Fin_IndustriesCode = M_Entity_Details_Industries.Fin_IndustriesCode " & _
                                "  WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND "
                        ' Quotes in the entity code are doubled before it goes into the literal.
                        ' The final GROUP BY merges an industry shared by several entities into
                        ' one row. Unlike the single-entity query, this form has no ORDER BY.
                        sRefSQL = sRefSQL & "  M_Entity_Main.Fin_Entity_Main_Code='" & _
                                    Replace(cboInvestingCo.Text("FIn_Entity_Main_Code"), "'", "''") & "' " & _
                            "  UNION ALL         SELECT M.Fin_IndustriesCode, M.Description, M.Fin_IndustriesCode, M.Fin_IndustriesCode, " & _
                            "           M.Description FROM M_Industries AS M WITH (NOLOCK)" & _
                            "      WHERE M.Fin_IndustriesCode = (SELECT AdjustmentIndustry " & _
                            "         FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "')" & _
                            "      UNION ALL " & _
                            "   SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                            "      C.Fin_IndustriesCode, C.Description FROM M_Entity_Main A  WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                            "      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                            "      INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                            "  INNER JOIN M_Entity_Details_Industries AA WITH (NOLOCK) " & _
                            "  ON AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code INNER JOIN M_Industries C WITH (NOLOCK) ON C.Fin_IndustriesCode=AA.Fin_IndustriesCode)" & _
                            " SELECT Fin_IndustriesCode, Descrip AS Description" & _
                            " FROM EntityMain GROUP BY Fin_IndustriesCode, Descrip"

                    Else
                        ' Single-entity form: the entity's own industries UNION the adjustment
                        ' industry, sorted by Description. UNION drops the duplicate when the
                        ' adjustment industry is also one of the entity's. Here the group is
                        ' matched on M_Industries.GroupCode, while the location and assets queries
                        ' match on M_Entity_Main.Group_Code.
                        sRefSQL = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description " & _
                                   "FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                   "     M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                                   "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                   "     M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                   "WHERE M_Industries.GroupCode = '" & gCompanyCode & "' AND " & _
                                   "      M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(cboEntity.Text("FIn_Entity_Main_Code"), "'", "''") & "' " & _
                                   "UNION " & _
                                   "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                                   "WHERE Fin_IndustriesCode = (SELECT AdjustmentIndustry" & _
                                   "                            FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                   "                            WHERE GroupCode = '" & gCompanyCode & "') ORDER BY Description"
                    End If
                Case 5 'J.E Country Location
                    If cboInvestingCo.Text > "" Then
                        ' Same recursive shape as the business query, but it uses
                        ' M_Entity_Details_Country_Location and M_Country, with AdjustmentCountry
                        ' as the extra anchor row.
                        sRefSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description , SubGroup_Code, Fin_CountryCode, Descrip) AS     " & _
                                    "(         SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                    "       Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description" & _
                                    "         FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                    "            M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                                    "              INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                                    "              AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                                    "              INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode" & _
                                    "         WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                                    "               M_Entity_Main.Fin_Entity_Main_Code='" & Replace(cboInvestingCo.Text("FIn_Entity_Main_Code"), "'", "''") & "' " & _
                                    "         UNION ALL " & _
                                    "         SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                                    "         FROM M_Country WITH (NOLOCK) " & _
                                    "         WHERE Fin_CountryCode = (SELECT AdjustmentCountry" & _
                                    "                                  FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "                                  WHERE GroupCode = '" & gCompanyCode & "')" & _
                                    "         UNION ALL " & _
                                    "         SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                                    "                C.Fin_CountryCode, C.Description FROM M_Entity_Main A  WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                                    "              A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                    "              INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code" & _
                                    "              INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK)" & _
                                    "              ON AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode)" & _
                                    " SELECT Fin_CountryCode, Descrip AS Description" & _
                                    " FROM EntityMain GROUP BY Fin_CountryCode, Descrip"

                    Else
                        ' The entity's own location countries plus the group's adjustment country.
                        ' UNION removes a repeat, and the list is sorted by Description.
                        sRefSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                     "FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                     "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Country_Location.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                     "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                                     "      M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(cboEntity.Text("FIn_Entity_Main_Code"), "'", "''") & "' " & _
                                     "UNION " & _
                                     "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK)" & _
                                     " WHERE Fin_CountryCode = (SELECT AdjustmentCountry" & _
                                     "                          FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                     "                          WHERE GroupCode = '" & gCompanyCode & "') ORDER BY Description"
                    End If
                Case 6 'J.E Country Assets
                    If cboInvestingCo.Text > "" Then
                        ' The assets form matches the location query except that countries come
                        ' from M_Entity_Details_Country_Assets. Both read the same
                        ' AdjustmentCountry, so one adjustment row appears in both the location
                        ' list and the assets list.
                        sRefSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, Fin_CountryCode, Descrip) AS     " & _
                                    "(SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                    "            Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                                    "     FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                    "          M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                                    "          INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                                    "          AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                                    "          INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode  " & _
                                    "     WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                                    "           M_Entity_Main.Fin_Entity_Main_Code='" & Replace(cboInvestingCo.Text("FIn_Entity_Main_Code"), "'", "''") & "' " & _
                                    "     UNION ALL " & _
                                    "     SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                                    "     FROM M_Country WITH (NOLOCK) " & _
                                    "     WHERE Fin_CountryCode = (SELECT AdjustmentCountry" & _
                                    "                              FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "                              WHERE GroupCode = '" & gCompanyCode & "')" & _
                                    "     UNION ALL " & _
                                    "     SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, C.Fin_CountryCode, " & _
                                    "            C.Description FROM M_Entity_Main A  WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                                    "          A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                    "          INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code" & _
                                    "          INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK)" & _
                                    "          ON AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode)" & _
                                    " SELECT Fin_CountryCode, Descrip AS Description" & _
                                    " FROM EntityMain GROUP BY Fin_CountryCode, Descrip"

                    Else
                        ' Single-entity assets list: the entity's asset countries plus the
                        ' adjustment country, de-duplicated and sorted by Description.
                        sRefSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                      "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                      "     M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                      "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                      "     M_Entity_Details_Country_Assets.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                      "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                                      "      M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(cboEntity.Text("FIn_Entity_Main_Code"), "'", "''") & "' " & _
                                      "UNION " & _
                                      "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode = (SELECT AdjustmentCountry" & _
                                      "                          FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                      "                          WHERE GroupCode = '" & gCompanyCode & "') ORDER BY Description"
                    End If
            End Select
            ' sRefSQL is still empty when intClickColumn is not 4, 5 or 6, so the caller receives
            ' an empty string for those columns.
            sSQL = sRefSQL
        Catch ex As Exception
            ' An exception is reported here, and the empty string that follows means the caller
            ' sees it the same way as an unsupported column.
            gclsError.gf_ErrorHandler(ex, True)
            sSQL = ""
        End Try
        Return sSQL
    End Function
#End Region

    ''' <summary>
    ''' Handles an edit in the selected cell of column iCol, using the code held in that cell's Tag.
    ''' An edit to the account code (column 0) or the description (column 1) fills the other column
    ''' of the pair. An edit to a segment column (4 to 6) replaces its text with the description
    ''' that matches its code. blClearAll set to True keeps the current segments when the account
    ''' changes.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry _
                               , ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)
        Dim dsData As DataSet

        Try
            With dgDetailEntry
                ' A cleared cell also loses its Tag. pf_SaveDetail reads the account code from the
                ' Tag of column 0, so a blank cell cannot keep an old code.
                If IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                    dgDetailEntry.SelectedCells(0).Tag = ""
                    Exit Sub
                End If
                ' A cell that has text but no Tag is left as it is.
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    ' The account record is fetched before the column is checked, and only the 0
                    ' and 1 branches read it. Rows(0) is indexed without a count check, so a code
                    ' with no record throws, and the Catch reports the exception.
                    dsData = clsCOA_LevelFour.gf_RetrieveRecord(dgDetailEntry(.SelectedCells(0).ColumnIndex _
                                                        , .SelectedCells(0).RowIndex).Tag, "All")
                    Select Case iCol
                        Case 0, 1
                            ' The opposite column is filled. Code column 0 fills the description,
                            ' and description column 1 fills the code. Both columns end up with
                            ' the same Fin_COA_Code in their Tags.
                            If iCol = 0 Then
                                .Item(1, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                .Item(1, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0)("Description").ToString
                            Else
                                .Item(0, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                .Item(0, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0)("COA_Code").ToString
                            End If
                            ' A new account resets all three segments to empty and then calls
                            ' gf_GetUnClassifiedUnallocatedSegment for columns 4, 5 and 6 in turn.
                            ' Clearing first ensures that no segment from the previous account
                            ' remains unless that call sets one again.
                            If Not blClearAll Then
                                .Item(4, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(4, .SelectedCells(0).RowIndex).Value = ""
                                .Item(5, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(5, .SelectedCells(0).RowIndex).Value = ""
                                .Item(6, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(6, .SelectedCells(0).RowIndex).Value = ""
                                gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 4)
                                gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 5)
                                gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 6)
                            End If
                        Case 4  'J.E Business segment
                            Dim sRefSQL As String
                            Dim dsInd As DataSet
                            ' The industry must belong to the current group, and the Tag's quotes
                            ' are doubled before it goes into the literal. When nothing matches,
                            ' the cell keeps its current Tag and text.
                            sRefSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                                        "WHERE GroupCode='" & gCompanyCode & "'" & "AND " & _
                                            "Fin_IndustriesCode ='" & Replace(CStr(dgDetailEntry.SelectedCells(0).Tag), "'", "''") & "'"
                            dsInd = clsConnection.gf_ExecuteDataset(sRefSQL)
                            If dsInd.Tables(0).Rows.Count > 0 Then
                                .Item(4, .SelectedCells(0).RowIndex).Tag = dsInd.Tables(0).Rows(0)("Fin_IndustriesCode").ToString
                                .Item(4, .SelectedCells(0).RowIndex).Value = dsInd.Tables(0).Rows(0)("Description").ToString
                            End If
                        Case 5 'J.E Country Location
                            Dim sRefSQL As String
                            Dim dsInd As DataSet
                            ' Location countries are looked up by code alone, with no group
                            ' filter, and the cell is unchanged when no country matches.
                            sRefSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                        "WHERE Fin_CountryCode ='" & Replace(CStr(dgDetailEntry.SelectedCells(0).Tag), "'", "''") & "'"
                            dsInd = clsConnection.gf_ExecuteDataset(sRefSQL)
                            If dsInd.Tables(0).Rows.Count > 0 Then
                                .Item(5, .SelectedCells(0).RowIndex).Tag = dsInd.Tables(0).Rows(0)("Fin_CountryCode").ToString
                                .Item(5, .SelectedCells(0).RowIndex).Value = dsInd.Tables(0).Rows(0)("Description").ToString
                            End If
                        Case 6 'J.E Country Assets
                            Dim sRefSQL As String
                            Dim dsInd As DataSet
                            ' Assets countries use the same code-only lookup as location, but
                            ' write to column 6.
                            sRefSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                        "WHERE Fin_CountryCode ='" & Replace(CStr(dgDetailEntry.SelectedCells(0).Tag), "'", "''") & "'"
                            dsInd = clsConnection.gf_ExecuteDataset(sRefSQL)
                            If dsInd.Tables(0).Rows.Count > 0 Then
                                .Item(6, .SelectedCells(0).RowIndex).Tag = dsInd.Tables(0).Rows(0)("Fin_CountryCode").ToString
                                .Item(6, .SelectedCells(0).RowIndex).Value = dsInd.Tables(0).Rows(0)("Description").ToString
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the columns that depend on the account in the selected row, and only when the
    ''' selected cell carries a Tag. With blClearAll False and iCol 0 or 1, it blanks segment
    ''' columns 4 to 6. With blClearAll True, it writes the account's Type to column 7 and its
    ''' level-one code to column 8, both from the LevelOne record. Exceptions are swallowed with no
    ''' message.
    ''' </summary>
    Public Sub gf_GetChartOfAccType(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry _
                              , ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)
        Dim dsClass As DataSet

        Try
            dsClass = New DataSet
            With dgDetailEntry
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    If Not blClearAll Then
                        dsClass.Dispose()
                        dsClass = clsCOA_LevelFour.gf_RetrieveRecord(dgDetailEntry(.SelectedCells(0).ColumnIndex _
                                                                        , .SelectedCells(0).RowIndex).Tag _
                                                                        , "All")
                        Select Case iCol
                            ' Cases 0 and 1 clear the same three segment columns. Any other column
                            ' value leaves the segments as they are.
                            Case 0
                                .Item(4, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(4, .SelectedCells(0).RowIndex).Value = ""
                                .Item(5, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(5, .SelectedCells(0).RowIndex).Value = ""
                                .Item(6, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(6, .SelectedCells(0).RowIndex).Value = ""
                            Case 1
                                .Item(4, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(4, .SelectedCells(0).RowIndex).Value = ""
                                .Item(5, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(5, .SelectedCells(0).RowIndex).Value = ""
                                .Item(6, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(6, .SelectedCells(0).RowIndex).Value = ""
                        End Select
                    Else
                        dsClass.Dispose()
                        dsClass = clsCOA_LevelFour.gf_RetrieveRecord(dgDetailEntry(.SelectedCells(0).ColumnIndex _
                                                                        , .SelectedCells(0).RowIndex).Tag _
                                                                        , "LevelOne")
                        ' When the LevelOne lookup returns no row, columns 7 and 8 keep their
                        ' previous values.
                        If dsClass.Tables(0).Rows.Count > 0 Then
                            .Item(7, .SelectedCells(0).RowIndex).Value = dsClass.Tables(0).Rows(0)("Type").ToString
                            .Item(8, .SelectedCells(0).RowIndex).Value = dsClass.Tables(0).Rows(0)("COA_LevelOne_Code").ToString
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Applies the entity's default business, location and assets segments to the selected row. For
    ''' each of columns 4, 5 and 6, the default is applied only when gf_CheckUnClassifiedUnallocated
    ''' returns False for the account with both True and False as its last argument. Otherwise that
    ''' column is skipped. An exception in any step silently stops the steps after it.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef FinEntityCode As String _
                        , ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry _
                        , ByRef sFinCOACode As String)
        Try
            ' Because the checks are nested, both must return False. The second call is made only
            ' when the first returns False.
            If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) Then
                    pf_RetrieveDefaultBusinessSegment(FinEntityCode, dgDetailEntry)
                End If
            End If

            ' The same two-check rule decides whether the location default is applied to column 5.
            If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) Then
                    pf_RetrieveDefaultCustomerLocation(FinEntityCode, dgDetailEntry)
                End If
            End If

            ' The same rule decides the assets default for column 6.
            If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) Then
                    pf_RetrieveDefaultCustomerAssets(FinEntityCode, dgDetailEntry)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the entity's BusinessSegment as the default industry in column 4 of the selected row.
    ''' Nothing changes in any of these cases: the entity is not found in the group, the stored
    ''' segment reads as zero through IsDBNumberNull, the industry is not in the group, or column 4
    ''' already holds a nonzero code. Exceptions are swallowed.
    ''' </summary>
    Public Sub pf_RetrieveDefaultBusinessSegment(ByRef FinEntityCode As String _
                                            , ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Dim sSql As String
        Dim ds, dsRet As DataSet
        'If BusinessSegment contained in M_Entity_Main is Not Null, fill in the JE Business Segment column with that default.

        Try
            sSql = "SELECT BusinessSegment From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code='" & Replace(FinEntityCode, "'", "''") & "' "
            dsRet = clsConnection.gf_ExecuteDataset(sSql)
            ' If this group has no entity with this code, the call ends without touching the grid.
            If dsRet.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                ' Only a stored value that IsDBNumberNull maps to nonzero goes on to the industry
                ' lookup.
                If IsDBNumberNull(dsRet.Tables(0).Rows(0)("BusinessSegment")) <> 0 Then
                    ' The industry must also belong to the current group. A code that has been
                    ' removed from the group therefore gives no row and leaves column 4 unchanged.
                    sSql = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                               "WHERE GroupCode='" & gCompanyCode & "'" & "AND " & _
                                   "Fin_IndustriesCode ='" & dsRet.Tables(0).Rows(0)("BusinessSegment") & "'"
                    ds = clsConnection.gf_ExecuteDataset(sSql)
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' A segment the user has already chosen on the row is kept. The default
                        ' fills column 4 only while that cell's Tag reads as zero through
                        ' IsDBNumberNull.
                        If IsDBNumberNull(.Item(4, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(4, .SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_IndustriesCode").ToString
                            .Item(4, .SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
