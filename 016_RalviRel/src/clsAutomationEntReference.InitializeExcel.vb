' Fills the export DataSet lDSExport with the data an Excel workbook is built from. It runs SQL
' through clsConnection.gf_ExecuteDataset and copies each result row into named tables.
' gf_InitializeExcel clears all nine named tables first. It then optionally loads the group's
' entities with their business segment, customer location and customer asset details, and always
' loads the lookup lists for currencies, conversion methods, business segments and two country
' lists. gf_InitializeCountryList only appends to the table the caller hands it, so it relies on
' that earlier clearing. gf_ValidateBatchProcessUserSecurities separately checks whether
' UserGroupId may run the entity profile process.
Imports FMergeControl
Imports FMergeBusiness
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic

Partial Public Class clsAutomationEntReference
    Inherits clsData

#Region "Variable Declarations"

#End Region

    ''' <summary>
    ''' Returns True unless an exception is thrown or a country list load fails. With blnWithRecord
    ''' True it also fills the four entity-specific tables; with False those stay empty and only the
    ''' lookup lists are filled. Source columns are copied by name into the export tables, sometimes
    ''' renamed, for example Short_Description becomes ShortDesc and Code becomes EntityCode.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef blnWithRecord As Boolean) As Boolean

        Try
            Dim rowResult As DataRow
            ' The result starts as True and only the Return False paths below change it.
            gf_InitializeExcel = True
            Dim lDSResult As New DataSet
            Dim strSQLQueryString As String = ""
            Dim dtExportMain As New DataTable
            Dim dtExportBisSeg As New DataTable
            Dim dtExportCL As New DataTable
            Dim dtExportCA As New DataTable
            Dim dtExportCurrencyList As New DataTable
            Dim dtExportConvMethod As New DataTable
            Dim dtExportBisSegList As New DataTable
            Dim dtExportCLList As New DataTable
            Dim dtExportCAList As New DataTable

            With lDSExport
                ' Tables are found by name. If a name is missing, IndexOf gives -1, the indexer
                ' throws, and the Catch makes the function return False. When lDSExport holds no
                ' tables at all, the locals stay as the empty tables created above.
                If .Tables.Count > 0 Then   'Get Tables
                    dtExportMain = CType(.Tables(.Tables.IndexOf("dtExportMain")), DataTable)
                    dtExportBisSeg = CType(.Tables(.Tables.IndexOf("dtExportBisSeg")), DataTable)
                    dtExportCL = CType(.Tables(.Tables.IndexOf("dtExportCL")), DataTable)
                    dtExportCA = CType(.Tables(.Tables.IndexOf("dtExportCA")), DataTable)
                    dtExportCurrencyList = CType(.Tables(.Tables.IndexOf("dtExportCurrencyList")), DataTable)
                    dtExportConvMethod = CType(.Tables(.Tables.IndexOf("dtExportConvMethod")), DataTable)
                    dtExportBisSegList = CType(.Tables(.Tables.IndexOf("dtExportBisSegList")), DataTable)
                    dtExportCLList = CType(.Tables(.Tables.IndexOf("dtExportCLList")), DataTable)
                    dtExportCAList = CType(.Tables(.Tables.IndexOf("dtExportCAList")), DataTable)
                End If
            End With

            ' Clearing every table first means a repeated call replaces the earlier rows instead
            ' of adding to them. The two country lists depend on this, because
            ' gf_InitializeCountryList only appends.
            dtExportMain.Rows.Clear()
            dtExportBisSeg.Rows.Clear()
            dtExportCL.Rows.Clear()
            dtExportCA.Rows.Clear()
            dtExportCurrencyList.Rows.Clear()
            dtExportConvMethod.Rows.Clear()
            dtExportBisSegList.Rows.Clear()
            dtExportCLList.Rows.Clear()
            dtExportCAList.Rows.Clear()

            If blnWithRecord = True Then
                ' ISNULL turns missing currency data into empty strings, and the LEFT JOIN keeps
                ' entities that have no matching currency. The CASE produces the same text as the
                ' conversion method list built later: NULL or 0 in WeightedPLCompute gives
                ' 'Movement X Rate', and any other value, such as 1, gives '(CYTD X Rate)-(PYTD X
                ' Rate)'.
                strSQLQueryString = "SELECT Code, A.Description, Short_Description, ISNULL(CurrencyCode,'') AS CurrencyCode, " & _
                                    "       ISNULL(B.Description,'') AS Currency, " & _
                                    "       CASE WHEN ISNULL(WeightedPLCompute,0) = 0 THEN 'Movement X Rate' ELSE '(CYTD X Rate)-(PYTD X Rate)' END AS ConvMethod " & _
                                    "FROM M_EntityReference A WITH (NOLOCK) LEFT JOIN M_Currency B WITH (NOLOCK) ON " & _
                                    "A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                                    "WHERE A.GroupCode = '" & GroupId & "' " & _
                                    "ORDER BY Code"
                ' The query runs only on this branch, so the entity tables are refreshed only when
                ' records are requested.
                lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
                With lDSResult
                    If .Tables.Count > 0 Then
                        Dim dtblTable As DataTable = .Tables(0)
                        If dtblTable.Rows.Count > 0 Then
                            ' Each query row becomes one dtExportMain row, so the export keeps the
                            ' ORDER BY Code order.
                            For i As Integer = 0 To dtblTable.Rows.Count - 1
                                rowResult = dtExportMain.NewRow
                                rowResult("Code") = dtblTable.Rows(i)("Code")
                                rowResult("Description") = dtblTable.Rows(i)("Description")
                                rowResult("ShortDesc") = dtblTable.Rows(i)("Short_Description")
                                rowResult("CurrencyCode") = dtblTable.Rows(i)("CurrencyCode")
                                rowResult("Currency") = dtblTable.Rows(i)("Currency")
                                rowResult("ConvMethod") = dtblTable.Rows(i)("ConvMethod")
                                dtExportMain.Rows.Add(rowResult)
                            Next i
                        End If
                        ' This only drops the local reference; the rows already copied into
                        ' dtExportMain are unaffected.
                        dtblTable = Nothing
                    End If
                End With

                ' Lists each entity's business segments, ordered by entity code and then segment
                ' code. The inner joins drop entities that have no industry detail rows. Subquery
                ' D re-reads the entity's own BusinessSegment, and the join on both the entity key
                ' and the industry key matches only the detail row whose Fin_IndustriesCode equals
                ' it. For an entity with three segments where BusinessSegment equals the second
                ' one's key, the IsDefault values read '', 'Yes', ''.
                strSQLQueryString = "SELECT A.Code, A.Description AS CompDesc, IndustriesCode, C.Description, " & _
                                    "       CASE WHEN ISNULL(D.BusinessSegment,0) <> 0 THEN 'Yes' ELSE '' END AS IsDefault " & _
                                    "FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_EntityReference_Details_Industries B WITH (NOLOCK) ON " & _
                                    "     A.Fin_EntityReference_Code = B.Fin_EntityReference_Code " & _
                                    "     INNER JOIN M_Industries C WITH (NOLOCK) ON B.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
                                    "     LEFT JOIN " & _
                                    "     (SELECT Fin_EntityReference_Code, BusinessSegment FROM M_EntityReference WITH (NOLOCK) " & _
                                    "      WHERE GroupCode = '" & GroupId & "') D ON " & _
                                    "     A.Fin_EntityReference_Code = D.Fin_EntityReference_Code And C.Fin_IndustriesCode = D.BusinessSegment " & _
                                    "WHERE A.GroupCode = '" & GroupId & "' " & _
                                    "ORDER BY A.Code, IndustriesCode"
                ' Each previous result DataSet is disposed before the variable is reused for the
                ' next query.
                lDSResult.Dispose()
                lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
                With lDSResult
                    If .Tables.Count > 0 Then
                        Dim dtblTable As DataTable = .Tables(0)
                        If dtblTable.Rows.Count > 0 Then
                            For i As Integer = 0 To dtblTable.Rows.Count - 1
                                rowResult = dtExportBisSeg.NewRow
                                rowResult("EntityCode") = dtblTable.Rows(i)("Code")
                                rowResult("CompDesc") = dtblTable.Rows(i)("CompDesc")
                                rowResult("Code") = dtblTable.Rows(i)("IndustriesCode")
                                rowResult("Description") = dtblTable.Rows(i)("Description")
                                rowResult("IsDefault") = dtblTable.Rows(i)("IsDefault")
                                dtExportBisSeg.Rows.Add(rowResult)
                            Next i
                        End If
                        dtblTable = Nothing
                    End If
                End With

                ' Same shape as the business segment query, using the country location details.
                ' IsDefault is 'Yes' on the row whose Fin_CountryCode equals the entity's
                ' CustomerLocation.
                strSQLQueryString = "SELECT A.Code, A.Description AS CompDesc, CountryCode, C.Description, " & _
                                    "       CASE WHEN ISNULL(D.CustomerLocation,0) <> 0 THEN 'Yes' ELSE '' END AS IsDefault " & _
                                    "FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_EntityReference_Details_Country_Location B WITH (NOLOCK) ON " & _
                                    "     A.Fin_EntityReference_Code = B.Fin_EntityReference_Code " & _
                                    "     INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                    "     LEFT JOIN " & _
                                    "     (SELECT Fin_EntityReference_Code, CustomerLocation FROM M_EntityReference WITH (NOLOCK) " & _
                                    "      WHERE GroupCode = '" & GroupId & "') D ON " & _
                                    "     A.Fin_EntityReference_Code = D.Fin_EntityReference_Code And C.Fin_CountryCode = D.CustomerLocation " & _
                                    "WHERE A.GroupCode = '" & GroupId & "' " & _
                                    "ORDER BY A.Code, CountryCode"
                lDSResult.Dispose()
                lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
                With lDSResult
                    If .Tables.Count > 0 Then
                        Dim dtblTable As DataTable = .Tables(0)
                        If dtblTable.Rows.Count > 0 Then
                            For i As Integer = 0 To dtblTable.Rows.Count - 1
                                rowResult = dtExportCL.NewRow
                                rowResult("EntityCode") = dtblTable.Rows(i)("Code")
                                rowResult("CompDesc") = dtblTable.Rows(i)("CompDesc")
                                rowResult("Code") = dtblTable.Rows(i)("CountryCode")
                                rowResult("Description") = dtblTable.Rows(i)("Description")
                                rowResult("IsDefault") = dtblTable.Rows(i)("IsDefault")
                                dtExportCL.Rows.Add(rowResult)
                            Next i
                        End If
                        dtblTable = Nothing
                    End If
                End With

                ' Same shape again for the country asset details, with the entity's CustomerAssets
                ' marking the default country row.
                strSQLQueryString = "SELECT A.Code, A.Description AS CompDesc, CountryCode, C.Description, " & _
                                    "       CASE WHEN ISNULL(D.CustomerAssets,0) <> 0 THEN 'Yes' ELSE '' END AS IsDefault " & _
                                    "FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_EntityReference_Details_Country_Assets B WITH (NOLOCK) ON " & _
                                    "     A.Fin_EntityReference_Code = B.Fin_EntityReference_Code " & _
                                    "     INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                    "     LEFT JOIN " & _
                                    "     (SELECT Fin_EntityReference_Code, CustomerAssets FROM M_EntityReference WITH (NOLOCK) " & _
                                    "      WHERE GroupCode = '" & GroupId & "') D ON " & _
                                    "     A.Fin_EntityReference_Code = D.Fin_EntityReference_Code And C.Fin_CountryCode = D.CustomerAssets " & _
                                    "WHERE A.GroupCode = '" & GroupId & "' " & _
                                    "ORDER BY A.Code, CountryCode"
                lDSResult.Dispose()
                lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
                With lDSResult
                    If .Tables.Count > 0 Then
                        Dim dtblTable As DataTable = .Tables(0)
                        If dtblTable.Rows.Count > 0 Then
                            For i As Integer = 0 To dtblTable.Rows.Count - 1
                                rowResult = dtExportCA.NewRow
                                rowResult("EntityCode") = dtblTable.Rows(i)("Code")
                                rowResult("CompDesc") = dtblTable.Rows(i)("CompDesc")
                                rowResult("Code") = dtblTable.Rows(i)("CountryCode")
                                rowResult("Description") = dtblTable.Rows(i)("Description")
                                rowResult("IsDefault") = dtblTable.Rows(i)("IsDefault")
                                dtExportCA.Rows.Add(rowResult)
                            Next i
                        End If
                        dtblTable = Nothing
                    End If
                End With
            End If

            ' The currency list loads whether or not blnWithRecord is set. It has no ORDER BY, so
            ' rows arrive in whatever order the server returns them.
            strSQLQueryString = "SELECT CurrencyCode, Description FROM M_Currency WITH (NOLOCK) " & _
                                "WHERE GroupCode = '" & GroupId & "'"
            ' When blnWithRecord is False, this disposes the empty DataSet created at the start,
            ' so the call is valid on both paths.
            lDSResult.Dispose()
            lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
            With lDSResult
                If .Tables.Count > 0 Then
                    Dim dtblTable As DataTable = .Tables(0)
                    If dtblTable.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblTable.Rows.Count - 1
                            rowResult = dtExportCurrencyList.NewRow
                            rowResult("CurrencyCode") = dtblTable.Rows(i)("CurrencyCode")
                            rowResult("Description") = dtblTable.Rows(i)("Description")
                            dtExportCurrencyList.Rows.Add(rowResult)
                        Next i
                    End If
                    dtblTable = Nothing
                End If
            End With

            ' Builds the two conversion methods in the query itself rather than reading them from
            ' a table. Their descriptions match the text the main entity query produces, so each
            ' entity's ConvMethod matches one entry here: code 1 for 'Movement X Rate' and code 2
            ' for the CYTD/PYTD form.
            strSQLQueryString = "SELECT 1 AS Code, 'Movement X Rate' AS Description " & _
                                "UNION SELECT 2 AS Code, '(CYTD X Rate)-(PYTD X Rate)' AS Description"
            lDSResult.Dispose()
            lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
            With lDSResult
                If .Tables.Count > 0 Then
                    Dim dtblTable As DataTable = .Tables(0)
                    If dtblTable.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblTable.Rows.Count - 1
                            rowResult = dtExportConvMethod.NewRow
                            rowResult("Code") = dtblTable.Rows(i)("Code")
                            rowResult("Description") = dtblTable.Rows(i)("Description")
                            dtExportConvMethod.Rows.Add(rowResult)
                        Next i
                    End If
                    dtblTable = Nothing
                End If
            End With

            ' The selectable segment list leaves out codes ADJ, UNA and UNC. The per-entity
            ' segment rows loaded earlier have no such exclusion.
            strSQLQueryString = "SELECT IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                                "WHERE GroupCode = '" & GroupId & "' AND IndustriesCode NOT IN ('ADJ', 'UNA', 'UNC') " & _
                                "ORDER BY IndustriesCode"
            lDSResult.Dispose()
            lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)
            With lDSResult
                If .Tables.Count > 0 Then
                    Dim dtblTable As DataTable = .Tables(0)
                    If dtblTable.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblTable.Rows.Count - 1
                            rowResult = dtExportBisSegList.NewRow
                            rowResult("Code") = dtblTable.Rows(i)("IndustriesCode")
                            rowResult("Description") = dtblTable.Rows(i)("Description")
                            dtExportBisSegList.Rows.Add(rowResult)
                        Next i
                    End If
                    dtblTable = Nothing
                End If
            End With

            ' "CL" fills the customer location list and "CA" the customer asset list. If either
            ' country list fails, this function returns False.
            If Not gf_InitializeCountryList("CL", dtExportCLList) Then Return False
            If Not gf_InitializeCountryList("CA", dtExportCAList) Then Return False

        Catch ex As Exception
            ' Any exception, including a missing table or column name, ends the load with False
            ' and no error report. Tables filled before the failure keep their rows.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends rows to the table the caller passes, one per country in the group's regions whose
    ''' Type equals sType, plus the country coded 'DS'. The table is not cleared here. Both table
    ''' columns Code and Description must exist.
    ''' </summary>
    Private Function gf_InitializeCountryList(ByRef sType As String, ByRef dtblTable As DataTable) As Boolean
        Dim rowResult As DataRow
        Try
            ' The result is set True up front, and only the Catch changes it.
            gf_InitializeCountryList = True
            Dim lDSResult As New DataSet
            Dim strSQLQueryString As String = ""
            ' The CTE joins regions to their detail rows and countries, filtered by group and by
            ' sType. UNION ALL then adds the DS country from M_Country with no group filter. UNION
            ' ALL keeps duplicates, so a DS country that also belongs to a matching region appears
            ' twice. The outer ORDER BY sorts the combined list by CountryCode.
            strSQLQueryString = ";WITH tblTemp(CountryCode, Description) AS " & _
                                "    ( " & _
                                "        SELECT CountryCode, C.Description " & _
                                "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode = B.Fin_RegionCode " & _
                                "             INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                "        WHERE GroupCode = '" & GroupId & "' AND Type = '" & sType & "' " & _
                                "        UNION ALL " & _
                                "        SELECT CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS' " & _
                                "    ) SELECT * FROM tblTemp ORDER BY CountryCode"
            lDSResult = clsConnection.gf_ExecuteDataset(strSQLQueryString)

            With lDSResult
                If .Tables.Count > 0 Then
                    Dim dtblResult As DataTable = .Tables(0)
                    ' An empty result adds no rows and still returns True.
                    If dtblResult.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblResult.Rows.Count - 1
                            ' NewRow takes the caller's table schema, so each row gets that
                            ' table's Code and Description columns.
                            rowResult = dtblTable.NewRow
                            rowResult("Code") = dtblResult.Rows(i)("CountryCode")
                            rowResult("Description") = dtblResult.Rows(i)("Description")
                            dtblTable.Rows.Add(rowResult)
                        Next i
                    End If
                    dtblResult = Nothing
                End If
            End With
        Catch ex As Exception
            ' No error is reported here; gf_InitializeExcel turns this False into its own False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever clsData.gf_ValidateAllowProcessForm answers for the "EntityProfile" form
    ''' and the current UserGroupId.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' The call below always overwrites this True, and an exception returns False instead.
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("EntityProfile", UserGroupId)
        Catch ex As Exception
            ' Unlike the two loaders above, an exception here is passed to
            ' gclsError.gf_ErrorHandler before False is returned.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
