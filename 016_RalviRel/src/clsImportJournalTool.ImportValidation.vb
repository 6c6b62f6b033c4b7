' Turns the rows of an imported worksheet into in-memory journal header and detail rows, and logs
' every cell that fails a lookup. gf_ValidatedImportJournalExcel walks the first table of the
' dataset row by row. Group, entity and aggregate names are resolved through
' gf_ValidatedEntityData, and the account code and description pair through gf_ValidatedCOA. The
' segment columns then go through gf_ValidatedBizSeg and gf_ValidatedCustAssetsLoc. The group's
' unclassified and unallocated industry and country defaults are read once before the loop and
' handed to every row's segment checks. A second gf_ValidatedEntityData overload resolves names by
' querying the database instead of the supplied tables.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeModule

Partial Public Class clsImportJournalTool
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when every worksheet row passes. Failures go into tblErrorLog. Passing
    ''' rows are appended to dtblJournalMain, which gets one row per journal number, and to
    ''' dtblJournalDetail, which gets one row per worksheet line. Both tables must already have the
    ''' columns written below.
    ''' </summary>
    Private Function gf_ValidatedImportJournalExcel(ByRef lExcelDataset As DataSet, _
                                            ByRef tblErrorLog As DataTable, _
                                            ByRef dtblJournalMain As DataTable, _
                                            ByRef dtblJournalDetail As DataTable, _
                                            ByRef sOrWorksheetName As String, _
                                            ByRef dtblGroup As DataTable, _
                                            ByRef dtblEntity As DataTable, _
                                            ByRef dtblCOA As DataTable, _
                                            ByRef lDSUncUna As DataSet, _
                                            ByRef lDSDefaultSegment As DataSet) As Boolean
        Try
            ' Starts as True and is only ever lowered. A failing row sets it False but the loop
            ' carries on, so every bad row in the sheet is logged in one pass.
            gf_ValidatedImportJournalExcel = True

            Dim lDSGroupIC As New DataSet
            Dim sSQL As String

            If lExcelDataset.Tables.Count > 0 Then
                With lExcelDataset.Tables(0)
                    If .Rows.Count > 0 Then
                        ' When the group has no profile row, or the joined code has no match, the
                        ' codes stay "0" and the descriptions stay empty. These values are passed
                        ' on to the segment checks as they are.
                        Dim sUnclassifiedIndustry As String = ""
                        Dim sUnallocatedIndustry As String = ""
                        Dim sUnclassifiedIndustryCode As String = "0"
                        Dim sUnallocatedIndustryCode As String = "0"
                        Dim sUnclassifiedCountry As String = ""
                        Dim sUnallocatedCountry As String = ""
                        Dim sUnclassifiedCountryCode As String = "0"
                        Dim sUnallocatedCountryCode As String = "0"

                        ' Each of the four lookups reads one default from the group's profile,
                        ' joined to its master table, and uses only the first returned row. The
                        ' same dataset variable is reused, so each query replaces the previous
                        ' result.
                        sSQL = "SELECT B.Fin_IndustriesCode, Description " & _
                                "FROM M_GroupProfile_Extra A WITH (NOLOCK) " & _
                                "INNER JOIN M_Industries B WITH (NOLOCK) ON      UnclassifiedIndustry = B.Fin_IndustriesCode " & _
                                "WHERE A.GroupCode = '" & GroupId & "'"
                        lDSGroupIC = gf_ExecuteDataset(sSQL)
                        With lDSGroupIC
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sUnclassifiedIndustryCode = IsDBStrNull(.Rows(0).Item("Fin_IndustriesCode"))
                                        sUnclassifiedIndustry = IsDBStrNull(.Rows(0).Item("Description"))
                                    End If
                                End With
                            End If
                        End With

                        sSQL = "SELECT B.Fin_IndustriesCode, Description " & _
                                "FROM M_GroupProfile_Extra A WITH (NOLOCK) " & _
                                "INNER JOIN M_Industries B WITH (NOLOCK) ON      UnallocatedIndustry = B.Fin_IndustriesCode " & _
                                "WHERE A.GroupCode = '" & GroupId & "'"
                        lDSGroupIC = gf_ExecuteDataset(sSQL)
                        With lDSGroupIC
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sUnallocatedIndustryCode = IsDBStrNull(.Rows(0).Item("Fin_IndustriesCode"))
                                        sUnallocatedIndustry = IsDBStrNull(.Rows(0).Item("Description"))
                                    End If
                                End With
                            End If
                        End With

                        sSQL = "SELECT Fin_CountryCode, Description " & _
                                "FROM M_GroupProfile_Extra A WITH (NOLOCK) " & _
                                "INNER JOIN M_Country B WITH (NOLOCK) ON      A.UnclassifiedCountry = B.Fin_CountryCode " & _
                                "WHERE A.GroupCode = '" & GroupId & "'"
                        lDSGroupIC = gf_ExecuteDataset(sSQL)
                        With lDSGroupIC
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sUnclassifiedCountryCode = IsDBStrNull(.Rows(0).Item("Fin_CountryCode"))
                                        sUnclassifiedCountry = IsDBStrNull(.Rows(0).Item("Description"))
                                    End If
                                End With
                            End If
                        End With

                        sSQL = "SELECT Fin_CountryCode, Description " & _
                                "FROM M_GroupProfile_Extra A WITH (NOLOCK) " & _
                                "INNER JOIN M_Country B WITH (NOLOCK) ON      A.UnallocatedCountry = B.Fin_CountryCode " & _
                                "WHERE A.GroupCode = '" & GroupId & "'"
                        lDSGroupIC = gf_ExecuteDataset(sSQL)
                        With lDSGroupIC
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sUnallocatedCountryCode = IsDBStrNull(.Rows(0).Item("Fin_CountryCode"))
                                        sUnallocatedCountry = IsDBStrNull(.Rows(0).Item("Description"))
                                    End If
                                End With
                            End If
                        End With

                        ' bCheckJournalMain records whether this row may produce output. Any
                        ' failed check clears it. The codes start at "0" and are only overwritten
                        ' on a successful lookup.
                        For iRow As Integer = 0 To .Rows.Count - 1
                            Dim bCheckJournalMain As Boolean = True
                            Dim iNewSub As String = "0"
                            Dim iNewEntity As String = "0"
                            Dim iOrEntityAggCodeA As String = "0"
                            Dim iOrEntityAggCodeB As String = "0"
                            Dim bReversalReminder As Boolean = False
                            Dim sFinCOACode As String = ""
                            Dim sFinIndustryCode As String = "0"
                            Dim sFinCustomerLocation As String = "0"
                            Dim sFinCustomerAssets As String = "0"
                            Dim bNewJournal As Boolean = False

                            Dim sDSJournalNo As String

                            ' The journal number is escaped by doubling apostrophes, because it is
                            ' placed inside a single-quoted DataTable.Select literal. The
                            ' unescaped value is what gets stored in the new rows.
                            sDSJournalNo = IsDBStrNull(.Rows(iRow).Item(strDSCol1))
                            sDSJournalNo = sDSJournalNo.Replace("'", "''")
                            Dim drColJournalNo() As DataRow = dtblJournalMain.Select("JournalNo = '" & sDSJournalNo & "'")

                            ' A row counts as a new journal when no header with its number has
                            ' been added yet during this run. Only such rows have their header
                            ' columns read. Later rows of the same journal take their codes from
                            ' the stored header.
                            If drColJournalNo.Length = 0 Then
                                bNewJournal = True
                            End If

                            If bNewJournal = True Then
                                If IsDBStrNull(.Rows(iRow).Item(strDSCol2)) <> "" Then
                                    ' Type 1 searches the group table and writes the resolved code
                                    ' into iNewSub. Type 2, used for the next column, searches the
                                    ' entity table and writes into iNewEntity. Blank cells skip
                                    ' the check and keep "0".
                                    If Not gf_ValidatedEntityData(dtblGroup, dtblEntity, Trim(CStr(.Rows(iRow).Item(strDSCol2))), 1, iNewSub) Then
                                        ' The error row number is one-based, so worksheet data row
                                        ' index 0 is logged as row "1". The letter names the sheet
                                        ' column that failed.
                                        Call ps_ImportJournalExcelValidation(tblErrorLog, "B", CStr(iRow + 1), 11, "Group", sOrWorksheetName, "")
                                        gf_ValidatedImportJournalExcel = False
                                        bCheckJournalMain = False
                                    End If
                                End If

                                If IsDBStrNull(.Rows(iRow).Item(strDSCol3)) <> "" Then
                                    If Not gf_ValidatedEntityData(dtblGroup, dtblEntity, Trim(CStr(.Rows(iRow).Item(strDSCol3))), 2, iNewEntity) Then
                                        Call ps_ImportJournalExcelValidation(tblErrorLog, "C", CStr(iRow + 1), 11, "Entity", sOrWorksheetName, "")
                                        gf_ValidatedImportJournalExcel = False
                                        bCheckJournalMain = False
                                    End If
                                End If

                                If IsDBStrNull(.Rows(iRow).Item(strDSCol4)) <> "" Then
                                    ' The first aggregate column resolves against the group table
                                    ' (type 1) and the second against the entity table (type 2).
                                    ' Their codes end up in AggregateGroupCode and
                                    ' AggregateEntityCode respectively.
                                    If Not gf_ValidatedEntityData(dtblGroup, dtblEntity, Trim(CStr(.Rows(iRow).Item(strDSCol4))), 1, iOrEntityAggCodeA) Then
                                        Call ps_ImportJournalExcelValidation(tblErrorLog, "D", CStr(iRow + 1), 11, "Aggregate Code 1_Group", sOrWorksheetName, "")
                                        gf_ValidatedImportJournalExcel = False
                                        bCheckJournalMain = False
                                    End If
                                End If

                                If IsDBStrNull(.Rows(iRow).Item(strDSCol5)) <> "" Then
                                    If Not gf_ValidatedEntityData(dtblGroup, dtblEntity, Trim(CStr(.Rows(iRow).Item(strDSCol5))), 2, iOrEntityAggCodeB) Then
                                        Call ps_ImportJournalExcelValidation(tblErrorLog, "E", CStr(iRow + 1), 11, "Aggregate Code 1_Entity", sOrWorksheetName, "")
                                        gf_ValidatedImportJournalExcel = False
                                        bCheckJournalMain = False
                                    End If
                                End If

                                ' The reminder flag is set only by the words true, yes, y or t,
                                ' compared after trimming and in any case. For example, " Y "
                                ' gives True, while "no" or a blank cell gives False.
                                If IsDBStrNull(.Rows(iRow).Item(strDSCol7)) <> "" Then
                                    If IsDBStrNull(Trim(CStr(.Rows(iRow).Item(strDSCol7)))).ToLower = "true" Or _
                                            IsDBStrNull(Trim(CStr(.Rows(iRow).Item(strDSCol7)))).ToLower = "yes" Or _
                                            IsDBStrNull(Trim(CStr(.Rows(iRow).Item(strDSCol7)))).ToLower = "y" Or _
                                            IsDBStrNull(Trim(CStr(.Rows(iRow).Item(strDSCol7)))).ToLower = "t" Then
                                        bReversalReminder = True
                                    Else
                                        bReversalReminder = False
                                    End If
                                Else
                                    bReversalReminder = False
                                End If
                            End If

                            'Validated COA
                            If Not gf_ValidatedCOA(dtblCOA, Trim(CStr(.Rows(iRow).Item(strDSCol8))), Trim(CStr(.Rows(iRow).Item(strDSCol9))), sFinCOACode) Then
                                ' The account check runs for every row, new journal or not. The
                                ' code and description columns must match the same account row,
                                ' and a failure is logged against column H.
                                Call ps_ImportJournalExcelValidation(tblErrorLog, "H", CStr(iRow + 1), 11, "Level 4", sOrWorksheetName, "")
                                gf_ValidatedImportJournalExcel = False
                                bCheckJournalMain = False
                            End If

                            ' The segment checks need a resolved account code and entity codes, so
                            ' they run only when everything above passed.
                            If bCheckJournalMain = True Then
                                Dim iOrJournalEntityNo As String = "0"
                                Dim iOrJournalGroupNo As String = "0"

                                If bNewJournal = True Then
                                    ' The group-type code goes into the entity slot and the
                                    ' entity-type code into the group slot. This is the same
                                    ' pairing that is stored in SubGroupCode and EntityCode below
                                    ' and read back in the other branch, so both branches feed the
                                    ' segment checks alike.
                                    iOrJournalEntityNo = iNewSub
                                    iOrJournalGroupNo = iNewEntity
                                Else
                                    'To retrieve original value for entity & subGroup
                                    Dim drColJournalNoDetail() As DataRow = dtblJournalMain.Select("JournalNo = '" & sDSJournalNo & "'")

                                    ' For a continuing journal, the codes come from the header row
                                    ' added earlier in this same run, not from the database.
                                    If drColJournalNoDetail.Length > 0 Then
                                        iOrJournalEntityNo = CStr(drColJournalNoDetail(0).Item("SubGroupCode"))
                                        iOrJournalGroupNo = CStr(drColJournalNoDetail(0).Item("EntityCode"))
                                    End If
                                End If

                                'Validated Business Segment
                                If Not gf_ValidatedBizSeg(sUnclassifiedIndustry, sUnallocatedIndustry, _
                                                    sUnclassifiedIndustryCode, sUnallocatedIndustryCode, _
                                                    Trim(IsDBStrNull(.Rows(iRow).Item(strDSCol12))), sFinCOACode, sFinIndustryCode, _
                                                    iOrJournalEntityNo, iOrJournalGroupNo, _
                                                    tblErrorLog, iRow, sOrWorksheetName, _
                                                    lDSUncUna, lDSDefaultSegment) Then
                                    ' The segment validators receive the error log and row index
                                    ' and log their own failures, so nothing is logged here.
                                    gf_ValidatedImportJournalExcel = False
                                    bCheckJournalMain = False
                                End If

                                'Validated Customer Location
                                If Not gf_ValidatedCustAssetsLoc(sUnclassifiedCountry, sUnallocatedCountry, _
                                                    sUnclassifiedCountryCode, sUnallocatedCountryCode, _
                                                Trim(IsDBStrNull(.Rows(iRow).Item(strDSCol13))), 5, sFinCOACode, sFinCustomerLocation, iOrJournalEntityNo, iOrJournalGroupNo, _
                                                tblErrorLog, iRow, sOrWorksheetName, "M", _
                                                lDSUncUna, lDSDefaultSegment) Then
                                    ' The numeric argument 5 or 6 and the column letter M or N are
                                    ' what distinguish the location check from the assets check.
                                    ' Everything else passed to both calls is the same.
                                    gf_ValidatedImportJournalExcel = False
                                    bCheckJournalMain = False
                                End If

                                'Validated Customer Assets
                                If Not gf_ValidatedCustAssetsLoc(sUnclassifiedCountry, sUnallocatedCountry, _
                                                    sUnclassifiedCountryCode, sUnallocatedCountryCode, _
                                                    Trim(IsDBStrNull(.Rows(iRow).Item(strDSCol14))), 6, sFinCOACode, sFinCustomerAssets, iOrJournalEntityNo, iOrJournalGroupNo, _
                                                    tblErrorLog, iRow, sOrWorksheetName, "N", _
                                                    lDSUncUna, lDSDefaultSegment) Then
                                    gf_ValidatedImportJournalExcel = False
                                    bCheckJournalMain = False
                                End If
                            End If

                            ' Output is written only for fully valid rows. If a journal's first
                            ' row fails, no header is created, so its next row is treated as new
                            ' and its own header columns are checked.
                            If bCheckJournalMain = True Then
                                If bNewJournal = True Then
                                    If sDSJournalNo <> "" Then
                                        ' The header is added only when no header with this number
                                        ' exists yet and the journal number is not blank. A row
                                        ' with a blank journal number is still validated but
                                        ' produces no rows.
                                        Dim drColJournalNoCheck() As DataRow = dtblJournalMain.Select("JournalNo = '" & sDSJournalNo & "'")

                                        If drColJournalNoCheck.Length = 0 Then
                                            Dim drMainNew As DataRow = dtblJournalMain.NewRow

                                            drMainNew.Item("Fin_JournalCode") = ""
                                            drMainNew.Item("SubGroupCode") = iNewSub
                                            drMainNew.Item("EntityCode") = iNewEntity
                                            drMainNew.Item("JournalNo") = IsDBStrNull(.Rows(iRow).Item(strDSCol1))
                                            drMainNew.Item("Remarks") = IsDBStrNull(.Rows(iRow).Item(strDSCol15))
                                            drMainNew.Item("AggregateEntityCode") = iOrEntityAggCodeB
                                            drMainNew.Item("AggregateGroupCode") = iOrEntityAggCodeA
                                            drMainNew.Item("AggregateCode") = IsDBStrNull(.Rows(iRow).Item(strDSCol6))
                                            drMainNew.Item("ReversalReminder") = bReversalReminder

                                            dtblJournalMain.Rows.Add(drMainNew)
                                        End If
                                    End If
                                End If

                                ' Detail rows are keyed by the unescaped journal number so that
                                ' they match the header's JournalNo. The amounts are read through
                                ' IsDBNumberNull, and the segment codes are those resolved above,
                                ' which default to "0".
                                If sFinCOACode <> "" Then
                                    If sDSJournalNo <> "" Then
                                        Dim drDetailNew As DataRow = dtblJournalDetail.NewRow

                                        drDetailNew.Item("JournalNo") = IsDBStrNull(.Rows(iRow).Item(strDSCol1))
                                        drDetailNew.Item("Fin_COA_Code") = sFinCOACode
                                        drDetailNew.Item("Debit") = IsDBNumberNull(.Rows(iRow).Item(strDSCol10))
                                        drDetailNew.Item("Credit") = IsDBNumberNull(.Rows(iRow).Item(strDSCol11))
                                        drDetailNew.Item("Fin_IndustriesCode") = sFinIndustryCode
                                        drDetailNew.Item("Fin_Customer_Location") = sFinCustomerLocation
                                        drDetailNew.Item("Fin_Customer_Assets") = sFinCustomerAssets

                                        dtblJournalDetail.Rows.Add(drDetailNew)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            ' The handler is called with False here, whereas the save code passes True. Rows
            ' already appended before the exception stay in both tables while the function returns
            ' False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportJournalExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a description to Fin_Entity_Main_Code from the supplied tables. Type 1 searches
    ''' dtblGroup and type 2 searches dtblEntity, matching Description exactly. The first matching
    ''' row wins. For any other type, or when nothing matches, it returns False and leaves
    ''' sFinEntityCode untouched. An exception also returns False, and nothing is reported.
    ''' </summary>
    Public Function gf_ValidatedEntityData(ByRef dtblGroup As DataTable, _
                                        ByRef dtblEntity As DataTable, _
                                        ByRef sDesc As String, _
                                        ByRef iType As Integer, _
                                        ByRef sFinEntityCode As String) As Boolean
        Try
            gf_ValidatedEntityData = False

            Dim sTempDesc As String = sDesc
            ' Apostrophes are doubled because the description is placed inside a single-quoted
            ' Select filter literal.
            sTempDesc = sTempDesc.Replace("'", "''")

            If iType = 1 Then
                If dtblGroup.Rows.Count > 0 Then
                    Dim drCol() As DataRow = dtblGroup.Select("Description = '" & sTempDesc & "'")

                    If drCol.Length > 0 Then
                        sFinEntityCode = CStr(drCol(0).Item("Fin_Entity_Main_Code"))
                        gf_ValidatedEntityData = True
                    End If
                End If
            End If

            If iType = 2 Then
                'Entity
                Dim drCol() As DataRow = dtblEntity.Select("Description = '" & sTempDesc & "'")

                If drCol.Length > 0 Then
                    sFinEntityCode = CStr(drCol(0).Item("Fin_Entity_Main_Code"))
                    gf_ValidatedEntityData = True
                End If
            End If
        Catch ex As Exception
            gf_ValidatedEntityData = False
        End Try
    End Function

    ''' <summary>
    ''' Database version of the lookup, limited to the current group. Type 1 matches the description
    ''' held in M_Entity_Details joined to M_Entity_Main, and type 2 matches M_Entity_Main's own
    ''' description. The first row returned supplies the code. On no match or an exception it
    ''' returns False and the output is left unchanged.
    ''' </summary>
    Public Function gf_ValidatedEntityData(ByRef sDesc As String, _
                                ByRef iType As Integer, _
                                ByRef sFinEntityCode As String) As Boolean
        Try
            gf_ValidatedEntityData = False

            Dim sSQL As String = ""
            Dim lDS_ValidatedEntity As New DataSet
            Dim sTempDesc As String = sDesc
            ' Apostrophes are doubled because the description is concatenated into a single-quoted
            ' SQL string literal.
            sTempDesc = sTempDesc.Replace("'", "''")

            If iType = 1 Then
                'GroupCompany
                sSQL = "SELECT A.Fin_Entity_Main_Code FROM M_Entity_Main A WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                    "WHERE Group_Code = '" & GroupId & "' AND B.Description = '" & sTempDesc & "'"
            End If

            If iType = 2 Then
                'Entity
                sSQL = "SELECT Fin_Entity_Main_Code FROM M_Entity_Main WITH (NOLOCK) " & _
                        "WHERE Group_Code = '" & GroupId & "' AND Description = '" & sTempDesc & "'"
            End If

            lDS_ValidatedEntity = gf_ExecuteDataset(sSQL)
            With lDS_ValidatedEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinEntityCode = CStr(.Rows(0).Item("Fin_Entity_Main_Code"))
                            gf_ValidatedEntityData = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedEntityData = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the account whose COA_Code and Description both equal the given values in the same
    ''' row, and returns its Fin_COA_Code. A row with the right code but a different description
    ''' does not match. An empty table returns False at once.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef dtblCOA As DataTable, _
                                        ByRef sCode As String, _
                                        ByRef sDesc As String, _
                                        ByRef sFinCOACode As String) As Boolean
        Try
            gf_ValidatedCOA = False

            Dim sTempCode As String = sCode
            sTempCode = sTempCode.Replace("'", "''")
            Dim sTempDesc As String = sDesc
            sTempDesc = sTempDesc.Replace("'", "''")

            If dtblCOA.Rows.Count <> 0 Then
                Dim drColCOA() As DataRow = dtblCOA.Select("COA_Code = '" & sTempCode & "' AND Description = '" & sTempDesc & "'")

                If drColCOA.Length > 0 Then
                    sFinCOACode = CStr(drColCOA(0).Item("Fin_COA_Code"))
                    gf_ValidatedCOA = True
                End If
            End If
        Catch ex As Exception
            ' Exceptions are swallowed here and turn into a plain False. The caller then logs the
            ' row as an invalid account.
            gf_ValidatedCOA = False
        End Try
    End Function
End Class
