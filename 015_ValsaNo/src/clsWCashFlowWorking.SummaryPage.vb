' Builds the summary-page totals for a cash flow working and checks whether a cash flow template
' or a saved working exists for the current selection. gf_InitializeSummaryPageData creates four
' two-column tables and passes each to one of four private aggregators. Each aggregator walks the
' rows of an entry grid, skips rows whose key tag is empty, and adds each row's amount into one
' row per key, so grids that share a table build combined totals. gf_IsGotCashFlowTemplate tries
' template queries in a fixed order, from the most specific selection down to group level, and
' uses gf_IsGotCashFlowTemplate_Detail to test each result. gf_RetrieveFinCashFlowWorkingCode
' looks up the saved working code for the group, entity, period and sub-category; errors are
' caught and become False or an empty string.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsGlobalVariables
Imports FMergeBusiness.clsCommon
Imports DrateTix.FMerge_DataGridView.enumType
Imports DrateTix.FMerge_DataGridView.MyDataGridViewCell
Imports DrateTix.FMerge_DataGridView
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.CellItemBox
Imports DrateTix.CellItemBox.ButtonType
Imports DrateTix.FMerge_LookUp

Imports Microsoft.Office
Imports Microsoft.Office.Interop

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData


#Region "Initialization"

    ''' <summary>
    ''' The four tables are ByRef and are replaced with new instances on every call, so the caller
    ''' always gets totals rebuilt from the grids' current contents. It returns False only if an
    ''' exception reaches this level; the aggregators catch their own errors, so a failure inside
    ''' one of them still lets this return True with partial totals.
    ''' </summary>
    Public Function gf_InitializeSummaryPageData(ByRef dtblCFMv As DataTable, ByRef dgCFMv1Top As FMerge_DataGridViewEntry, ByRef dgCFMv2Top As FMerge_DataGridViewEntry, ByRef cboSubCategory As FMerge_LookUp, _
                                                 ByRef dtblCFTrf As DataTable, ByRef dgCFTrf1Top As FMerge_DataGridViewEntry, ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry, _
                                                 ByRef dtblNonCash As DataTable, ByRef dgCFNonCash1 As FMerge_DataGridViewEntry, ByRef dgCFNonCash2 As FMerge_DataGridViewEntry, _
                                                 ByRef dtblNCIAcqDisp As DataTable, ByRef dgMIAcqDisp As FMerge_DataGridViewEntry, ByRef dgCFNCIPLTop As FMerge_DataGridViewEntry, ByRef dgCFNCIPLBottom As FMerge_DataGridViewEntry) As Boolean


        Try
            'Movement in Group Entity
            dtblCFMv = New DataTable
            With dtblCFMv
                .Columns.Add("Fin_TransactionHeaderCode", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With
            ' The group grid is keyed on its SubGroup column and sums "Amount", while the entity
            ' grid is keyed on Entity and sums "LocalAmount". Both write to dtblCFMv, so a
            ' transaction header that appears in both grids ends up as a single total. For
            ' example, 100 in the first grid and 50 in the second for the same TransDesc tag give
            ' one row of 150.
            Me.ps_InitializeSummaryCFMV(True, dgCFMv1Top, dtblCFMv, "Amount")
            Me.ps_InitializeSummaryCFMV(False, dgCFMv2Top, dtblCFMv, "LocalAmount")


            'Transfer from different account
            dtblCFTrf = New DataTable
            With dtblCFTrf
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With
            ' All four transfer grids add into the same dtblCFTrf. The True calls read "Amount"
            ' and test the SubGroup tag; the False calls read "LocalAmount" and test the Entity
            ' tag.
            Me.ps_InitializeSummaryCFTrf(True, dgCFTrf1Top, dtblCFTrf, cboSubCategory, "Amount")
            Me.ps_InitializeSummaryCFTrf(False, dgCFTrf2Top, dtblCFTrf, cboSubCategory, "LocalAmount")
            Me.ps_InitializeSummaryCFTrf(True, dgCFTrf3Top, dtblCFTrf, cboSubCategory, "Amount")
            Me.ps_InitializeSummaryCFTrf(False, dgCFTrf3Bottom, dtblCFTrf, cboSubCategory, "LocalAmount")


            'Non Cash Items
            dtblNonCash = New DataTable
            With dtblNonCash
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With
            ' Both non-cash grids are summed on "Amount" into one table keyed by account code.
            Me.ps_InitializeSummaryNonCash(dgCFNonCash1, dtblNonCash, "Amount")
            Me.ps_InitializeSummaryNonCash(dgCFNonCash2, dtblNonCash, "Amount")


            'Non Cash Items In Income Statement
            dtblNCIAcqDisp = New DataTable
            With dtblNCIAcqDisp
                .Columns.Add("Fin_CashFlow_Extra_Code", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With
            ' All three grids are merged into one table keyed by their Code tag.
            Me.ps_InitializeSummaryNCIAcqDisp(dgMIAcqDisp, dtblNCIAcqDisp, "Amount")
            Me.ps_InitializeSummaryNCIAcqDisp(dgCFNCIPLTop, dtblNCIAcqDisp, "Amount")
            Me.ps_InitializeSummaryNCIAcqDisp(dgCFNCIPLBottom, dtblNCIAcqDisp, "Amount")

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' bIsGroup only chooses which column's Tag marks a row as filled: SubGroup when True, Entity
    ''' when False. The aggregation key is always the TransDesc tag. An exception stops the loop
    ''' silently, and rows already added stay in the table.
    ''' </summary>
    Private Sub ps_InitializeSummaryCFMV(ByRef bIsGroup As Boolean, ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef dtblCFMv As DataTable, ByRef sAmountColumnName As String)

        Dim lRow As Integer
        Dim lProductRow() As DataRow
        Dim lDataRow As DataRow
        Dim sDefaultColumn As String

        Try

            sDefaultColumn = ""
            If bIsGroup = True Then sDefaultColumn = "SubGroup" Else sDefaultColumn = "Entity"

            With dgDataGrid
                If .Rows.Count > 0 Then
                    For lRow = 0 To .Rows.Count - 1
                        ' A row whose SubGroup or Entity tag is empty is skipped entirely, so
                        ' blank entry rows add nothing.
                        If IsDBStrNull(.Rows(lRow).Cells(sDefaultColumn).Tag) <> "" Then
                            'Movement in Group Entity
                            lProductRow = dtblCFMv.Select("Fin_TransactionHeaderCode = '" & IsDBStrNull(.Rows(lRow).Cells("TransDesc").Tag) & "'")
                            ' The first amount seen for a key creates that key's row; later
                            ' amounts for the same key are added to it, so the table keeps at most
                            ' one row per key.
                            If lProductRow.Length = 0 Then
                                lDataRow = dtblCFMv.NewRow()
                                lDataRow("Fin_TransactionHeaderCode") = IsDBStrNull(.Rows(lRow).Cells("TransDesc").Tag)
                                lDataRow("Amount") = IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                                dtblCFMv.Rows.Add(lDataRow)
                            Else
                                ' The stored total sits in a String column, so it is read back
                                ' through IsDBNumberNull before adding. For example, a stored
                                ' "100" plus a cell value of 25 gives 125.
                                lProductRow(0)("Amount") = IsDBNumberNull(lProductRow(0)("Amount")) + IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                            End If
                        End If
                    Next lRow
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each filled row is checked on both sides. If the debit account's sub-category equals the
    ''' selected one, the credit account becomes the key and the amount is negated. If the credit
    ''' account's sub-category matches, the debit account becomes the key and the amount is kept
    ''' positive. A row where both sides match adds to both keys.
    ''' </summary>
    Private Sub ps_InitializeSummaryCFTrf(ByRef bIsGroup As Boolean, ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef dtblCFTrf As DataTable, ByRef cboSubCategory As FMerge_LookUp, ByRef sAmountColumnName As String)

        Dim lRow As Integer
        Dim lProductRow() As DataRow
        Dim lDataRow As DataRow
        Dim sDefaultColumn As String
        Dim sSubCategoryCode As String
        Dim sTemp As String

        Try

            'Transfer from different account
            sDefaultColumn = ""
            If bIsGroup = True Then sDefaultColumn = "SubGroup" Else sDefaultColumn = "Entity"

            With dgDataGrid
                If .Rows.Count > 0 Then
                    For lRow = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(lRow).Cells(sDefaultColumn).Tag) <> "" Then
                            ' The selected sub-category is read again for every row; it has the
                            ' same value throughout the loop.
                            sSubCategoryCode = cboSubCategory.Text("Fin_SubCategoryCode")

                            If IsDBStrNull(.Rows(lRow).Cells("DrAccCode").Tag) <> "" Then
                                sTemp = pf_RetrieveSubCategoryCode(.Rows(lRow).Cells("DrAccCode").Tag)
                                ' An empty result from pf_RetrieveSubCategoryCode means no
                                ' sub-category was found, so this side of the row is ignored.
                                If sTemp <> "" Then
                                    If sTemp = sSubCategoryCode Then
                                        lProductRow = dtblCFTrf.Select("Fin_COA_Code = '" & IsDBStrNull(.Rows(lRow).Cells("CrAccCode").Tag) & "'")
                                        If lProductRow.Length = 0 Then
                                            lDataRow = dtblCFTrf.NewRow()
                                            lDataRow("Fin_COA_Code") = IsDBStrNull(.Rows(lRow).Cells("CrAccCode").Tag)
                                            ' Negated because money leaves the counter account.
                                            ' For example, DrAcc A in the selected sub-category,
                                            ' CrAcc B and an amount of 200 record B as -200.
                                            lDataRow("Amount") = IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value) * -1
                                            dtblCFTrf.Rows.Add(lDataRow)
                                        Else
                                            lProductRow(0)("Amount") = IsDBNumberNull(lProductRow(0)("Amount")) + (IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value) * -1)
                                        End If
                                    End If
                                End If
                            End If

                            If IsDBStrNull(.Rows(lRow).Cells("CrAccCode").Tag) <> "" Then
                                sTemp = pf_RetrieveSubCategoryCode(.Rows(lRow).Cells("CrAccCode").Tag)
                                If sTemp <> "" Then
                                    If sTemp = sSubCategoryCode Then
                                        ' This is the mirror case. For example, CrAcc A in the
                                        ' selected sub-category, DrAcc C and an amount of 200
                                        ' record C as +200.
                                        lProductRow = dtblCFTrf.Select("Fin_COA_Code = '" & IsDBStrNull(.Rows(lRow).Cells("DrAccCode").Tag) & "'")
                                        If lProductRow.Length = 0 Then
                                            lDataRow = dtblCFTrf.NewRow()
                                            lDataRow("Fin_COA_Code") = IsDBStrNull(.Rows(lRow).Cells("DrAccCode").Tag)
                                            lDataRow("Amount") = IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                                            dtblCFTrf.Rows.Add(lDataRow)
                                        Else
                                            lProductRow(0)("Amount") = IsDBNumberNull(lProductRow(0)("Amount")) + IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                                        End If
                                    End If
                                End If
                            End If


                        End If
                    Next lRow
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sums each filled row's amount per account code taken from the AccCode tag. Rows with an
    ''' empty AccCode tag are skipped.
    ''' </summary>
    Private Sub ps_InitializeSummaryNonCash(ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef dtblNonCash As DataTable, ByRef sAmountColumnName As String)

        Dim lRow As Integer
        Dim lProductRow() As DataRow
        Dim lDataRow As DataRow

        Try

            With dgDataGrid
                If .Rows.Count > 0 Then
                    For lRow = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(lRow).Cells("AccCode").Tag) <> "" Then
                            lProductRow = dtblNonCash.Select("Fin_COA_Code = '" & IsDBStrNull(.Rows(lRow).Cells("AccCode").Tag) & "'")
                            If lProductRow.Length = 0 Then
                                lDataRow = dtblNonCash.NewRow()
                                lDataRow("Fin_COA_Code") = IsDBStrNull(.Rows(lRow).Cells("AccCode").Tag)
                                lDataRow("Amount") = IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                                dtblNonCash.Rows.Add(lDataRow)
                            Else
                                lProductRow(0)("Amount") = IsDBNumberNull(lProductRow(0)("Amount")) + IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                            End If
                        End If
                    Next lRow
                End If
            End With

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Sums each row's amount per extra cash flow code taken from the Code column's Tag. Rows with
    ''' an empty code are skipped.
    ''' </summary>
    Private Sub ps_InitializeSummaryNCIAcqDisp(ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef dtblNCIAcqDisp As DataTable, ByRef sAmountColumnName As String)

        Dim lRow As Integer
        Dim lProductRow() As DataRow
        Dim lDataRow As DataRow

        Try

            With dgDataGrid
                If .Rows.Count > 0 Then
                    For lRow = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(lRow).Cells("Code").Tag) <> "" Then
                            lProductRow = dtblNCIAcqDisp.Select("Fin_CashFlow_Extra_Code = '" & IsDBStrNull(.Rows(lRow).Cells("Code").Tag) & "'")
                            If lProductRow.Length = 0 Then
                                lDataRow = dtblNCIAcqDisp.NewRow()
                                lDataRow("Fin_CashFlow_Extra_Code") = IsDBStrNull(.Rows(lRow).Cells("Code").Tag)
                                lDataRow("Amount") = IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                                dtblNCIAcqDisp.Rows.Add(lDataRow)
                            Else
                                lProductRow(0)("Amount") = IsDBNumberNull(lProductRow(0)("Amount")) + IsDBNumberNull(.Rows(lRow).Cells(sAmountColumnName).Value)
                            End If
                        End If
                    Next lRow
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

#End Region


#Region "Check Working Result exist Or Not"

    ''' <summary>
    ''' Checks template rows in this order: the selected subgroup with entity 0; then the selected
    ''' entity with subgroup 0; then the entity code stored as a subgroup; finally the group-level
    ''' code. The first query that returns any row ends the search with True, so a more specific
    ''' template always takes precedence over the group fallback.
    ''' </summary>
    Public Function gf_IsGotCashFlowTemplate(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As Boolean

        Dim sSQL As String
        Dim lDataSet As DataSet
        Dim sSubCategoryCode As String
        Dim sGroupCode As String

        Try

            gf_IsGotCashFlowTemplate = False
            sSQL = ""
            ' Defaults to "0" so that, if the lookup below returns no row, the last query matches
            ' templates whose SubGroup_Code is 0 or NULL.
            sGroupCode = "0"

            lDataSet = New DataSet
            sSubCategoryCode = cboSubCategory.Text("Fin_SubCategoryCode")

            ' The group-level key is the smallest entity main code among the group's entities that
            ' have detail rows.
            sSQL = "SELECT MIN(A.Fin_Entity_Main_Code) FROM M_Entity_Main A WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                "WHERE Group_Code = '" & GroupId & "'"

            lDataSet = gf_ExecuteDataset(sSQL)

            'Get Group Code
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sGroupCode = IsDBStrNull(.Rows(0)(0))
                        End If
                    End With
                End If
            End With


            If cboGroup.Text.Trim <> "" Then

                sSQL = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND " & _
                    "      ISNULL(SubGroup_Code,0) = '" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND ISNULL(Entity_Code,0) = 0 AND " & _
                    "      Fin_SubCategoryCode = '" & Replace(sSubCategoryCode, "'", "''") & "'"

                ' The previous result is disposed before each new query replaces lDataSet.
                lDataSet.Dispose()
                lDataSet = gf_ExecuteDataset(sSQL)

                gf_IsGotCashFlowTemplate = gf_IsGotCashFlowTemplate_Detail(lDataSet)

                ' The early exit means later, broader queries run only when this more specific one
                ' found nothing.
                If gf_IsGotCashFlowTemplate = True Then Exit Function

            End If


            If cboEntity.Text.Trim <> "" Then

                sSQL = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND " & _
                    "      ISNULL(SubGroup_Code,0) = 0 AND " & _
                    "      ISNULL(Entity_Code,0) = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                    "      Fin_SubCategoryCode = '" & Replace(sSubCategoryCode, "'", "''") & "'"

                lDataSet.Dispose()
                lDataSet = gf_ExecuteDataset(sSQL)

                gf_IsGotCashFlowTemplate = gf_IsGotCashFlowTemplate_Detail(lDataSet)

                If gf_IsGotCashFlowTemplate = True Then Exit Function


                ' The same entity code is tried again as a SubGroup_Code, so an entity selection
                ' can also match a template that was saved at subgroup level.
                sSQL = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND " & _
                    "      ISNULL(SubGroup_Code,0) = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND ISNULL(Entity_Code,0) = 0 AND " & _
                    "      Fin_SubCategoryCode = '" & Replace(sSubCategoryCode, "'", "''") & "'"

                lDataSet.Dispose()
                lDataSet = gf_ExecuteDataset(sSQL)

                gf_IsGotCashFlowTemplate = gf_IsGotCashFlowTemplate_Detail(lDataSet)

                If gf_IsGotCashFlowTemplate = True Then Exit Function

            End If


            ' This group-level fallback runs whatever the combo boxes hold, including when both
            ' are empty.
            sSQL = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & GroupId & "' AND " & _
                "      ISNULL(SubGroup_Code,0) = '" & Replace(sGroupCode, "'", "''") & "' AND " & _
                "      ISNULL(Entity_Code,0) = 0 AND " & _
                "      Fin_SubCategoryCode = '" & Replace(sSubCategoryCode, "'", "''") & "'"

            lDataSet.Dispose()
            lDataSet = gf_ExecuteDataset(sSQL)

            gf_IsGotCashFlowTemplate = gf_IsGotCashFlowTemplate_Detail(lDataSet)

            ' When no query matched, the function keeps the False from this last check.
            If gf_IsGotCashFlowTemplate = True Then Exit Function


        Catch ex As Exception
            gf_IsGotCashFlowTemplate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the first table holds at least one row. A Nothing dataset throws
    ''' inside the With block and is caught, giving False.
    ''' </summary>
    Public Function gf_IsGotCashFlowTemplate_Detail(ByRef lDataSet As DataSet) As Boolean

        Try
            gf_IsGotCashFlowTemplate_Detail = False

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_IsGotCashFlowTemplate_Detail = False
        End Try

    End Function

    Public Function gf_RetrieveFinCashFlowWorkingCode(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As String

        Dim lDataSet As DataSet
        Dim sSQL As String
        Dim sSelectGroupCode, sSelectEntityCode As String

        Try
            gf_RetrieveFinCashFlowWorkingCode = ""

            sSQL = ""
            sSelectGroupCode = ""
            ' An unselected group is matched as an empty SubGroupCode, and an unselected entity as
            ' '0'. Only rows stored with those exact values can be found for a level with no
            ' selection.
            sSelectEntityCode = "0"

            lDataSet = New DataSet

            If cboGroup.Text.Trim <> "" Then sSelectGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
            If cboEntity.Text.Trim <> "" Then sSelectEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

            sSQL = "SELECT Fin_CashFlow_Working_Code FROM Trx_CashFlow_Working_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND " & _
                    "      SubGroupCode = '" & Replace(sSelectGroupCode, "'", "''") & "' AND " & _
                    "      EntityCode = '" & Replace(sSelectEntityCode, "'", "''") & "' AND " & _
                    "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                    "      Fin_SubCategoryCode = '" & Replace(cboSubCategory.Text("Fin_SubCategoryCode"), "'", "''") & "'"

            lDataSet = gf_ExecuteDataset(sSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several workings match, only the first returned row's code is
                            ' used; no match leaves the result as "".
                            gf_RetrieveFinCashFlowWorkingCode = .Rows(0).Item("Fin_CashFlow_Working_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveFinCashFlowWorkingCode = ""
        End Try

    End Function

#End Region


End Class
