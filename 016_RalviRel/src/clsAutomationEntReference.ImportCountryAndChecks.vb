' Validation and save helpers for the reference-entity import. Each gf_Validated* function checks
' one sheet value, or a code and description pair, against the database for the current GroupId,
' and returns the matching Fin_ code through a ByRef argument. gf_ValidatedImportCountryExcel
' walks a customer-location or assets sheet. It checks each row first against the entity rows
' already accepted in tblRefEntityTable, then through gf_ValidatedCountry, and logs failures
' through ps_ImportRefEntityExcelValidation. Accepted child rows collect in per-sheet tables.
' gf_RetrieveDefaultSegment copies each entity's default child codes onto its entity row, and
' gf_SaveRecord reads those columns, so it has to run after that call. Single quotes are doubled
' before any value enters SQL text or a DataTable.Select filter.
Imports FMergeBusiness

Partial Public Class clsAutomationEntReference
    Inherits clsData

#Region "Function"
#Region "Sub Function Used By Function"
    ''' <summary>
    ''' Validates country rows the same way business segments are validated, and appends accepted
    ''' rows to tblTable. blnIsCL picks both the region type searched (CL or CA) and the location
    ''' wording in error messages. Every failing row clears the result, but later rows are still
    ''' checked. tblRefEntityTable must already hold the entity rows accepted from sRefEntityWsName,
    ''' because a row whose entity is not there is rejected.
    ''' </summary>
    Private Function gf_ValidatedImportCountryExcel(ByRef lExcelDataset As System.Data.DataSet, ByRef tblRefEntityTable As System.Data.DataTable, ByRef tblErrorLog As System.Data.DataTable, _
                                                    ByRef sOriWsName As String, ByRef sRefEntityWsName As String, ByRef blnIsCL As Boolean, ByRef tblTable As System.Data.DataTable) As Boolean
        Try
            Dim iRow As Integer
            Dim blnRecordOK As Boolean

            'Default
            gf_ValidatedImportCountryExcel = True

            'Loop through each record in the dataset 
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'To ensure there is data returned
                        If .Rows.Count > 0 Then

                            'Loop through each of the returned records
                            For iRow = 0 To .Rows.Count - 1
                                ' Reset for each row. Once a check fails, the later checks for
                                ' that row are skipped, so each row logs at most one kind of
                                ' error.
                                blnRecordOK = True
                                Dim sFinCode As String = ""
                                Dim sEntCode, sEntDesc, sCtryCode, sCtryDesc, sLoc As String
                                Dim drowArray() As DataRow

                                ' These cells are read without a DBNull guard, so a blank cell
                                ' throws here and ends the whole loop in the Catch. Rows already
                                ' added to tblTable remain.
                                sEntCode = Trim(.Rows(iRow).Item("EntityCode"))
                                sEntDesc = Trim(.Rows(iRow).Item("EntityDesc"))

                                'Replace single apostrophe by double apostrophes
                                sEntCode = sEntCode.Replace("'", "''")
                                ' The escaped copies are used only in Select filters. The stored
                                ' EntityCode is read again from the cell without escaping.
                                sEntDesc = sEntDesc.Replace("'", "''")

                                'Entity Code + Entity Desc
                                drowArray = tblRefEntityTable.Select("Code = '" & sEntCode & "' AND Description = '" & sEntDesc & "'")
                                'Check if Entity does exist in the system or not
                                If Not (drowArray.Length > 0) Then
                                    'Invalid Entity Code + invalid Entity Desc
                                    Call ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRow + 1), sOriWsName, 7, sRefEntityWsName)
                                    ' Code and description must match the same entity row, so a
                                    ' mismatch in either flags both column A and column B with
                                    ' error 7. The entity sheet name is passed as the message
                                    ' detail.
                                    Call ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRow + 1), sOriWsName, 7, sRefEntityWsName)
                                    'Flag off
                                    gf_ValidatedImportCountryExcel = False
                                    ' Also stops the country and default checks for this row.
                                    blnRecordOK = False
                                End If

                                If blnRecordOK Then
                                    ' The country pair is only checked once the entity is known,
                                    ' so a row with a bad entity never reaches the database query.
                                    sCtryCode = Trim(.Rows(iRow).Item("Code"))
                                    sCtryDesc = Trim(.Rows(iRow).Item("Description"))
                                    ' On success sFinCode receives the Fin_CountryCode that is
                                    ' stored in the accepted row below.
                                    If Not gf_ValidatedCountry(sCtryCode, sCtryDesc, blnIsCL, sFinCode) Then
                                        sLoc = ""
                                        ' Only the message detail depends on this. The CL/CA type
                                        ' filter itself is applied inside gf_ValidatedCountry.
                                        If blnIsCL Then
                                            sLoc = "Customer location"
                                        Else
                                            sLoc = "Assets location"
                                        End If
                                        'Invalid code
                                        Call ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRow + 1), sOriWsName, 10, sLoc)
                                        'Invalid description
                                        Call ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(iRow + 1), sOriWsName, 10, sLoc)
                                        'Flag off
                                        gf_ValidatedImportCountryExcel = False
                                        blnRecordOK = False
                                    End If
                                End If

                                'Default
                                If blnRecordOK Then
                                    'Check if default is assigned
                                    If Trim(IsDBStrNull(.Rows(iRow).Item("IsDefault"))) <> "" Then
                                        ' Any non-empty IsDefault counts as a default claim. A
                                        ' blank one skips this check and is stored as an empty
                                        ' string.
                                        Dim rowArray() As DataRow

                                        'Check if previously assigned default
                                        rowArray = tblTable.Select("EntityCode = '" & sEntCode & "' AND IsDefault = '" & Trim(.Rows(iRow).Item("IsDefault")).Replace("'", "''") & "'")
                                        ' A match means an earlier accepted row already claimed
                                        ' this same default for the entity. DataTable.Select
                                        ' compares text case-insensitively unless CaseSensitive is
                                        ' set, so "YES" here also matches a stored "yes". The
                                        ' second claim gets error 9.
                                        If rowArray.Length > 0 Then
                                            'Default is only allowed to be assigned once
                                            Call ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(iRow + 1), sOriWsName, 9, "")
                                            'Flag off
                                            gf_ValidatedImportCountryExcel = False
                                            blnRecordOK = False
                                        End If
                                    End If
                                End If

                                If blnRecordOK Then
                                    ' Only rows that passed every check reach here. Adding them to
                                    ' tblTable is what lets the default check catch later
                                    ' duplicates within the same sheet.
                                    Dim drowReportLine As DataRow = tblTable.NewRow

                                    drowReportLine("EntityCode") = Trim(.Rows(iRow).Item("EntityCode"))
                                    ' This is the Fin_CountryCode returned by gf_ValidatedCountry,
                                    ' not the country code typed in the sheet.
                                    drowReportLine("Fin_CountryCode") = sFinCode
                                    ' Lowercased so that gf_RetrieveDefaultSegment's filter
                                    ' IsDefault = 'yes' finds it. Example: a cell of " Yes " is
                                    ' stored as "yes".
                                    drowReportLine("IsDefault") = Trim(IsDBStrNull(.Rows(iRow).Item("IsDefault"))).ToLower

                                    'Add record into table
                                    tblTable.Rows.Add(drowReportLine)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The Catch reports the exception without the flag used by gf_SaveRecord and forces a
            ' False result. Rows added before the exception stay in tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCountryExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up an entity reference by Code within GroupId. The outcome is carried in
    ''' sFinEntityReferenceCode, which is set from the first matching row and left unchanged when
    ''' nothing matches. The import caller reads that argument rather than the return value, and a
    ''' non-empty code there means the row is an update of an existing entity.
    ''' </summary>
    Private Function gf_ValidatedRefEntity(ByRef sCode As String, ByRef sFinEntityReferenceCode As String) As Boolean
        Try
            'Default
            gf_ValidatedRefEntity = False
            Dim sSQL As String
            Dim dtsValidated As New DataSet
            Dim sCodeValue As String = sCode

            'Replace single apostrophe with double apostrophes
            sCodeValue = sCodeValue.Replace("'", "''")

            'Search for the record
            sSQL = "SELECT Fin_EntityReference_Code, Code, Description, Short_Description FROM M_EntityReference WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' " & _
                   "AND Code = '" & sCodeValue & "'"
            ' Only the first table's first row is read, so if several rows share the code, the
            ' first one returned wins.
            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinEntityReferenceCode = .Rows(0).Item("Fin_EntityReference_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedRefEntity = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when another entity reference in GroupId already uses the value as its
    ''' description (iType 1) or its short description (any other iType). Exceptions also return
    ''' False.
    ''' </summary>
    Private Function gf_ValidatedRefEntity(ByRef sValidate As String, ByRef iType As Integer, ByRef sFinEntityReferenceCode As String) As Boolean
        Try
            'Default
            gf_ValidatedRefEntity = True

            Dim sSQL, sField As String
            Dim dtsValidated As DataSet
            Dim sValidateValue As String = sValidate

            'Replace single apostrophe with double apostrophes
            sValidateValue = sValidateValue.Replace("'", "''")

            ' Only 1 selects Description. For example, iType 2 or 0 both compare
            ' Short_Description.
            If iType = 1 Then
                sField = "Description"
            Else
                sField = "Short_Description"
            End If

            sSQL = "SELECT Fin_EntityReference_Code, Code, Description, Short_Description FROM M_EntityReference WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' " & _
                   "AND " & sField & " = '" & sValidateValue & "'"

            ' When the row updates an existing entity, its own record is excluded, so keeping its
            ' current description does not count as a clash. An empty code means a new entity, and
            ' every match in the group counts.
            If sFinEntityReferenceCode <> "" Then
                sSQL = sSQL & " AND Fin_EntityReference_Code <> '" & sFinEntityReferenceCode & "'"
            End If

            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A single matching row is enough to reject the value.
                            gf_ValidatedRefEntity = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedRefEntity = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when any M_Entity_Main row in GroupId already has the value in the chosen
    ''' column. iType 1 compares EntityFrontCode, 2 compares Description, and anything else compares
    ''' Short_Description.
    ''' </summary>
    Private Function gf_ValidatedEntity(ByRef iType As Integer, ByRef sValidate As String) As Boolean
        Try
            gf_ValidatedEntity = True

            Dim sSQL As String, sField As String = ""
            Dim dtsValidated As New DataSet
            Dim sValidateValue As String = sValidate

            'Replace single apostrophe with double apostrophes
            sValidateValue = sValidateValue.Replace("'", "''")

            If iType = 1 Then
                sField = "EntityFrontCode"
            ElseIf iType = 2 Then
                sField = "Description"
            Else
                sField = "Short_Description"
            End If

            'Search for the record
            sSQL = "SELECT * FROM M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = '" & GroupId & "' " & _
                   "AND " & sField & " = '" & sValidateValue & "'"
            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Exit Function keeps the False already assigned. Reaching the end of
                            ' the Try without a match leaves the default True.
                            gf_ValidatedEntity = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedEntity = False
        End Try
    End Function

    ''' <summary>
    ''' Succeeds only when code and description belong to the same M_Currency row in GroupId. On
    ''' success it fills sFinCode with that row's Fin_CurrencyCode. On no match or an exception it
    ''' returns False and leaves sFinCode unchanged.
    ''' </summary>
    Private Function gf_ValidatedCurrency(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Try
            'Default
            gf_ValidatedCurrency = False
            Dim sSQL As String = ""
            Dim dtsValidated As New DataSet
            Dim sCodeValue As String = sCode

            'Replace single apostrophe with double apostrophes
            sCodeValue = sCodeValue.Replace("'", "''")
            Dim sDescValue As String = sDesc
            sDescValue = sDescValue.Replace("'", "''")

            'Search for the record
            sSQL = "SELECT Fin_CurrencyCode FROM M_Currency WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' " & _
                   "AND CurrencyCode = '" & sCodeValue & "' AND       Description = '" & sDescValue & "'"

            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0).Item("Fin_CurrencyCode")
                            gf_ValidatedCurrency = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCurrency = False
        End Try
    End Function

    ''' <summary>
    ''' Same pair check against M_Industries, returning Fin_IndustriesCode. The codes ADJ, UNA and
    ''' UNC are excluded from the search, so they are rejected even when code and description match.
    ''' </summary>
    Private Function gf_ValidatedIndustry(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Try
            'Default
            gf_ValidatedIndustry = False
            Dim sSQL As String = ""
            Dim dtsValidated As New DataSet
            Dim sCodeValue As String = sCode

            'Replace single apostrophe with double apostrophes
            sCodeValue = sCodeValue.Replace("'", "''")
            Dim sDescValue As String = sDesc
            sDescValue = sDescValue.Replace("'", "''")

            'Search for the record
            sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' " & _
                   "AND IndustriesCode = '" & sCodeValue & "' AND       Description = '" & sDescValue & "' AND IndustriesCode NOT IN ('ADJ', 'UNA', 'UNC')"

            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0).Item("Fin_IndustriesCode")
                            gf_ValidatedIndustry = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedIndustry = False
        End Try
    End Function

    ''' <summary>
    ''' Accepts a country only when the code and description pair matches a row in the candidate
    ''' list built below, and returns its Fin_CountryCode through sFinCode. Unlike the currency and
    ''' industry checks, it reports exceptions before returning False.
    ''' </summary>
    Private Function gf_ValidatedCountry(ByRef sCode As String, ByRef sDesc As String, ByRef blnIsCL As Boolean, ByRef sFinCode As String) As Boolean
        Try
            'Default
            gf_ValidatedCountry = False
            Dim sSQL As String = ""
            Dim dtsValidated As New DataSet
            Dim sCodeValue As String = sCode

            'Replace single apostrophe with double apostrophes
            sCodeValue = sCodeValue.Replace("'", "''")
            Dim sDescValue As String = sDesc
            sDescValue = sDescValue.Replace("'", "''")

            Dim sType As String
            ' CL is used for the customer-location sheet and CA for the other one. It filters
            ' M_Region.Type, so a country listed only under the other region type is rejected.
            If blnIsCL Then
                sType = "CL"
            Else
                sType = "CA"
            End If

            'Search for the record
            sSQL = ";WITH tblTemp(Fin_CountryCode, CountryCode, Description) AS " & _
                   "    ( " & _
                   "        SELECT C.Fin_CountryCode, CountryCode, C.Description " & _
                   "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode = B.Fin_RegionCode  " & _
                   "            INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                   "        WHERE A.GroupCode = '" & GroupId & "' AND Type = '" & sType & "' " & _
                   "        UNION ALL " & _
                   "        SELECT Fin_CountryCode, CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS' " & _
                   "    ) SELECT Fin_CountryCode, CountryCode, Description FROM tblTemp WHERE CountryCode = '" & sCodeValue & "' AND Description = '" & sDescValue & "'"

            ' The CTE lists countries that appear in any region of this group with the chosen
            ' type, and appends the M_Country row with CountryCode 'DS' whatever the group or
            ' type. UNION ALL can repeat a country listed in several regions, and only the first
            ' row is read.
            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0).Item("Fin_CountryCode")
                            gf_ValidatedCountry = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedCountry = False
        End Try
    End Function

    ''' <summary>
    ''' Maps a computation-method description to a code. 'Movement X Rate' gives "No", '(CYTD X
    ''' Rate)-(PYTD X Rate)' gives "Yes", and any other text returns False. The list is built inline
    ''' in SQL rather than read from a table.
    ''' </summary>
    Private Function gf_ValidatedConvMethod(ByRef sDesc As String, ByRef sReturnCode As String) As Boolean
        Try
            'Default
            gf_ValidatedConvMethod = False
            Dim sSQL As String = ""
            Dim dtsValidated As New DataSet
            Dim sDescValue As String = sDesc

            'Replace single apostrophe with double apostrophes
            sDescValue = sDescValue.Replace("'", "''")

            'Search for the record
            sSQL = ";WITH tblTemp(Description, ReturnCode) AS " & _
                   "    ( " & _
                   "        SELECT 'Movement X Rate', 'No' " & _
                   "        UNION " & _
                   "        SELECT '(CYTD X Rate)-(PYTD X Rate)', 'Yes' " & _
                   "    ) SELECT * FROM tblTemp WHERE Description = '" & sDescValue & "'"

            dtsValidated = gf_ExecuteDataset(sSQL)
            With dtsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' For example, a sheet value of "Movement X Rate" sets sReturnCode to
                            ' "No", which the entity import stores in WeightedPLCompute.
                            sReturnCode = .Rows(0).Item("ReturnCode")
                            gf_ValidatedConvMethod = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedConvMethod = False
        End Try
    End Function

    ''' <summary>
    ''' Fills CustomerLocation, CustomerAssets and BusinessSegment on each entity row with the Fin_
    ''' code of the child row flagged 'yes' for that entity. The child tables are the validated
    ''' business-segment, customer-location and customer-assets tables. It must run before
    ''' gf_SaveRecord, which reads these columns.
    ''' </summary>
    Private Function gf_RetrieveDefaultSegment(ByRef dtblRefEntity As DataTable, ByRef dtblBizSeg As DataTable, ByRef dtblCL As DataTable, ByRef dtblCA As DataTable) As Boolean
        Try
            'Default
            gf_RetrieveDefaultSegment = True

            Dim i As Integer
            Dim rowArray() As DataRow

            With dtblRefEntity
                For i = 0 To .Rows.Count - 1
                    Dim sBS, sCountryCode, sAssets As String
                    ' Escaped only for the Select filters below. The entity row itself is not
                    ' changed.
                    Dim sEntCode As String = Trim(IsDBStrNull(.Rows(i).Item("Code")))

                    sEntCode = sEntCode.Replace("'", "''")

                    sBS = ""
                    sCountryCode = ""
                    sAssets = ""

                    'Business Segment 
                    rowArray = dtblBizSeg.Select("EntityCode = '" & sEntCode & "' AND IsDefault = 'yes'")
                    ' Only the first default is taken. Import validation rejects a second default
                    ' for the same entity, so normally there is at most one.
                    If rowArray.Length > 0 Then
                        sBS = rowArray(0).Item("Fin_IndustriesCode")
                    End If
                    'Customer Location
                    rowArray = dtblCL.Select("EntityCode = '" & sEntCode & "' AND IsDefault = 'yes'")
                    If rowArray.Length > 0 Then
                        sCountryCode = rowArray(0).Item("Fin_CountryCode")
                    End If
                    'Customer Assets
                    rowArray = dtblCA.Select("EntityCode = '" & sEntCode & "' AND IsDefault = 'yes'")
                    If rowArray.Length > 0 Then
                        sAssets = rowArray(0).Item("Fin_CountryCode")
                    End If

                    ' An entity with no default row gets an empty string, replacing the "0"
                    ' placeholder set during import. For example, with only a business-segment
                    ' default, CustomerLocation and CustomerAssets become "".
                    .Rows(i).Item("CustomerLocation") = sCountryCode
                    .Rows(i).Item("CustomerAssets") = sAssets
                    .Rows(i).Item("BusinessSegment") = sBS
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_RetrieveDefaultSegment = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the validated entity rows one at a time through the gf_SaveRecord overload that takes
    ''' the row's fields plus the three child tables. The child tables are passed whole for every
    ''' entity.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblRefEntity As DataTable, ByRef dtblBizSeg As DataTable, ByRef dtblCL As DataTable, ByRef dtblCA As DataTable) As Boolean
        Try
            'Default
            gf_SaveRecord = True

            Dim i As Integer

            With dtblRefEntity

                For i = 0 To .Rows.Count - 1
                    Dim sCode, sDesc, sSDesc, sCLCode, sCAssetsCode, sSegItem As String
                    Dim sFinCode, sFinCurCode, sWeightedPLCompute As String

                    ' An empty Fin_EntityReference_Code comes from a Code that did not already
                    ' exist when validation ran.
                    sFinCode = Trim(IsDBStrNull(.Rows(i).Item("Fin_EntityReference_Code")))
                    sCode = Trim(IsDBStrNull(.Rows(i).Item("Code")))
                    sDesc = Trim(IsDBStrNull(.Rows(i).Item("Description")))
                    sSDesc = Trim(IsDBStrNull(.Rows(i).Item("Short_Description")))
                    sFinCurCode = Trim(IsDBStrNull(.Rows(i).Item("Fin_CurrencyCode")))
                    sWeightedPLCompute = Trim(IsDBStrNull(.Rows(i).Item("WeightedPLCompute")))

                    'Get CL
                    sCLCode = Trim(IsDBStrNull(.Rows(i).Item("CustomerLocation")))
                    'Get CA
                    sCAssetsCode = Trim(IsDBStrNull(.Rows(i).Item("CustomerAssets")))
                    'Get BS
                    sSegItem = Trim(IsDBStrNull(.Rows(i).Item("BusinessSegment")))

                    'Save the record
                    If Not gf_SaveRecord(sFinCode, sCode, sDesc, sSDesc, sCLCode, sCAssetsCode, sSegItem, dtblBizSeg, dtblCL, dtblCA, sFinCurCode, sWeightedPLCompute) Then
                        ' Processing stops at the first entity whose save fails, so entities after
                        ' it are not attempted and the result is False.
                        gf_SaveRecord = False
                        Exit For
                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
#End Region
#End Region
End Class
