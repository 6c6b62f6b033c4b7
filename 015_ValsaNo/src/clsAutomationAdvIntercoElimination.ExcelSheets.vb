' Fills the in-memory export DataSet lDSExport with the current intercompany elimination setup and
' its lookup lists, ready to be written out as Excel sheets. gf_InitializeExcelMain puts the
' form's header values into a single row. gf_InitializeExcelDetail copies qualifying grid rows
' into five detail tables. gf_InitializeExcelList reloads seven reference lists from the database
' for the current GroupId. Each method clears its target tables before refilling them, so a repeat
' call replaces rows instead of appending. Each returns True on success and False when any
' exception is caught, and rows added before the failure stay in place.
Imports System
Imports System.Windows.Forms
Imports FMergeBusiness.clsExtended
Imports System.Text.RegularExpressions
Imports DrateTix.clsExtend
Imports FMergeBusiness
Imports FMergeControl

Partial Public Class clsAutomationAdvIntercoElimination
    Inherits clsData

    ''' <summary>
    ''' Writes one row into the dtExportMain table of lDSExport. Checkbox states become "Y" or an
    ''' empty string, and text values are trimmed. The aggregate code goes into one of two columns
    ''' depending on chkIsGroup.
    ''' </summary>
    Private Function gf_InitializeExcelMain(ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef chkIsGroup As System.Windows.Forms.CheckBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef ChkRevenueReminder As System.Windows.Forms.CheckBox, ByRef chkRevenueSegment As System.Windows.Forms.CheckBox, ByRef chkRevenueAutoReversal As System.Windows.Forms.CheckBox, ByRef chkRevenueReclassType As System.Windows.Forms.CheckBox, ByRef ChkUnrealProfReminder As System.Windows.Forms.CheckBox, ByRef chkUnrealProfAutoReversal As System.Windows.Forms.CheckBox, ByRef chkUnrealProfReclassType As System.Windows.Forms.CheckBox, ByRef numTracehold As DrateTix.FMerge_NumberBox, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef txtRevRemarks As DrateTix.FMerge_TextBox, ByRef txtUPRemarks As DrateTix.FMerge_TextBox, ByRef chkRevenueEntitySegment As System.Windows.Forms.CheckBox) As Boolean
        Try
            ' The result is set to True up front, so any path that reaches the end reports
            ' success. Only the Catch block turns it to False.
            gf_InitializeExcelMain = True
            Dim dtRow As DataRow
            Dim dt As New DataTable
            With lDSExport
                ' If lDSExport has no tables, dt stays a new table with no columns. The first
                ' column assignment below then throws, and the method returns False.
                If .Tables.Count > 0 Then dt = .Tables(.Tables.IndexOf("dtExportMain"))
            End With
            ' Clearing the table first keeps the sheet at exactly one header row per call.
            dt.Rows.Clear()

            'String
            dtRow = dt.NewRow
            dtRow("Description") = txtIntercoDesc.Text.Trim
            dtRow("Group") = cboInvestingCo.Text.Trim
            ' Exactly one of the two aggregate columns carries the code. For example, with the box
            ' ticked and aggregate "AGG1", AggregateCode_Group is "AGG1" and AggregateCode_Entity
            ' is "". With the box unticked, the values swap.
            If chkIsGroup.Checked Then
                dtRow("AggregateCode_Group") = cboAggregate.Text.Trim
                dtRow("AggregateCode_Entity") = ""
            Else
                dtRow("AggregateCode_Group") = ""
                dtRow("AggregateCode_Entity") = cboAggregate.Text.Trim
            End If
            dtRow("SegmentAllocation") = cboAllocateSegment.Text.Trim

            'Number
            If numTracehold.Text.Trim <> "" Then
                ' Blank text exports as an empty string instead of going through the numeric
                ' helpers. Non-blank text is passed through IsDBNumberNull and then
                ' gf_NumBoxFormatNumber.
                dtRow("Threshold") = gf_NumBoxFormatNumber(IsDBNumberNull(numTracehold.Text))
            Else
                dtRow("Threshold") = ""
            End If

            dtRow("TaxRateCategory") = cboTaxRateCategory.Text.Trim
            ' Flags are written as "Y" when checked and as an empty string otherwise, never "N".
            ' The reclass-type boxes fill the RevAutoReversal2 and UPAutoReversal2 columns.
            If chkRevenueSegment.Checked Then dtRow("RevInterIntraSegment") = "Y" Else dtRow("RevInterIntraSegment") = ""
            If ChkRevenueReminder.Checked Then dtRow("RevReversalReminder") = "Y" Else dtRow("RevReversalReminder") = ""
            If chkRevenueAutoReversal.Checked Then dtRow("RevAutoReversal1") = "Y" Else dtRow("RevAutoReversal1") = ""
            If chkRevenueReclassType.Checked Then dtRow("RevAutoReversal2") = "Y" Else dtRow("RevAutoReversal2") = ""
            If ChkUnrealProfReminder.Checked Then dtRow("UPReversalReminder") = "Y" Else dtRow("UPReversalReminder") = ""
            If chkUnrealProfAutoReversal.Checked Then dtRow("UPAutoReversal1") = "Y" Else dtRow("UPAutoReversal1") = ""
            If chkUnrealProfReclassType.Checked Then dtRow("UPAutoReversal2") = "Y" Else dtRow("UPAutoReversal2") = ""
            dtRow("SegmentAllocationAdjVarCode") = cboSegmentAllocateVariance.Text.Trim
            dtRow("RevenueRemarks") = txtRevRemarks.Text.Trim
            dtRow("UnrealProfRemarks") = txtUPRemarks.Text.Trim
            If chkRevenueEntitySegment.Checked Then dtRow("RevenueEntitySegment") = "Y" Else dtRow("RevenueEntitySegment") = ""

            ' The row is added only after every column is set. If any assignment throws,
            ' dtExportMain is left empty.
            dt.Rows.Add(dtRow)

        Catch ex As Exception
            gf_InitializeExcelMain = False
        End Try
    End Function

    ''' <summary>
    ''' Fills five detail tables from the entry grids. Entity and inventory rows are exported only
    ''' when ticked in Select. Exclusion and percentage rows need both entity cells filled. Journal
    ''' rows need an account code.
    ''' </summary>
    Private Function gf_InitializeExcelDetail(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgvUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_InitializeExcelDetail = True
            Dim dtRow As DataRow
            Dim dtEntity As New DataTable
            Dim dtInventory As New DataTable
            Dim dtEntityInventoryExclusion As New DataTable
            Dim dtUserDefPercentage As New DataTable
            Dim dtAdjVarAcc As New DataTable

            ' The five tables are looked up by name. When lDSExport holds no tables, the locals
            ' stay as new column-less tables, so the first NewRow column assignment fails and the
            ' method returns False.
            With lDSExport
                If .Tables.Count > 0 Then
                    dtEntity = .Tables(.Tables.IndexOf("dtExportEntity"))
                    dtInventory = .Tables(.Tables.IndexOf("dtExportInventory"))
                    dtEntityInventoryExclusion = .Tables(.Tables.IndexOf("dtExportEntityInventoryExclusion"))
                    dtUserDefPercentage = .Tables(.Tables.IndexOf("dtExportUserDefPercentage"))
                    dtAdjVarAcc = .Tables(.Tables.IndexOf("dtExportAdjVarAcc"))
                End If
            End With

            ' All five tables are cleared before any grid is read. If one grid throws, the tables
            ' filled after it stay empty.
            dtEntity.Rows.Clear()
            dtInventory.Rows.Clear()
            dtEntityInventoryExclusion.Rows.Clear()
            dtUserDefPercentage.Rows.Clear()
            dtAdjVarAcc.Rows.Clear()

            Dim iCount As Integer
            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' Only rows whose Select cell is True are exported. Each entity row
                        ' carries just the grid's Description cell.
                        If .Rows(iCount).Cells("Select").Value = True Then
                            dtRow = dtEntity.NewRow
                            dtRow("Entity") = .Rows(iCount).Cells("Description").Value
                            dtEntity.Rows.Add(dtRow)
                        End If
                    Next
                End If
            End With

            With dgCOASelect
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' Selected inventory rows copy the grid's Code cell to Code and its
                        ' Description cell to Desc.
                        If .Rows(iCount).Cells("Select").Value = True Then
                            dtRow = dtInventory.NewRow
                            dtRow("Code") = .Rows(iCount).Cells("Code").Value
                            dtRow("Desc") = .Rows(iCount).Cells("Description").Value
                            dtInventory.Rows.Add(dtRow)
                        End If
                    Next
                End If
            End With

            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' A pair row counts only when both entity cells carry a non-empty Tag. The
                        ' Tag signals that a lookup value was picked, while the cell Value is what
                        ' gets written.
                        If IsDBStrNull(.Rows(iCount).Cells("EntityI").Tag) <> "" And IsDBStrNull(.Rows(iCount).Cells("EntityII").Tag) <> "" Then
                            dtRow = dtEntityInventoryExclusion.NewRow
                            If IsDBStrNull(.Rows(iCount).Cells("EntityI").Tag) <> "" Then
                                dtRow("EntityI") = .Rows(iCount).Cells("EntityI").Value
                            Else
                                dtRow("EntityI") = ""
                            End If
                            If IsDBStrNull(.Rows(iCount).Cells("EntityII").Tag) <> "" Then
                                dtRow("EntityII") = .Rows(iCount).Cells("EntityII").Value
                            Else
                                dtRow("EntityII") = ""
                            End If
                            ' A ticked Exclude cell marks the whole pair as excluded and leaves
                            ' Code and Desc blank. Otherwise ExcludeAll is empty, and the
                            ' inventory is copied only if InventoryCode has a Tag. For example,
                            ' pair A/B with Exclude unticked and a picked inventory exports
                            ' ExcludeAll "" plus that inventory's code and name.
                            If .Rows(iCount).Cells("Exclude").Value = True Then
                                dtRow("ExcludeAll") = "Y"
                                dtRow("Code") = ""
                                dtRow("Desc") = ""
                            Else
                                dtRow("ExcludeAll") = ""
                                If IsDBStrNull(.Rows(iCount).Cells("InventoryCode").Tag) <> "" Then
                                    dtRow("Code") = .Rows(iCount).Cells("InventoryCode").Value
                                    dtRow("Desc") = .Rows(iCount).Cells("Inventory").Value
                                Else
                                    dtRow("Code") = ""
                                    dtRow("Desc") = ""
                                End If
                            End If
                            dtEntityInventoryExclusion.Rows.Add(dtRow)
                        End If
                    Next
                End If
            End With

            With dgvUserDefinePercentage
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' The same filter as the exclusion grid applies here: both entity Tags
                        ' must be non-empty. The EntityI value becomes SellingEntity and the
                        ' EntityII value becomes BuyingEntity.
                        If IsDBStrNull(.Rows(iCount).Cells("EntityI").Tag) <> "" And IsDBStrNull(.Rows(iCount).Cells("EntityII").Tag) <> "" Then
                            dtRow = dtUserDefPercentage.NewRow
                            If IsDBStrNull(.Rows(iCount).Cells("EntityI").Tag) <> "" Then
                                dtRow("SellingEntity") = .Rows(iCount).Cells("EntityI").Value
                            Else
                                dtRow("SellingEntity") = ""
                            End If
                            If IsDBStrNull(.Rows(iCount).Cells("EntityII").Tag) <> "" Then
                                dtRow("BuyingEntity") = .Rows(iCount).Cells("EntityII").Value
                            Else
                                dtRow("BuyingEntity") = ""
                            End If
                            ' Percentage goes through IsDBNumberNull and gf_NumBoxFormatNumber,
                            ' the same pair used for Threshold in the main row.
                            dtRow("Percentage") = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iCount).Cells("Percentage").Value))
                            dtUserDefPercentage.Rows.Add(dtRow)
                        End If
                    Next
                End If
            End With

            With dgCOAJournal
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' Journal rows are kept only when AccountCode has a Tag. Debit and Credit
                        ' pass through IsDBNumberNull alone, without the formatter applied to
                        ' Percentage.
                        If IsDBStrNull(.Rows(iCount).Cells("AccountCode").Tag) <> "" Then
                            dtRow = dtAdjVarAcc.NewRow
                            dtRow("AccCode") = .Rows(iCount).Cells("AccountCode").Value
                            dtRow("AccDesc") = .Rows(iCount).Cells("AccountDesc").Value
                            dtRow("Debit") = IsDBNumberNull(.Rows(iCount).Cells("Debit").Value)
                            dtRow("Credit") = IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            dtAdjVarAcc.Rows.Add(dtRow)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Rows already added to earlier tables are kept when a later step fails.
            gf_InitializeExcelDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds seven export lookup tables by running one query per list against the current
    ''' GroupId. Each list table is cleared first and then filled from the first table of the
    ''' query's result.
    ''' </summary>
    Private Function gf_InitializeExcelList() As Boolean
        Try
            gf_InitializeExcelList = True
            Dim sSQL As String
            Dim dsTemp As New DataSet
            Dim dtRow As DataRow
            Dim dtSubGroupList As New DataTable
            Dim dtEntityList As New DataTable
            Dim dtSegmentList As New DataTable
            Dim dtSegmentAdjVarEntityList As New DataTable
            Dim dtEntityNameList As New DataTable
            Dim dtInventoryList As New DataTable
            Dim dtCOAList As New DataTable

            With lDSExport
                If .Tables.Count > 0 Then
                    ' This local reads dtExportActualEntityList. The next local, dtEntityNameList,
                    ' reads dtExportEntityList, so the two entity lists come from different
                    ' queries.
                    dtSubGroupList = .Tables(.Tables.IndexOf("dtExportSubGroupList"))
                    dtEntityList = .Tables(.Tables.IndexOf("dtExportActualEntityList"))
                    dtSegmentList = .Tables(.Tables.IndexOf("dtExportSegmentList"))
                    dtSegmentAdjVarEntityList = .Tables(.Tables.IndexOf("dtExportSegmentAdjVarEntityList"))
                    dtEntityNameList = .Tables(.Tables.IndexOf("dtExportEntityList"))
                    dtInventoryList = .Tables(.Tables.IndexOf("dtExportInventoryList"))
                    dtCOAList = .Tables(.Tables.IndexOf("dtExportCOAList"))
                End If
            End With

            dtSubGroupList.Rows.Clear()
            dtEntityList.Rows.Clear()
            dtSegmentList.Rows.Clear()
            dtSegmentAdjVarEntityList.Rows.Clear()
            dtEntityNameList.Rows.Clear()
            dtInventoryList.Rows.Clear()
            dtCOAList.Rows.Clear()

            ' Single quotes are doubled so the group id can sit inside the quoted SQL literals
            ' built by string concatenation below.
            Dim sGroupId As String = Replace(CStr(GroupId), "'", "''")

            'dtSubGroupList
            Dim intRDS As Integer
            ' The sub-group list joins entity details to their main entity, keeps only
            ' IsGroup='True' rows for this group, and sorts them by description.
            sSQL = "SELECT B.Description " & _
                   "FROM M_Entity_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Entity_Details B WITH (NOLOCK) " & _
                   "ON B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                   "WHERE Group_Code = '" & sGroupId & "' AND IsGroup='True' " & _
                   "ORDER BY B.Description"
            ' Only Tables(0) of the result is read. An empty result leaves the list table empty
            ' without raising an error.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtSubGroupList.NewRow
                                dtRow("SubGroup") = .Rows(intRDS).Item("Description")
                                dtSubGroupList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

            'dtEntityList
            sSQL = "SELECT Description " & _
                   "FROM M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = '" & sGroupId & "' " & _
                   "ORDER BY Description"
            ' Every M_Entity_Main description for the group is exported to the Entity column,
            ' sorted alphabetically.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtEntityList.NewRow
                                dtRow("Entity") = .Rows(intRDS).Item("Description")
                                dtEntityList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

            'dtSegmentList
            sSQL = "SELECT ParameterID, Description " & _
                   "FROM M_SystemParameter WITH (NOLOCK) " & _
                   "WHERE ParameterType = 'IntercoSegment' " & _
                   "ORDER BY ParameterID"
            ' Segment options come from system parameters of type IntercoSegment. They are sorted
            ' by ParameterID rather than by name, and only the Description is exported.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtSegmentList.NewRow
                                dtRow("SegmentAllocation") = .Rows(intRDS).Item("Description")
                                dtSegmentList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

            'dtSegmentAdjVarEntityList
            sSQL = ";WITH tblTemp(Type, Description) AS " & _
                   "    ( " & _
                   "        SELECT 0, Description " & _
                   "FROM M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = '" & sGroupId & "' " & _
                   "        UNION ALL " & _
                   "        SELECT 1, Description " & _
                   "FROM M_Industries WITH (NOLOCK) " & _
                   "        WHERE GroupCode = '" & sGroupId & "' AND IndustriesCode = 'ADJ' " & _
                   "    ) " & _
                   "SELECT * " & _
                   "FROM tblTemp " & _
                   "ORDER BY Type, Description"
            ' The CTE combines the group's entities, tagged Type 0, with ADJ industry rows, tagged
            ' Type 1. Ordering by Type puts every entity ahead of every adjustment entry, with
            ' each block sorted alphabetically. For example, entities "Beta" and "Alpha" plus ADJ
            ' "Adj Ind" come out as Alpha, Beta, Adj Ind.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtExportSegmentAdjVarEntityList.NewRow
                                dtRow("Entity") = .Rows(intRDS).Item("Description")
                                dtExportSegmentAdjVarEntityList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

            'dtEntityNameList
            sSQL = "SELECT Description, 0 AS EntityReference " & _
                    "FROM M_Entity_Main WITH (NOLOCK) " & _
                    "WHERE Group_Code = '" & sGroupId & "' " & _
                    "UNION ALL " & _
                    "SELECT Description, 1 AS EntityReference " & _
                    "FROM M_EntityReference WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & sGroupId & "'"
            ' Entity names from M_Entity_Main get EntityReference 0, and names from
            ' M_EntityReference get 1, so the sheet can tell the two sources apart. The query has
            ' no ORDER BY, so row order is whatever the server returns.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtEntityNameList.NewRow
                                dtRow("Entity") = .Rows(intRDS).Item("Description")
                                ' EntityReference is copied alongside the name, so this is the
                                ' only list table filled with two data columns from a source flag.
                                dtRow("EntityReference") = .Rows(intRDS).Item("EntityReference")
                                dtEntityNameList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

            'dtInventoryList
            sSQL = "SELECT Code, Description " & _
                   "FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & sGroupId & "' " & _
                   "ORDER BY Code"
            ' Inventory codes and descriptions for the group are sorted by Code and written to
            ' Code and Desc.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtInventoryList.NewRow
                                dtRow("Code") = .Rows(intRDS).Item("Code")
                                dtRow("Desc") = .Rows(intRDS).Item("Description")
                                dtInventoryList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

            'dtCOAList
            sSQL = "SELECT COA_Code, A.Description " & _
                   "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                   "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                   "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                   "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                   "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                   "WHERE A.GroupCode = '" & sGroupId & "' AND " & _
                   "      (COA_LevelOne_Code < 50 OR (COA_LevelOne_Code > 59 AND COA_Level_Code NOT IN (97, 98))) " & _
                   "ORDER BY COA_Code"
            ' Chart-of-account rows are kept when the level-one code is below 50, or above 59 with
            ' a level code other than 97 or 98. For example, level-one 45 is kept, 55 is dropped,
            ' 60 with level 97 is dropped, and 60 with level 10 is kept.
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRDS = 0 To .Rows.Count - 1
                                dtRow = dtCOAList.NewRow
                                ' COA_Code and Description are written to AccCode and AccDesc, the
                                ' same column names the journal detail table uses.
                                dtRow("AccCode") = .Rows(intRDS).Item("COA_Code")
                                dtRow("AccDesc") = .Rows(intRDS).Item("Description")
                                dtCOAList.Rows.Add(dtRow)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any failure, whether in a query or a row assignment, returns False. Lists filled
            ' before the failure keep their rows.
            gf_InitializeExcelList = False
        End Try
    End Function
End Class
