' Loads one cash-flow template and the reference lists around it from the database, and fills the
' class's dtExport... tables, which are ready-made for an Excel export. The function runs thirteen
' queries in a fixed sequence. For each, it builds the SQL text, runs it through
' clsConnection.gf_ExecuteDataset, and copies every result row, column by column, into one
' matching export table. The six template queries filter by group code plus either a sub-group or
' an entity, as chosen by blnIsGroup. The seven reference lists filter only by group. Rows are
' only appended, so the export tables must already exist with the named columns, and must be
' emptied first if a fresh export is wanted.
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports RalviRel
Imports ValsaNo.GlobalModule
Imports DrateTix.AutoFill
Imports System.Linq
Imports System.Drawing
Imports DrateTix
Imports Microsoft.VisualBasic


Partial Public Class clsAutomationCFTemplate
    Inherits clsData

#Region "Export to Excel Progress Bar"

    ''' <summary>
    ''' Fills every export table in a single pass and returns True when all thirteen queries and
    ''' copies finish. It returns False when any step throws. Both arguments are ByRef but are only
    ''' read. blnIsGroup picks which of the sub-group and entity columns must equal
    ''' sFinEntityMainCode; the other must be '0'. Tables filled before a failing step keep their
    ''' rows, so on False the export tables may be only partly loaded.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef blnIsGroup As Boolean, ByRef sFinEntityMainCode As String) As Boolean
        Try
            ' One row variable is declared per export table. Each one only holds the row being
            ' built inside its own copy loop, and is reused for every result row.
            Dim rowCFTempt As DataRow
            Dim rowCatMainSub As DataRow
            Dim rowCFMov As DataRow
            Dim rowMovTranx As DataRow
            Dim rowCFTrf As DataRow
            Dim rowL4SOFP As DataRow
            Dim rowCFNonCash As DataRow
            Dim rowL4PL As DataRow
            Dim rowCFNCIAcq As DataRow
            Dim rowNCIAcq As DataRow
            Dim rowCFWorkCap As DataRow
            Dim rowWorkCapTranx As DataRow
            Dim rowHeaderTranx As DataRow

            ' The result is set to True up front. Only the Catch block changes it, so any step
            ' that completes without an exception leaves the function reporting success.
            gf_InitializeExportDataTable = True

            Dim sSQLSTR As String = ""
            ' Each single quote in the entity code is doubled, so the code stays inside the SQL
            ' string literal it is pasted into. For example, A'B becomes A''B and the query
            ' compares against the literal text A'B.
            Dim sEntityCode As String = Replace(sFinEntityMainCode, "'", "''")
            ' GroupId is turned into text with CStr and escaped the same way. Every query in this
            ' function filters on it through the GroupCode column.
            Dim sGroupCode As String = Replace(CStr(GroupId), "'", "''")

            ' ds is reused for every query. Before each later query the previous DataSet is
            ' disposed and ds is reassigned to the new result, so only one result set is held at a
            ' time.
            Dim ds As New DataSet
            Dim rs As DataSet

            'Main Template
            sSQLSTR = "SELECT CashFlow_Template_Code, A.Description, MainCategoryCode, C.Description AS MainCategory, SubCategoryCode, " & _
               "       B.Description AS SubCategory " & _
               "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND "

            ' Scope filter for the template itself. In group mode, SubGroup_Code must equal the
            ' passed code and Entity_Code must be '0'. In entity mode the roles swap.
            ' ISNULL(...,0) makes a NULL column compare as 0, so a missing sub-group or entity
            ' counts as '0'. For example, blnIsGroup False with code E01 matches rows with
            ' sub-group NULL or 0 and entity E01.
            If blnIsGroup = True Then
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '" & sEntityCode & "' AND ISNULL(Entity_Code,0) = '0'"
            Else
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '0' AND ISNULL(Entity_Code,0) = '" & sEntityCode & "'"
            End If

            ' No space is added before ORDER BY. The text just before it ends in the closing quote
            ' of a literal, which SQL Server accepts as the break between tokens. The same pattern
            ' recurs in the other five template queries.
            sSQLSTR = sSQLSTR & "ORDER BY CashFlow_Template_Code"

            ' The result is read from its first table only. Every query here returns a single
            ' result set.
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                ' When there is no result table, or it has no rows, the export table is left
                ' untouched rather than cleared. An empty template therefore yields an empty
                ' export table, and this function raises no error for it.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The rows are copied in the order set by the query's ORDER BY, which
                            ' is the order in which they reach the export table.
                            For i = 0 To .Rows.Count - 1
                                ' NewRow creates a row with the export table's schema. Each Item
                                ' assignment below therefore needs a column of that exact name, or
                                ' an exception ends the whole load and the function returns False.
                                rowCFTempt = dtExportCFTempt.NewRow()
                                ' The values are copied as raw objects. A database NULL arrives as
                                ' DBNull and is stored as-is. Description aliases such as
                                ' MainCategory and SubCategory in the SQL exist so the source
                                ' names match the export columns one to one.
                                rowCFTempt.Item("CashFlow_Template_Code") = .Rows(i).Item("CashFlow_Template_Code")
                                rowCFTempt.Item("Description") = .Rows(i).Item("Description")
                                rowCFTempt.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCFTempt.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCFTempt.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCFTempt.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                ' The row is appended, giving one export row per template row.
                                ' Repeated calls without clearing dtExportCFTempt would duplicate
                                ' the entries.
                                dtExportCFTempt.Rows.Add(rowCFTempt)
                            Next
                        End If
                    End With
                End If
            End With

            'Category 
            sSQLSTR = "SELECT MainCategoryCode, A.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory " & _
               "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND MainCategoryCode IN (2, 3, 4, 5) ORDER BY MainCategoryCode, SubCategory"

            ' The category list depends only on the group. It ignores blnIsGroup and the entity
            ' code, so it is the same for every template of the group. It covers main categories 2
            ' to 5, and within each main category it orders sub-categories by description rather
            ' than by code.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Same column-by-name copy as the template loop, with four
                                ' columns: the main and sub category codes, each with its
                                ' description.
                                rowCatMainSub = dtExportCatMainSub.NewRow()
                                rowCatMainSub.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCatMainSub.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCatMainSub.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCatMainSub.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                dtExportCatMainSub.Rows.Add(rowCatMainSub)
                            Next
                        End If
                    End With
                End If
            End With

            'Movement Transaction
            sSQLSTR = "SELECT MainCategoryCode, C.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       HeaderCode, F.Description AS Header, TransactionHeaderCode, E.Description AS TransactionHeader, Amount " & _
               "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
               "     INNER JOIN Trx_CashFlow_TemplateDetails_Movement D WITH (NOLOCK) ON " & _
               "     A.Fin_CashFlow_Template_Code = D.Fin_CashFlow_Template_Code " & _
               "     INNER JOIN M_CashFlow_TransactionHeader E WITH (NOLOCK) ON D.Fin_TransactionHeaderCode = E.Fin_TransactionHeaderCode " & _
               "     INNER JOIN M_CashFlow_Header F WITH (NOLOCK) ON E.Fin_HeaderCode = F.Fin_HeaderCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND "

            ' The same scope filter as the main template query. It appears in six queries in this
            ' function, so a change to the scoping rule has to be repeated in each one to keep the
            ' exported template rows consistent.
            If blnIsGroup = True Then
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '" & sEntityCode & "' AND ISNULL(Entity_Code,0) = '0'"
            Else
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '0' AND ISNULL(Entity_Code,0) = '" & sEntityCode & "'"
            End If

            ' The sort runs down the full hierarchy from main category to transaction header, so
            ' rows for the same header are adjacent in the export table.
            sSQLSTR = sSQLSTR & "ORDER BY MainCategoryCode, SubCategoryCode, HeaderCode, TransactionHeaderCode"

            ' Each row here is one movement detail of the scoped template. The inner joins drop a
            ' detail with no matching transaction header or header, and drop a template with no
            ' sub-category.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Unlike the reference list that follows, this copy carries an
                                ' Amount alongside the eight code and description columns.
                                rowCFMov = dtExportCFMov.NewRow()
                                rowCFMov.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCFMov.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCFMov.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCFMov.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowCFMov.Item("HeaderCode") = .Rows(i).Item("HeaderCode")
                                rowCFMov.Item("Header") = .Rows(i).Item("Header")
                                rowCFMov.Item("TransactionHeaderCode") = .Rows(i).Item("TransactionHeaderCode")
                                rowCFMov.Item("TransactionHeader") = .Rows(i).Item("TransactionHeader")
                                ' Amount is copied unchanged from the movement detail. No sign,
                                ' rounding or currency conversion is applied here.
                                rowCFMov.Item("Amount") = .Rows(i).Item("Amount")
                                dtExportCFMov.Rows.Add(rowCFMov)
                            Next
                        End If
                    End With
                End If
            End With

            'Movement Transaction Header 
            sSQLSTR = "SELECT MainCategoryCode, A.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       HeaderCode, E.Description AS Header, TransactionHeaderCode, D.Description AS TransactionHeader " & _
               "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
               "     INNER JOIN M_CashFlow_TransactionHeaderDetail C WITH (NOLOCK) ON " & _
               "     C.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_TransactionHeader D WITH (NOLOCK) ON " & _
               "     C.Fin_TransactionHeaderCode = D.Fin_TransactionHeaderCode " & _
               "     INNER JOIN M_CashFlow_Header E WITH (NOLOCK) ON D.Fin_HeaderCode = E.Fin_HeaderCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND MainCategoryCode IN (2,3,4,5) AND ShowOnCashFlow = 'True' AND " & _
               "      E.Fin_HeaderCode <> 2 " & _
               "ORDER BY MainCategoryCode, SubCategoryCode, HeaderCode, TransactionHeaderCode"

            ' The master list of movement transaction headers for main categories 2 to 5. Only
            ' rows with ShowOnCashFlow = 'True' are kept, and header code 2 is excluded. The
            ' working-capital list further down uses the same joins with Fin_HeaderCode = 2, so
            ' together the two lists split the headers between them.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' No Amount column is copied for this list: the query returns
                                ' reference names and codes only.
                                rowMovTranx = dtExportMovTranx.NewRow()
                                rowMovTranx.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowMovTranx.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowMovTranx.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowMovTranx.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowMovTranx.Item("HeaderCode") = .Rows(i).Item("HeaderCode")
                                rowMovTranx.Item("Header") = .Rows(i).Item("Header")
                                rowMovTranx.Item("TransactionHeaderCode") = .Rows(i).Item("TransactionHeaderCode")
                                rowMovTranx.Item("TransactionHeader") = .Rows(i).Item("TransactionHeader")
                                dtExportMovTranx.Rows.Add(rowMovTranx)
                            Next
                        End If
                    End With
                End If
            End With

            'Transfer 
            sSQLSTR = "SELECT MainCategoryCode, C.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       COA_Code, E.Description AS Level4, Amount " & _
               "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
               "     INNER JOIN Trx_CashFlow_TemplateDetails_Transfer D WITH (NOLOCK) ON " & _
               "     A.Fin_CashFlow_Template_Code = D.Fin_CashFlow_Template_Code " & _
               "     INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON D.Fin_COA_Code = E.Fin_COA_Code " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND "

            ' Same scope filter, applied to the transfer details. These link the template to
            ' level-four chart-of-accounts entries rather than to transaction headers.
            If blnIsGroup = True Then
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '" & sEntityCode & "' AND ISNULL(Entity_Code,0) = '0'"
            Else
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '0' AND ISNULL(Entity_Code,0) = '" & sEntityCode & "'"
            End If

            ' The sort ends on COA_Code, so the accounts within a sub-category follow account-code
            ' order.
            sSQLSTR = sSQLSTR & "ORDER BY MainCategoryCode, SubCategoryCode, COA_Code"


            ' The Level4 value in this result is the description from M_COA_LevelFour, aliased so
            ' it fits the export table's Level4 column.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Seven columns are copied: category codes and names, the account
                                ' code, its Level4 description, and the Amount.
                                rowCFTrf = dtExportCFTrf.NewRow()
                                rowCFTrf.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCFTrf.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCFTrf.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCFTrf.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowCFTrf.Item("COA_Code") = .Rows(i).Item("COA_Code")
                                rowCFTrf.Item("Level4") = .Rows(i).Item("Level4")
                                rowCFTrf.Item("Amount") = .Rows(i).Item("Amount")
                                dtExportCFTrf.Rows.Add(rowCFTrf)
                            Next
                        End If
                    End With
                End If
            End With

            'L4SOFP
            sSQLSTR = "SELECT COA_Code, Level4 " & _
                "FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "' AND Type = 'BS' " & _
               "ORDER BY COA_Code"

            ' The balance-sheet account list comes from ListCOA, restricted to Type 'BS' and the
            ' group, sorted by account code. It does not depend on the template scope.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Only the account code and its Level4 name are copied, one row
                                ' per listed account.
                                rowL4SOFP = dtExportL4SOFP.NewRow()
                                rowL4SOFP.Item("COA_Code") = .Rows(i).Item("COA_Code")
                                rowL4SOFP.Item("Level4") = .Rows(i).Item("Level4")
                                dtExportL4SOFP.Rows.Add(rowL4SOFP)
                            Next
                        End If
                    End With
                End If
            End With

            'Non Cash
            sSQLSTR = "SELECT MainCategoryCode, C.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       COA_Code, E.Description AS Level4, Amount " & _
               "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
               "     INNER JOIN Trx_CashFlow_TemplateDetails_IncomeExpenditure D WITH (NOLOCK) ON " & _
               "     A.Fin_CashFlow_Template_Code = D.Fin_CashFlow_Template_Code " & _
               "     INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON D.Fin_COA_Code = E.Fin_COA_Code " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND "

            ' Same scope filter, applied to the template's income/expenditure details. These are
            ' also keyed by level-four account, like the transfer details above.
            If blnIsGroup = True Then
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '" & sEntityCode & "' AND ISNULL(Entity_Code,0) = '0'"
            Else
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '0' AND ISNULL(Entity_Code,0) = '" & sEntityCode & "'"
            End If

            sSQLSTR = sSQLSTR & "ORDER BY MainCategoryCode, SubCategoryCode, COA_Code"

            ds.Dispose()
            ' The result has the same seven columns as the transfer query, so the copy below
            ' mirrors that loop column for column.
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                rowCFNonCash = dtExportCFNonCash.NewRow()
                                rowCFNonCash.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCFNonCash.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCFNonCash.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCFNonCash.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowCFNonCash.Item("COA_Code") = .Rows(i).Item("COA_Code")
                                rowCFNonCash.Item("Level4") = .Rows(i).Item("Level4")
                                rowCFNonCash.Item("Amount") = .Rows(i).Item("Amount")
                                ' The row goes into dtExportCFNonCash, kept apart from
                                ' dtExportCFTrf even though both tables share the same column
                                ' layout.
                                dtExportCFNonCash.Rows.Add(rowCFNonCash)
                            Next
                        End If
                    End With
                End If
            End With

            'L4PL
            sSQLSTR = "SELECT COA_Code, A.Description AS Level4 " & _
                 "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                 "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                 "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                 "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                 "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                 "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode " & _
                 "WHERE A.GroupCode='" & sGroupCode & "' AND D.Type='PL' AND COA_LevelOne_Code <> '52' AND " & _
                  "      MainCategoryCode IN ('6', '7', '9') ORDER BY COA_Code"

            ' The profit-and-loss account list climbs from level four up to level one to check
            ' Type 'PL' and to skip level-one code '52'. It then keeps accounts whose cash-flow
            ' main category is 6, 7 or 9. Here the codes are compared as quoted text, while other
            ' queries compare main category codes as bare numbers.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Same two-column copy as the balance-sheet list, filling
                                ' dtExportL4PL.
                                rowL4PL = dtExportL4PL.NewRow()
                                rowL4PL.Item("COA_Code") = .Rows(i).Item("COA_Code")
                                rowL4PL.Item("Level4") = .Rows(i).Item("Level4")
                                dtExportL4PL.Rows.Add(rowL4PL)
                            Next
                        End If
                    End With
                End If
            End With

            'Non Cash Item Acq
            sSQLSTR = "SELECT C.MainCategoryCode, C.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       CashFlow_Extra_Code, E.Description AS CashFlowExtra, Amount " & _
               "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
               "     INNER JOIN Trx_CashFlow_TemplateDetails_MIAcqDisp D WITH (NOLOCK) ON " & _
               "     A.Fin_CashFlow_Template_Code = D.Fin_CashFlow_Template_Code " & _
               "     INNER JOIN M_CashFlow_Extra E WITH (NOLOCK) ON D.Fin_CashFlow_Extra_Code = E.Fin_CashFlow_Extra_Code " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND "

            ' Same scope filter, applied to the MIAcqDisp details, which link the template to
            ' M_CashFlow_Extra entries instead of accounts.
            If blnIsGroup = True Then
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '" & sEntityCode & "' AND ISNULL(Entity_Code,0) = '0'"
            Else
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '0' AND ISNULL(Entity_Code,0) = '" & sEntityCode & "'"
            End If

            ' CashFlow_Extra_Code is cast to a number for sorting, so codes order numerically. For
            ' example, 2, 9, 10 rather than the text order 10, 2, 9.
            sSQLSTR = sSQLSTR & "ORDER BY MainCategoryCode, SubCategoryCode, CAST(CashFlow_Extra_Code AS NUMERIC)"

            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' The extra code and its description are copied alongside the
                                ' category columns and the Amount.
                                rowCFNCIAcq = dtExportCFNCIAcq.NewRow()
                                rowCFNCIAcq.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCFNCIAcq.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCFNCIAcq.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCFNCIAcq.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowCFNCIAcq.Item("CashFlow_Extra_Code") = .Rows(i).Item("CashFlow_Extra_Code")
                                rowCFNCIAcq.Item("CashFlowExtra") = .Rows(i).Item("CashFlowExtra")
                                rowCFNCIAcq.Item("Amount") = .Rows(i).Item("Amount")
                                dtExportCFNCIAcq.Rows.Add(rowCFNCIAcq)
                            Next
                        End If
                    End With
                End If
            End With

            'NCI Acquired
            sSQLSTR = "SELECT B.MainCategoryCode, B.Description AS MainCategory, CashFlow_Extra_Code, A.Description AS CashFlowExtra " & _
              "FROM M_CashFlow_Extra A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
              "     A.MainCategoryCode = B.MainCategoryCode WHERE GroupCode = '" & sGroupCode & "' " & _
              "ORDER BY MainCategoryCode, CAST(CashFlow_Extra_Code AS NUMERIC)"

            ' The list of extra entries is joined to the main category on MainCategoryCode rather
            ' than on the Fin_ key, and is filtered only by group. It is sorted by main category
            ' and then by numeric extra code, the same order as the template rows above.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' The list has no sub-category, so only four columns are copied.
                                rowNCIAcq = dtExportNCIAcq.NewRow()
                                rowNCIAcq.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowNCIAcq.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowNCIAcq.Item("CashFlow_Extra_Code") = .Rows(i).Item("CashFlow_Extra_Code")
                                rowNCIAcq.Item("CashFlowExtra") = .Rows(i).Item("CashFlowExtra")
                                dtExportNCIAcq.Rows.Add(rowNCIAcq)
                            Next
                        End If
                    End With
                End If
            End With

            'Movement Working Capital
            sSQLSTR = "SELECT MainCategoryCode, C.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       HeaderCode, F.Description AS Header, TransactionHeaderCode, E.Description AS TransactionHeader " & _
               "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
               "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
               "     INNER JOIN Trx_CashFlow_TemplateDetails_IncreaseDecrease D WITH (NOLOCK) ON " & _
               "     A.Fin_CashFlow_Template_Code = D.Fin_CashFlow_Template_Code " & _
               "     INNER JOIN M_CashFlow_TransactionHeader E WITH (NOLOCK) ON D.Fin_TransactionHeaderCode = E.Fin_TransactionHeaderCode " & _
               "     INNER JOIN M_CashFlow_Header F WITH (NOLOCK) ON E.Fin_HeaderCode = F.Fin_HeaderCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND "

            ' Same scope filter, applied to the increase/decrease details. These reference
            ' transaction headers, as the movement details do, but this query selects no Amount.
            If blnIsGroup = True Then
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '" & sEntityCode & "' AND ISNULL(Entity_Code,0) = '0'"
            Else
                sSQLSTR = sSQLSTR & "ISNULL(SubGroup_Code,0) = '0' AND ISNULL(Entity_Code,0) = '" & sEntityCode & "'"
            End If

            sSQLSTR = sSQLSTR & "ORDER BY MainCategoryCode, SubCategoryCode, HeaderCode, TransactionHeaderCode"

            ds.Dispose()
            ' The selected columns match the movement query except for Amount, so
            ' dtExportCFWorkCap holds codes and names only.
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' The eight code and description columns are copied one by one,
                                ' with the same names as the movement export.
                                rowCFWorkCap = dtExportCFWorkCap.NewRow()
                                rowCFWorkCap.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowCFWorkCap.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowCFWorkCap.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowCFWorkCap.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowCFWorkCap.Item("HeaderCode") = .Rows(i).Item("HeaderCode")
                                rowCFWorkCap.Item("Header") = .Rows(i).Item("Header")
                                rowCFWorkCap.Item("TransactionHeaderCode") = .Rows(i).Item("TransactionHeaderCode")
                                rowCFWorkCap.Item("TransactionHeader") = .Rows(i).Item("TransactionHeader")
                                dtExportCFWorkCap.Rows.Add(rowCFWorkCap)
                            Next
                        End If
                    End With
                End If
            End With

            'Movement Working Capital Transaction 
            sSQLSTR = "SELECT MainCategoryCode, A.Description AS MainCategory, SubCategoryCode, B.Description AS SubCategory, " & _
               "       HeaderCode, E.Description AS Header, TransactionHeaderCode, D.Description AS TransactionHeader " & _
               "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                "     INNER JOIN M_CashFlow_TransactionHeaderDetail C WITH (NOLOCK) ON C.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_CashFlow_TransactionHeader D WITH (NOLOCK) ON C.Fin_TransactionHeaderCode = D.Fin_TransactionHeaderCode " & _
                    "     INNER JOIN M_CashFlow_Header E WITH (NOLOCK) ON D.Fin_HeaderCode = E.Fin_HeaderCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND MainCategoryCode IN (2,3,4,5) AND ShowOnCashFlow = 'True' AND " & _
               "      E.Fin_HeaderCode = 2 ORDER BY MainCategoryCode, SubCategoryCode, HeaderCode, TransactionHeaderCode"

            ' The counterpart of the movement transaction header list: the same joins and filters,
            ' but only header code 2. Any transaction header shown on the cash flow for categories
            ' 2 to 5 lands in exactly one of the two lists.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' The copy mirrors the movement transaction header loop, filling
                                ' dtExportWorkCapTranx.
                                rowWorkCapTranx = dtExportWorkCapTranx.NewRow()
                                rowWorkCapTranx.Item("MainCategoryCode") = .Rows(i).Item("MainCategoryCode")
                                rowWorkCapTranx.Item("MainCategory") = .Rows(i).Item("MainCategory")
                                rowWorkCapTranx.Item("SubCategoryCode") = .Rows(i).Item("SubCategoryCode")
                                rowWorkCapTranx.Item("SubCategory") = .Rows(i).Item("SubCategory")
                                rowWorkCapTranx.Item("HeaderCode") = .Rows(i).Item("HeaderCode")
                                rowWorkCapTranx.Item("Header") = .Rows(i).Item("Header")
                                rowWorkCapTranx.Item("TransactionHeaderCode") = .Rows(i).Item("TransactionHeaderCode")
                                rowWorkCapTranx.Item("TransactionHeader") = .Rows(i).Item("TransactionHeader")
                                dtExportWorkCapTranx.Rows.Add(rowWorkCapTranx)
                            Next
                        End If
                    End With
                End If
            End With

            'Header
            sSQLSTR = "SELECT DISTINCT HeaderCode, E.Description AS Header, TransactionHeaderCode, D.Description AS TransactionHeader " & _
               "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
               "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                "     INNER JOIN M_CashFlow_TransactionHeaderDetail C WITH (NOLOCK) ON C.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_CashFlow_TransactionHeader D WITH (NOLOCK) ON C.Fin_TransactionHeaderCode = D.Fin_TransactionHeaderCode " & _
                    "     INNER JOIN M_CashFlow_Header E WITH (NOLOCK) ON D.Fin_HeaderCode = E.Fin_HeaderCode " & _
               "WHERE A.GroupCode = '" & sGroupCode & "' AND MainCategoryCode IN (2,3,4,5) AND ShowOnCashFlow = 'True' " & _
               "ORDER BY HeaderCode, TransactionHeaderCode"

            ' This list has no header code filter, so it covers both the movement and working
            ' capital transaction headers. The join runs through sub-categories, but no
            ' sub-category column is selected, so DISTINCT keeps one row for a transaction
            ' header linked to several sub-categories.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQLSTR)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Only the header and transaction-header columns exist in this
                                ' result, so the four copied columns are all that the list
                                ' carries.
                                rowHeaderTranx = dtExportHeaderTranx.NewRow()
                                rowHeaderTranx.Item("HeaderCode") = .Rows(i).Item("HeaderCode")
                                rowHeaderTranx.Item("Header") = .Rows(i).Item("Header")
                                rowHeaderTranx.Item("TransactionHeaderCode") = .Rows(i).Item("TransactionHeaderCode")
                                rowHeaderTranx.Item("TransactionHeader") = .Rows(i).Item("TransactionHeader")
                                ' This is the last table filled. Reaching this point without an
                                ' exception keeps the True result set at the start.
                                dtExportHeaderTranx.Rows.Add(rowHeaderTranx)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception from a query or a column copy is handed to gf_ErrorHandler. The
            ' function then reports False, and tables filled by earlier steps keep their rows.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

#End Region

End Class
