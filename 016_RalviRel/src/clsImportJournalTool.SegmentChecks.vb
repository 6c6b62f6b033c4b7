' Checks the business segment and the two customer country segments (location and assets) of an
' imported journal row, and returns each resolved code through a ByRef argument. Each checker
' first calls pclsJournalEntry.gf_CheckDSUncUna to learn whether the row's account fixes the
' segment to one of two preset values. If it does, the preset code is used, or a typed description
' must equal the preset's description. If it does not, a blank cell takes the entity's or group's
' default from the preloaded default-segment DataSet, and a filled cell is matched against the
' rows of the query that gf_GetSegmentSQLString builds for the segment type. A failure adds a row
' to the shared error table through ps_ImportJournalExcelValidation with message code 12, 13 or
' 14, and the checker returns False.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports FMergeBusiness

Partial Public Class clsImportJournalTool
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Resolves the business segment (segment type 4) of one row into sFinIndustriesCode and
    ''' returns True when the row passes. Errors are always reported in column "L". On the default
    ''' path the result is True even when no default row matches, and sFinIndustriesCode then keeps
    ''' whatever value the caller passed in.
    ''' </summary>
    Private Function gf_ValidatedBizSeg(ByRef sUncIndDesc As String, ByRef sUnaIndDesc As String, ByRef sUncIndCode As String, ByRef sUnaIndCode As String, _
                                      ByRef sDesc As String, ByRef sFinCOACode As String, ByRef sFinIndustriesCode As String, ByRef sGroupCode As String, _
                                      ByRef sEntityCode As String, ByRef tblErrorLog As DataTable, ByRef iRowIndex As Integer, ByRef sOrWorksheetName As String, _
                                      ByRef lDSUncUna As DataSet, ByRef lDSDefaultSegment As DataSet) As Boolean
        Try

            ' Starts as False, so any path that sets no result fails the row.
            Dim bReturn As Boolean = False
            Dim bLock201110a As Boolean = False
            Dim bLock201110b As Boolean = False
            Dim sSQL As String
            Dim dsSegment As New DataSet
            Dim sTemp As String
            Dim bFound As Boolean

            ' There is one check per preset, with True or False as the fourth argument. When both
            ' hold, the True preset (Unc) wins, because every branch below tests bLock201110a
            ' first.
            If pclsJournalEntry.gf_CheckDSUncUna(lDSUncUna, sFinCOACode, 4, True) Then bLock201110a = True
            If pclsJournalEntry.gf_CheckDSUncUna(lDSUncUna, sFinCOACode, 4, False) Then bLock201110b = True

            ' A blank cell never logs an error: both of its branches return True.
            If sDesc = "" Then
                If bLock201110a Or bLock201110b Then

                    If bLock201110a Then
                        ' The preset code is copied straight into the output. No description is
                        ' involved when the cell is blank.
                        sFinIndustriesCode = sUncIndCode
                    Else
                        sFinIndustriesCode = sUnaIndCode
                    End If
                    bReturn = True
                Else
                    ' Builds the key for the default lookup. The entity code beats the group code,
                    ' which beats "0". For example, group "G1" with entity "0" gives "G1", and
                    ' group "G1" with entity "E7" gives "E7".
                    sTemp = "0"
                    If sGroupCode <> "0" Then sTemp = sGroupCode
                    If sEntityCode <> "0" Then sTemp = sEntityCode
                    ' If no default row matches sTemp, sFinIndustriesCode is left as it was.
                    pf_RetrieveDefaultBusinessSegment(lDSDefaultSegment, sTemp, sFinIndustriesCode)
                    bReturn = True
                End If
            End If

            ' This is a separate If and not an Else. The blank branch never changes sDesc, so at
            ' most one of the two branches does any work.
            If sDesc <> "" Then
                If bLock201110a Or bLock201110b Then

                    If bLock201110a Then
                        If sUncIndDesc <> sDesc Then
                            ' Message 12 means the typed description differs from the fixed
                            ' preset. The expected Unc description is passed so the error row can
                            ' show it. The row is reported as iRowIndex + 1, so index 4 appears as
                            ' "5".
                            ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(iRowIndex + 1), CStr(12), sUncIndDesc, sOrWorksheetName, "")
                            bReturn = False
                        Else
                            bReturn = True
                            sFinIndustriesCode = sUncIndCode
                        End If

                    Else
                        ' The same check against the Una preset, which applies only when the Unc
                        ' preset does not.
                        If sUnaIndDesc <> sDesc Then
                            ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(iRowIndex + 1), CStr(12), sUnaIndDesc, sOrWorksheetName, "")
                            bReturn = False
                        Else
                            bReturn = True
                            sFinIndustriesCode = sUnaIndCode
                        End If
                    End If
                Else

                    ' When no preset is fixed, both preset descriptions are forbidden. A cell
                    ' holding either one is rejected with message 13 before any query runs.
                    If sDesc = sUncIndDesc Then
                        ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(iRowIndex + 1), CStr(13), sUncIndDesc, sOrWorksheetName, "")
                        bReturn = False
                        ' Exit Function returns False because the function's own return variable
                        ' is never assigned. bReturn plays no part on this path.
                        Exit Function

                    ElseIf sDesc = sUnaIndDesc Then
                        ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(iRowIndex + 1), CStr(13), sUnaIndDesc, sOrWorksheetName, "")
                        bReturn = False
                        Exit Function
                    End If

                    ' The list of allowed descriptions depends on whether sGroupCode is "0";
                    ' gf_GetSegmentSQLString chooses between group scope and entity scope.
                    sSQL = gf_GetSegmentSQLString(4, sEntityCode, sGroupCode)
                    dsSegment = clsConnection.gf_ExecuteDataset(sSQL)
                    bFound = False
                    With dsSegment
                        ' A missing or empty result table leaves bFound False, so the row falls
                        ' through to message 14.
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    Dim i As Integer
                                    ' The loop does not stop at the first match. When several rows
                                    ' share the description, the code from the last matching row
                                    ' is kept.
                                    For i = 0 To .Rows.Count - 1
                                        If .Rows(i)("Description") = sDesc Then
                                            sFinIndustriesCode = .Rows(i)("Fin_IndustriesCode")
                                            bFound = True
                                            bReturn = True
                                        End If
                                    Next
                                End If
                            End With
                        End If
                    End With
                    ' The locked branch never reaches this point. There, a mismatch with message
                    ' 12 falls through to return bReturn as False.
                    If bFound = False Then
                        ' Message 14 carries no expected value: the description is simply not in
                        ' the allowed list.
                        ps_ImportJournalExcelValidation(tblErrorLog, "L", CStr(iRowIndex + 1), CStr(14), "", sOrWorksheetName, "")
                        bReturn = False
                        Exit Function
                    End If
                End If
            End If
            ' A False result here comes only from a message 12 mismatch, because the other
            ' failures have already left through Exit Function.
            Return bReturn
        Catch ex As Exception
            ' Any exception, including one from the database call, ends as False. The exception is
            ' traced, but no error row is added.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as gf_ValidatedBizSeg, but for a country segment chosen by iType: 5
    ''' selects customer location and 6 selects customer assets in the queries and default columns
    ''' used here. The resolved code goes into sFinSegmentationCode, and errors are reported in the
    ''' caller-given column sOrWorksheetColumn instead of a fixed one.
    ''' </summary>
    Private Function gf_ValidatedCustAssetsLoc(ByRef sUncCountryDesc As String, ByRef sUnaCountryDesc As String, ByRef sUncCountryCode As String, ByRef sUnaCountryCode As String, ByRef sDesc As String, _
                                                ByRef iType As Integer, ByRef sFinCOACode As String, ByRef sFinSegmentationCode As String, ByRef sGroupCode As String, _
                                                 ByRef sEntityCode As String, ByRef tblErrorLog As DataTable, ByRef iRowIndex As Integer, ByRef sOrWorksheetName As String, ByRef sOrWorksheetColumn As String, _
                                                 ByRef lDSUncUna As DataSet, ByRef lDSDefaultSegment As DataSet) As Boolean
        Try

            Dim bReturn As Boolean = False
            Dim bLock201110a As Boolean = False
            Dim bLock201110b As Boolean = False
            Dim sSQL As String
            Dim dsSegment As DataSet
            Dim sTemp As String
            Dim bFound As Boolean

            ' iType is passed through, so the preset check applies to this segment type only.
            If pclsJournalEntry.gf_CheckDSUncUna(lDSUncUna, sFinCOACode, iType, True) Then bLock201110a = True
            If pclsJournalEntry.gf_CheckDSUncUna(lDSUncUna, sFinCOACode, iType, False) Then bLock201110b = True

            ' The DataSet is replaced later by the query result, but only on the unlocked,
            ' non-blank path.
            dsSegment = New DataSet
            If sDesc = "" Then
                If bLock201110a Or bLock201110b Then
                    If bLock201110a Then
                        sFinSegmentationCode = sUncCountryCode
                    Else
                        sFinSegmentationCode = sUnaCountryCode
                    End If
                    bReturn = True
                Else
                    ' The same precedence as the business segment: entity code over group code
                    ' over "0".
                    sTemp = "0"
                    If sGroupCode <> "0" Then sTemp = sGroupCode
                    If sEntityCode <> "0" Then sTemp = sEntityCode
                    ' iType decides which default column is read: CustomerLocation for 5 and
                    ' CustomerAssets otherwise.
                    pf_RetrieveDefaultCustAssetsLoc(lDSDefaultSegment, sTemp, iType, sFinSegmentationCode)
                    bReturn = True
                End If
            End If

            If sDesc <> "" Then
                If bLock201110a Or bLock201110b Then
                    If bLock201110a Then
                        ' With the Unc preset fixed, the cell must match its description exactly.
                        ' Otherwise message 12 is logged, naming the expected description.
                        If sUncCountryDesc <> sDesc Then
                            ps_ImportJournalExcelValidation(tblErrorLog, sOrWorksheetColumn, CStr(iRowIndex + 1), CStr(12), sUncCountryDesc, sOrWorksheetName, "")
                            bReturn = False
                        Else
                            bReturn = True
                            sFinSegmentationCode = sUncCountryCode
                        End If
                    Else
                        If sUnaCountryDesc <> sDesc Then
                            ps_ImportJournalExcelValidation(tblErrorLog, sOrWorksheetColumn, CStr(iRowIndex + 1), CStr(12), sUnaCountryDesc, sOrWorksheetName, "")
                            bReturn = False
                        Else
                            bReturn = True
                            sFinSegmentationCode = sUnaCountryCode
                        End If
                    End If
                Else
                    ' A preset country description typed into an unlocked cell is rejected with
                    ' message 13, and the function returns False at once.
                    If sDesc = sUncCountryDesc Then
                        ps_ImportJournalExcelValidation(tblErrorLog, sOrWorksheetColumn, CStr(iRowIndex + 1), CStr(13), sUncCountryDesc, sOrWorksheetName, "")
                        bReturn = False
                        Exit Function

                    ElseIf sDesc = sUnaCountryDesc Then
                        ps_ImportJournalExcelValidation(tblErrorLog, sOrWorksheetColumn, CStr(iRowIndex + 1), CStr(13), sUnaCountryDesc, sOrWorksheetName, "")
                        bReturn = False
                        Exit Function
                    End If

                    ' iType also selects the query. The scan below reads Fin_CountryCode, a column
                    ' that the type 5 and type 6 queries return.
                    sSQL = gf_GetSegmentSQLString(iType, sEntityCode, sGroupCode)
                    dsSegment = clsConnection.gf_ExecuteDataset(sSQL)
                    bFound = False
                    With dsSegment
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    Dim i As Integer
                                    ' As with the business segment, the last row whose description
                                    ' matches decides the code.
                                    For i = 0 To .Rows.Count - 1
                                        If .Rows(i)("Description") = sDesc Then
                                            sFinSegmentationCode = .Rows(i)("Fin_CountryCode")
                                            bFound = True
                                            bReturn = True
                                        End If
                                    Next
                                End If
                            End With
                        End If
                    End With
                    ' No matching description gives message 14 and a False result.
                    If bFound = False Then
                        ps_ImportJournalExcelValidation(tblErrorLog, sOrWorksheetColumn, CStr(iRowIndex + 1), CStr(14), "", sOrWorksheetName, "")
                        bReturn = False
                        Exit Function
                    End If
                End If
            End If
            Return bReturn
        Catch ex As Exception
            ' Any exception, including one from the database call, is traced and ends as False
            ' without an error row.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a default industry code in the first table of the preloaded default-segment
    ''' DataSet. The key arrives as sEntityCode, but callers pass an entity code, a group code or
    ''' "0". When there is no table, no row or no match, the output is left untouched. Any exception
    ''' is swallowed silently, so the calling checker still reports success.
    ''' </summary>
    Private Sub pf_RetrieveDefaultBusinessSegment(ByRef lDSDefaultSegment As DataSet, ByRef sEntityCode As String, ByRef sFinIndustriesCode As String)
        Try
            Dim foundRows() As DataRow
            With lDSDefaultSegment
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Single quotes are doubled because the key sits inside a quoted
                            ' DataTable.Select filter expression; for example, A'B becomes A''B.
                            foundRows = .Select("Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "'")
                            If foundRows.Length > 0 Then
                                ' Only the first matching row is used, so its BusinessSegment
                                ' value is the default.
                                sFinIndustriesCode = foundRows(0)("BusinessSegment")
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works like pf_RetrieveDefaultBusinessSegment, but reads the customer location or customer
    ''' assets default column for the key. The output is left unchanged when nothing matches, and
    ''' errors are swallowed silently.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustAssetsLoc(ByRef lDSDefaultSegment As DataSet, ByRef sEntityCode As String, ByRef iType As Integer, ByRef sFinSegmentationCode As String)
        Try
            Dim sTemp As String
            Dim foundRows() As DataRow

            sTemp = ""
            ' Any iType other than 5 reads the CustomerAssets column.
            If iType = 5 Then   'customer location
                sTemp = "CustomerLocation"
            Else                'customer assets
                sTemp = "CustomerAssets"
            End If

            With lDSDefaultSegment
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The same quote-doubling applies, since the key is embedded in a
                            ' Select filter string.
                            foundRows = .Select("Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "'")

                            If foundRows.Length > 0 Then

                                ' The column name comes from sTemp, so the DataTable must carry
                                ' both the CustomerLocation and CustomerAssets columns.
                                sFinSegmentationCode = foundRows(0)(sTemp)
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the query that lists allowed codes with their descriptions for segment type 4
    ''' (industries), 5 (customer location countries) or 6 (customer asset countries). Group scope
    ''' applies whenever sGroupCode is not "0"; otherwise entity scope uses sEntityCode. Every
    ''' variant returns a code column and a Description column. Any other type, or an exception,
    ''' yields an empty string.
    ''' </summary>
    Private Function gf_GetSegmentSQLString(ByRef intClickColumn As Integer, ByRef sEntityCode As String, ByRef sGroupCode As String) As String
        Dim sSQL As String
        Dim sSQL1 As String
        Try
            sSQL = ""
            sSQL1 = ""
            Select Case intClickColumn
                Case 4 'Business Segment:
                    ' In group scope, a recursive CTE is used. It is seeded with the group's own
                    ' entity row inside clsData.GroupId, plus the adjustment industry from the
                    ' group profile. It then keeps adding every entity whose immediate holding
                    ' company is already in the set, so the list covers the whole ownership tree
                    ' below the group.
                    If sGroupCode <> "0" Then
                        sSQL1 = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, " & _
                        "Fin_IndustriesCode, Descrip) AS " & _
                        "    ( " & _
                        "        SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                        "               Trx_Entity_History.Imediate_Holding_Company_Code, M_Industries.Fin_IndustriesCode, " & _
                        "               M_Industries.Description " & _
                        "        FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                        "             M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                        "             INNER JOIN M_Entity_Details_Industries WITH (NOLOCK) ON " & _
                        "             M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                        "             INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                        "             M_Industries.Fin_IndustriesCode = M_Entity_Details_Industries.Fin_IndustriesCode " & _
                        "        WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND " & _
                        "              M_Entity_Main.Fin_Entity_Main_Code='" & Replace(sGroupCode, "'", "''") & "' " & _
                        "        UNION ALL " & _
                        "        SELECT M.Fin_IndustriesCode, M.Description, M.Fin_IndustriesCode, M.Fin_IndustriesCode, " & _
                        "               M.Description FROM M_Industries AS M WITH (NOLOCK) " & _
                        "        WHERE M.Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                        "                                      WHERE GroupCode = '" & clsData.GroupId & "') " & _
                        "        UNION ALL " & _
                        "        SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                        "               C.Fin_IndustriesCode, C.Description " & _
                        "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                        "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "             INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                        "             INNER JOIN M_Entity_Details_Industries AA WITH (NOLOCK) ON " & _
                        "             AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                        "             INNER JOIN M_Industries C WITH (NOLOCK) ON C.Fin_IndustriesCode=AA.Fin_IndustriesCode) " & _
                        "SELECT Fin_IndustriesCode, Descrip AS Description FROM EntityMain GROUP BY Fin_IndustriesCode, Descrip"
                        ' The closing GROUP BY on code and description collapses the repeats that
                        ' arise when several entities in the tree share an industry.
                        sSQL = sSQL1
                    Else
                        ' In entity scope, the query lists the industries linked to that one
                        ' entity, plus the adjustment industry. DISTINCT covers only the first
                        ' SELECT, so UNION ALL can list the adjustment industry twice; the
                        ' checkers only need a matching description. This variant filters on
                        ' M_Industries.GroupCode, while the country variants filter on
                        ' M_Entity_Main.Group_Code.
                        sSQL1 = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description " & _
                                "FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "WHERE M_Industries.GroupCode = '" & clsData.GroupId & "' AND " & _
                                "      M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(sEntityCode, "'", "''") & "' " & _
                                "UNION ALL SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                                "WHERE Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "                            WHERE GroupCode = '" & clsData.GroupId & "') ORDER BY Description"
                        sSQL = sSQL1
                    End If

                ' This case has the same recursive shape as the business segment, but through the
                ' customer location country links, seeded with AdjustmentCountry.
                Case 5 'Country of Customer Location:
                    If sGroupCode <> "0" Then
                        sSQL1 = "WITH EntityMain (Fin_Entity_Main_Code, Description , SubGroup_Code, " & _
                                "Fin_CountryCode, Descrip) AS " & _
                                "    ( " & _
                                "         SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                "                Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                                "         FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                "              M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                                "              INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                                "              AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "              INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode " & _
                                "         WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND " & _
                                "               M_Entity_Main.Fin_Entity_Main_Code='" & Replace(sGroupCode, "'", "''") & "' " & _
                                "         UNION ALL " & _
                                "         SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                                "         FROM M_Country WITH (NOLOCK) " & _
                                "         WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                "         UNION ALL " & _
                                "         SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                                "                C.Fin_CountryCode, C.Description " & _
                                "         FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                                "              A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                "              INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                                "              INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                                "              AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                                "              INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode) " & _
                                "SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"
                        sSQL = sSQL1
                    Else
                        ' In entity scope, the query returns the location countries linked to the
                        ' entity, plus the group's adjustment country, ordered by description.
                        sSQL1 = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                "FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Location.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND " & _
                                "      M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(sEntityCode, "'", "''") & "' " & _
                                "UNION ALL SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                "WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "                         WHERE GroupCode = '" & clsData.GroupId & "') ORDER BY Description"
                        sSQL = sSQL1
                    End If

                ' This case has the same shape as case 5, but reads
                ' M_Entity_Details_Country_Assets.
                Case 6 'Country of Customer Assets:
                    If sGroupCode <> "0" Then
                        sSQL1 = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, " & _
                                "Fin_CountryCode, Descrip) AS " & _
                                "    (SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                "            Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                                "     FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                "          M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                                "          INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                                "          AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "          INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode " & _
                                "     WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND " & _
                                "           M_Entity_Main.Fin_Entity_Main_Code='" & Replace(sGroupCode, "'", "''") & "' " & _
                                "     UNION ALL " & _
                                "     SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                                "     FROM M_Country WITH (NOLOCK) " & _
                                "     WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "                              WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                "     UNION ALL " & _
                                "     SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, C.Fin_CountryCode, " & _
                                "            C.Description " & _
                                "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                                "          A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                "          INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                                "          INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                                "          AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                                "          INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode) " & _
                                "SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"
                        sSQL = sSQL1

                    Else
                        ' In entity scope, the query returns the asset countries linked to the
                        ' entity, plus the adjustment country. The adjustment row may repeat a
                        ' country already listed.
                        sSQL1 = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Assets.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND " & _
                                "      M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(sEntityCode, "'", "''") & "' " & _
                                "UNION ALL SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                "WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "                         WHERE GroupCode = '" & clsData.GroupId & "') ORDER BY Description"
                        sSQL = sSQL1
                    End If

            End Select

            ' Assigning to the function name sets the return value. When no Case matches, sSQL is
            ' still "".
            gf_GetSegmentSQLString = sSQL
        Catch ex As Exception
            ' A failure while building the string also gives "", the same as an unknown segment
            ' type.
            gf_GetSegmentSQLString = ""
        End Try


    End Function


End Class
