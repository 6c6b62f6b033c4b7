' Fills nine class-level export DataTables for a SOCIE template by running one SQL query per
' table, each scoped to the current GroupId, and copying every result row into its target table
' column by column. The only method takes a group flag and a code. Five queries are narrowed to
' that code: template, OCI data link, SOCIE transactions, PY adjustment and transfer. The category
' list, OCI transaction list, SOCIE transaction list and equity account queries depend only on
' GroupId. Rows are appended and the targets are never cleared, so each table keeps any rows it
' already held. Any exception goes to the shared error handler and makes the result False.
Imports FMergeBusiness
Imports FMergeConfig
Imports RalviRel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices

Partial Public Class clsAutomationSOCIETemplate
    Inherits clsData

#Region "Global Variable - Export"

#End Region

#Region "Private Sub/Functions"
    ''' <summary>
    ''' Returns True when all nine queries run and copy without an exception. blnIsGroup chooses how
    ''' sFinEntityMainCode is matched: True compares it with SubGroupCode and requires EntityCode to
    ''' be '0'; False does the reverse. Both parameters are ByRef but are only read here. The tables
    ''' are filled in a fixed order, so a failure part way leaves the tables before it filled and
    ''' the rest untouched.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef blnIsGroup As Boolean, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim iLoop As Integer
            Dim sSQL As String = ""
            Dim drExportNew As DataRow
            Dim objDs As DataSet
            ' Doubles each single quote so the code can sit inside a quoted SQL literal. For
            ' example, A'B becomes A''B, which SQL Server reads back as A'B. The escaped value is
            ' reused by all five entity-scoped queries.
            Dim sEntityCodeSql As String = Replace(sFinEntityMainCode, "'", "''")
            ' The result starts as True. Only the Catch block sets it to False, so a query that
            ' returns no rows still counts as success.
            gf_InitializeExportDataTable = True

            'SOCIE Template
            sSQL = ""
            objDs = New DataSet
            ' One row per template for this group. It joins the template to its sub-category and
            ' then to that sub-category's main category, so a template with no matching
            ' sub-category or main category is dropped by the inner joins.
            sSQL = "SELECT SOCIE_Template_Code, A.Description, C.Code AS MainCategoryCode, C.Description AS MainCategory, " & _
                   "       B.Code AS SubCategoryCode, B.Description AS SubCategory " & _
                   "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND "
            ' Picks the scope filter. ISNULL(...,0) turns a NULL code into 0 so it can match '0'.
            ' With blnIsGroup True and code X, only templates with SubGroupCode X and EntityCode
            ' NULL or 0 are kept. With False, only templates with SubGroupCode NULL or 0 and
            ' EntityCode X are kept. The same branch is repeated in every entity-scoped query
            ' below.
            If blnIsGroup = True Then
                sSQL &= "ISNULL(SubGroupCode,0) = '" & sEntityCodeSql & "' AND ISNULL(EntityCode,0) = '0'"
            Else
                sSQL &= "ISNULL(SubGroupCode,0) = '0' AND ISNULL(EntityCode,0) = '" & sEntityCodeSql & "'"
            End If
            ' Appended straight after the filter's closing quote. SQL Server still parses the
            ' string literal followed by ORDER BY, and the rows come back sorted by template code.
            sSQL &= "ORDER BY SOCIE_Template_Code"
            ' Only the first table of the returned DataSet is read. The guards below leave the
            ' target table unchanged when no table or no row comes back.
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                ' NewRow gives a row with the target table's schema. Each Item
                                ' assignment by name throws if that column is missing from the
                                ' target table, and the Catch block turns that into a False
                                ' result.
                                drExportNew = dtExportSOCIETempt.NewRow
                                drExportNew.Item("SOCIE_Template_Code") = .Rows(iLoop).Item("SOCIE_Template_Code")
                                drExportNew.Item("Description") = .Rows(iLoop).Item("Description")
                                drExportNew.Item("MainCategoryCode") = .Rows(iLoop).Item("MainCategoryCode")
                                drExportNew.Item("MainCategory") = .Rows(iLoop).Item("MainCategory")
                                drExportNew.Item("SubCategoryCode") = .Rows(iLoop).Item("SubCategoryCode")
                                drExportNew.Item("SubCategory") = .Rows(iLoop).Item("SubCategory")
                                ' The row becomes part of the table only at Rows.Add. A row built
                                ' but not added would leave the table unchanged.
                                dtExportSOCIETempt.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'Category List
            sSQL = "SELECT ParameterID, C.Description AS CategoryType, A.Code AS MainCategoryCode, A.Description AS MainCategory, " & _
                   "       B.Code AS SubCategoryCode, B.Description AS SubCategory " & _
                   "FROM M_SOCIE_MainCategory A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_MainCategoryCode = B.Fin_SOCIE_MainCategoryCode " & _
                   "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON Fin_SOCIE_CategoryType = ParameterID " & _
                   "WHERE ParameterType = 'SOCIE_Cat_Type' AND A.GroupCode = '" & GroupId & "' " & _
                   "ORDER BY ParameterID, A.Code, B.Code"
            ' The previous DataSet is disposed before the variable is reused. Every later section
            ' repeats this dispose-then-execute pair with the same variable.
            objDs.Dispose()
            ' Master list of main and sub categories for the group, each tagged with its
            ' SOCIE_Cat_Type system parameter. It is not filtered by entity, so it is the same for
            ' any blnIsGroup or code.
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportCateList.NewRow
                                drExportNew.Item("ParameterID") = .Rows(iLoop).Item("ParameterID")
                                drExportNew.Item("CategoryType") = .Rows(iLoop).Item("CategoryType")
                                drExportNew.Item("MainCategoryCode") = .Rows(iLoop).Item("MainCategoryCode")
                                drExportNew.Item("MainCategory") = .Rows(iLoop).Item("MainCategory")
                                drExportNew.Item("SubCategoryCode") = .Rows(iLoop).Item("SubCategoryCode")
                                drExportNew.Item("SubCategory") = .Rows(iLoop).Item("SubCategory")
                                ' Rows arrive ordered by parameter, then main code, then sub code.
                                ' That order is kept because rows are appended one by one.
                                dtExportCateList.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'OCI Data Link
            sSQL = "SELECT C.Code AS MainCategoryCode, C.Description AS MainCategory, B.Code AS SubCategoryCode, " & _
                   "       B.Description AS SubCategory, OtherCategoryCode AS OCIMainTranxCode, F.Description AS OCIMainTranx, " & _
                   "       OtherSubCategoryCode AS OCISubTranxCode, E.Description AS OCISubTranx, Amount " & _
                   "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                   "     INNER JOIN Trx_SOCIE_Template_OCITranx D WITH (NOLOCK) ON A.Fin_SOCIE_Template_Code = D.Fin_SOCIE_Template_Code " & _
                   "     INNER JOIN Trx_OtherSubCategory E WITH (NOLOCK) ON D.Fin_OtherSubCategoryCode = E.Fin_OtherSubCategoryCode " & _
                   "     INNER JOIN Trx_OtherCategory F WITH (NOLOCK) ON E.Fin_OtherCategoryCode = F.Fin_OtherCategoryCode " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND "
            ' Same scope filter as the template query. The inner joins through the OCI link, other
            ' sub-category and other category tables mean that only templates with at least one
            ' OCI link give rows. A template with three links gives three rows.
            If blnIsGroup = True Then
                sSQL &= "ISNULL(SubGroupCode,0) = '" & sEntityCodeSql & "' AND ISNULL(EntityCode,0) = '0'"
            Else
                sSQL &= "ISNULL(SubGroupCode,0) = '0' AND ISNULL(EntityCode,0) = '" & sEntityCodeSql & "'"
            End If
            ' Sorted by category codes first and then by OCI codes, so all links of one
            ' sub-category stay together.
            sSQL &= "ORDER BY C.Code, B.Code, OtherCategoryCode, OtherSubCategoryCode"
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportOCIDataLink.NewRow
                                drExportNew.Item("MainCategoryCode") = .Rows(iLoop).Item("MainCategoryCode")
                                drExportNew.Item("MainCategory") = .Rows(iLoop).Item("MainCategory")
                                drExportNew.Item("SubCategoryCode") = .Rows(iLoop).Item("SubCategoryCode")
                                drExportNew.Item("SubCategory") = .Rows(iLoop).Item("SubCategory")
                                drExportNew.Item("OCIMainTranxCode") = .Rows(iLoop).Item("OCIMainTranxCode")
                                drExportNew.Item("OCIMainTranx") = .Rows(iLoop).Item("OCIMainTranx")
                                drExportNew.Item("OCISubTranxCode") = .Rows(iLoop).Item("OCISubTranxCode")
                                drExportNew.Item("OCISubTranx") = .Rows(iLoop).Item("OCISubTranx")
                                drExportNew.Item("Amount") = .Rows(iLoop).Item("Amount")
                                ' Amount is copied as returned, including DBNull when the database
                                ' value is NULL.
                                dtExportOCIDataLink.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'OCI Transaction List
            sSQL = "SELECT C.Description AS TranxType, OtherCategoryCode AS OCIMainTranxCode, A.Description AS OCIMainTranx, " & _
                   "       OtherSubCategoryCode AS OCISubTranxCode, B.Description AS OCISubTranx " & _
                   "FROM Trx_OtherCategory A WITH (NOLOCK) " & _
                   "INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                   "     A.Fin_OtherCategoryCode = B.Fin_OtherCategoryCode " & _
                   "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ParameterID = TransType " & _
                   "WHERE ParameterType = 'OCISubType' AND A.GroupCode = '" & GroupId & "' " & _
                   "ORDER BY OtherCategoryCode, OtherSubCategoryCode"
            ' Lists every OCI main and sub transaction for the group whose TransType matches an
            ' OCISubType system parameter. It has no entity filter, unlike the data link query
            ' above.
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportOCITranxList.NewRow
                                drExportNew.Item("TranxType") = .Rows(iLoop).Item("TranxType")
                                drExportNew.Item("OCIMainTranxCode") = .Rows(iLoop).Item("OCIMainTranxCode")
                                drExportNew.Item("OCIMainTranx") = .Rows(iLoop).Item("OCIMainTranx")
                                drExportNew.Item("OCISubTranxCode") = .Rows(iLoop).Item("OCISubTranxCode")
                                drExportNew.Item("OCISubTranx") = .Rows(iLoop).Item("OCISubTranx")
                                ' Five columns are copied. TranxType holds the parameter
                                ' description, not its ID.
                                dtExportOCITranxList.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With


            'SOCIE - Tranx
            sSQL = "SELECT C.Code AS MainCategoryCode, C.Description AS MainCategory, B.Code AS SubCategoryCode, " & _
                   "       B.Description AS SubCategory, G.Description AS Section, F.Code AS MainTranxCode, " & _
                   "       F.Description AS MainTranx, E.Code AS SubTranxCode, E.Description AS SubTranx, Amount " & _
                   "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                   "     INNER JOIN Trx_SOCIE_Template_SOCIETranx D WITH (NOLOCK) ON A.Fin_SOCIE_Template_Code = D.Fin_SOCIE_Template_Code " & _
                   "     INNER JOIN M_SOCIE_Tranx_Sub E WITH (NOLOCK) ON D.Fin_SOCIE_Tranx_Sub_Code = E.Fin_SOCIE_Tranx_Sub_Code " & _
                   "     INNER JOIN M_SOCIE_Tranx_Main F WITH (NOLOCK) ON E.Fin_SOCIE_Tranx_Main_Code = F.Fin_SOCIE_Tranx_Main_Code " & _
                   "     INNER JOIN M_SystemParameter G WITH (NOLOCK) ON ParameterID = Fin_SOCIE_TranxType_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND ParameterType = 'SOCIE_Tranx_Type' AND " & _
                   "      ParameterID IN ('236', '568') AND "
            ' Scope filter for template transactions. The query above also restricts
            ' SOCIE_Tranx_Type to two ParameterID values, so transactions of other types linked to
            ' the template are left out of this table.
            If blnIsGroup = True Then
                sSQL &= "ISNULL(SubGroupCode,0) = '" & sEntityCodeSql & "' AND ISNULL(EntityCode,0) = '0'"
            Else
                sSQL &= "ISNULL(SubGroupCode,0) = '0' AND ISNULL(EntityCode,0) = '" & sEntityCodeSql & "'"
            End If
            ' Sorted by main category, sub category, main transaction and sub transaction codes,
            ' so each category's transactions are grouped.
            sSQL &= "ORDER BY C.Code, B.Code, F.Code, E.Code"
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportSOCIETranx.NewRow
                                drExportNew.Item("MainCategoryCode") = .Rows(iLoop).Item("MainCategoryCode")
                                drExportNew.Item("MainCategory") = .Rows(iLoop).Item("MainCategory")
                                drExportNew.Item("SubCategoryCode") = .Rows(iLoop).Item("SubCategoryCode")
                                drExportNew.Item("SubCategory") = .Rows(iLoop).Item("SubCategory")
                                ' Section holds the system parameter description matched through
                                ' Fin_SOCIE_TranxType_Code.
                                drExportNew.Item("Section") = .Rows(iLoop).Item("Section")
                                drExportNew.Item("MainTranxCode") = .Rows(iLoop).Item("MainTranxCode")
                                drExportNew.Item("MainTranx") = .Rows(iLoop).Item("MainTranx")
                                drExportNew.Item("SubTranxCode") = .Rows(iLoop).Item("SubTranxCode")
                                drExportNew.Item("SubTranx") = .Rows(iLoop).Item("SubTranx")
                                drExportNew.Item("Amount") = .Rows(iLoop).Item("Amount")
                                dtExportSOCIETranx.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'PY Adjustment
            sSQL = "SELECT C.Code AS MainCategoryCode, C.Description AS MainCategory, B.Code AS SubCategoryCode, " & _
                   "       B.Description AS SubCategory, F.Code AS MainTranxCode, F.Description AS MainTranx, " & _
                   "       E.Code AS SubTranxCode, E.Description AS SubTranx, Amount, " & _
                   "       CASE WHEN ISNULL(IncludeInBF,0) = 1 THEN 'Y' ELSE '' END AS IncludeInBF " & _
                   "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                   "     INNER JOIN Trx_SOCIE_Template_PYAdj D WITH (NOLOCK) ON A.Fin_SOCIE_Template_Code = D.Fin_SOCIE_Template_Code " & _
                   "     INNER JOIN M_SOCIE_Tranx_Sub E WITH (NOLOCK) ON D.Fin_SOCIE_Tranx_Sub_Code = E.Fin_SOCIE_Tranx_Sub_Code " & _
                   "     INNER JOIN M_SOCIE_Tranx_Main F WITH (NOLOCK) ON E.Fin_SOCIE_Tranx_Main_Code = F.Fin_SOCIE_Tranx_Main_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND "
            ' Scope filter for prior-year adjustment rows. These come from the PYAdj link table,
            ' reached through the same template, category and transaction joins as the SOCIE
            ' transaction query, but with no transaction type filter.
            If blnIsGroup = True Then
                sSQL &= "ISNULL(SubGroupCode,0) = '" & sEntityCodeSql & "' AND ISNULL(EntityCode,0) = '0'"
            Else
                sSQL &= "ISNULL(SubGroupCode,0) = '0' AND ISNULL(EntityCode,0) = '" & sEntityCodeSql & "'"
            End If
            sSQL &= "ORDER BY C.Code, B.Code, F.Code, E.Code"
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportPYAdj.NewRow
                                drExportNew.Item("MainCategoryCode") = .Rows(iLoop).Item("MainCategoryCode")
                                drExportNew.Item("MainCategory") = .Rows(iLoop).Item("MainCategory")
                                drExportNew.Item("SubCategoryCode") = .Rows(iLoop).Item("SubCategoryCode")
                                drExportNew.Item("SubCategory") = .Rows(iLoop).Item("SubCategory")
                                drExportNew.Item("MainTranxCode") = .Rows(iLoop).Item("MainTranxCode")
                                drExportNew.Item("MainTranx") = .Rows(iLoop).Item("MainTranx")
                                drExportNew.Item("SubTranxCode") = .Rows(iLoop).Item("SubTranxCode")
                                drExportNew.Item("SubTranx") = .Rows(iLoop).Item("SubTranx")
                                drExportNew.Item("Amount") = .Rows(iLoop).Item("Amount")
                                ' IncludeInBF is already text from the CASE: 'Y' when the stored
                                ' flag is 1, and an empty string when it is 0 or NULL. For
                                ' example, a NULL flag reaches the table as an empty string, not
                                ' DBNull.
                                drExportNew.Item("IncludeInBF") = .Rows(iLoop).Item("IncludeInBF")
                                dtExportPYAdj.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'Transfer (R.E to Other Equity)
            sSQL = "SELECT C.Code AS MainCategoryCode, C.Description AS MainCategory, B.Code AS SubCategoryCode, " & _
                   "       B.Description AS SubCategory, F.Code AS MainTranxCode, F.Description AS MainTranx, " & _
                   "       E.Code AS SubTranxCode, E.Description AS SubTranx, G.COA_Code AS DrAccCode, " & _
                   "       G.Description AS DrAccDesc, H.COA_Code AS CrAccCode, H.Description AS CrAccDesc, Amount " & _
                   "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                   "     INNER JOIN Trx_SOCIE_Template_Transfer D WITH (NOLOCK) ON A.Fin_SOCIE_Template_Code = D.Fin_SOCIE_Template_Code " & _
                   "     INNER JOIN M_SOCIE_Tranx_Sub E WITH (NOLOCK) ON D.Fin_SOCIE_Tranx_Sub_Code = E.Fin_SOCIE_Tranx_Sub_Code " & _
                   "     INNER JOIN M_SOCIE_Tranx_Main F WITH (NOLOCK) ON E.Fin_SOCIE_Tranx_Main_Code = F.Fin_SOCIE_Tranx_Main_Code " & _
                   "     INNER JOIN M_COA_LevelFour G WITH (NOLOCK) ON Fin_Dr_COA_Code = G.Fin_COA_Code " & _
                   "     INNER JOIN M_COA_LevelFour H WITH (NOLOCK) ON Fin_Cr_COA_Code = H.Fin_COA_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND "
            ' Scope filter for transfer rows. The same chart-of-accounts table is joined twice,
            ' once for the debit account and once for the credit account, so a row needs both
            ' accounts to exist.
            If blnIsGroup = True Then
                sSQL &= "ISNULL(SubGroupCode,0) = '" & sEntityCodeSql & "' AND ISNULL(EntityCode,0) = '0'"
            Else
                sSQL &= "ISNULL(SubGroupCode,0) = '0' AND ISNULL(EntityCode,0) = '" & sEntityCodeSql & "'"
            End If
            ' COA codes are sorted as numbers, not text. Codes 20 and 100 therefore come out 20
            ' first, where a text sort would put 100 first. A code that cannot be cast to NUMERIC
            ' makes the query fail, and the function returns False.
            sSQL &= "ORDER BY C.Code, B.Code, F.Code, E.Code, CAST(G.COA_Code AS NUMERIC), CAST(H.COA_Code AS NUMERIC)"
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportTransfer.NewRow
                                drExportNew.Item("MainCategoryCode") = .Rows(iLoop).Item("MainCategoryCode")
                                drExportNew.Item("MainCategory") = .Rows(iLoop).Item("MainCategory")
                                drExportNew.Item("SubCategoryCode") = .Rows(iLoop).Item("SubCategoryCode")
                                drExportNew.Item("SubCategory") = .Rows(iLoop).Item("SubCategory")
                                drExportNew.Item("MainTranxCode") = .Rows(iLoop).Item("MainTranxCode")
                                drExportNew.Item("MainTranx") = .Rows(iLoop).Item("MainTranx")
                                drExportNew.Item("SubTranxCode") = .Rows(iLoop).Item("SubTranxCode")
                                drExportNew.Item("SubTranx") = .Rows(iLoop).Item("SubTranx")
                                drExportNew.Item("DrAccCode") = .Rows(iLoop).Item("DrAccCode")
                                drExportNew.Item("DrAccDesc") = .Rows(iLoop).Item("DrAccDesc")
                                drExportNew.Item("CrAccCode") = .Rows(iLoop).Item("CrAccCode")
                                drExportNew.Item("CrAccDesc") = .Rows(iLoop).Item("CrAccDesc")
                                drExportNew.Item("Amount") = .Rows(iLoop).Item("Amount")
                                ' Thirteen columns are copied, including debit and credit code and
                                ' description pairs, for each transfer row.
                                dtExportTransfer.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'SOCIE - Transaction List
            sSQL = "SELECT ParameterID, C.Description AS Section, A.Code AS MainTranxCode, A.Description AS MainTranx, B.Code AS SubTranxCode, " & _
                   "       B.Description AS SubTranx " & _
                   "FROM M_SOCIE_Tranx_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_Tranx_Main_Code = B.Fin_SOCIE_Tranx_Main_Code " & _
                   "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ParameterID = Fin_SOCIE_TranxType_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND ParameterType = 'SOCIE_Tranx_Type' AND " & _
                   "      ParameterID IN ('175', '236', '568') " & _
                   "ORDER BY ParameterID, A.Code, B.Code"
            ' Master list of SOCIE transactions for the group, covering three ParameterID values:
            ' the two used by the template transaction query plus one more. It has no entity
            ' filter.
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportSOCIETranxList.NewRow
                                drExportNew.Item("ParameterID") = .Rows(iLoop).Item("ParameterID")
                                drExportNew.Item("Section") = .Rows(iLoop).Item("Section")
                                drExportNew.Item("MainTranxCode") = .Rows(iLoop).Item("MainTranxCode")
                                drExportNew.Item("MainTranx") = .Rows(iLoop).Item("MainTranx")
                                drExportNew.Item("SubTranxCode") = .Rows(iLoop).Item("SubTranxCode")
                                drExportNew.Item("SubTranx") = .Rows(iLoop).Item("SubTranx")
                                ' ParameterID is kept along with the Section description, so rows
                                ' can still be told apart by type after export.
                                dtExportSOCIETranxList.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With

            'L4 Equity (PYRetainedEarning Sheet)
            sSQL = "SELECT COA_Code, Level4 FROM ListCOA WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code >= 50 AND COA_LevelOne_Code < 60 " & _
                   "ORDER BY CAST(COA_Code AS NUMERIC)"
            ' Accounts whose level-one code is at least 50 and below 60, sorted numerically by
            ' COA_Code. It is scoped only by GroupId.
            objDs.Dispose()
            objDs = clsConnection.gf_ExecuteDataset(sSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                drExportNew = dtExportL4Equity.NewRow
                                drExportNew.Item("COA_Code") = .Rows(iLoop).Item("COA_Code")
                                drExportNew.Item("Level4") = .Rows(iLoop).Item("Level4")
                                ' This is the last table filled, so it is empty whenever any
                                ' earlier step throws.
                                dtExportL4Equity.Rows.Add(drExportNew)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The error handler is called first, and then the result is set to False. Tables
            ' filled before the failure keep their rows.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function


#End Region


End Class
