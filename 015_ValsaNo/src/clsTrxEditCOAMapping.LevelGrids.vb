' Loads and filters the account-mapping grids at chart-of-accounts levels 3 and 4, and builds a
' drill-down view that shows one account beside its parents. The level-3 and level-4 loaders sort
' a copy of their DataTable by the displayed code, then copy it row by row into a grid of matching
' size. The Fin_ key goes into the Tag of both the code and description cells, so the shown code
' and its key stay together. The visibility routine hides rows using amount columns chosen by
' level, then scrolls back to a remembered row. The detail routine walks up from a level-4 key
' through its level-3 and level-2 parents and lists all three from the top down.
Imports FMergeBusiness.clsExtended

Partial Public Class clsTrxEditCOAMapping
    Inherits FMergeBusiness.clsData

#Region "OBJECT"
#End Region

#Region "F5"

#Region "gf_InitializeDGVAccountRowVisible"
    ''' <summary>
    ''' Shows or hides each account-grid row based on two checkboxes, then restores the scroll
    ''' position; any exception goes to the shared error handler.
    ''' </summary>
    Public Function gf_InitializeDGVAccountRowVisible(ByRef dgvAccount As DrateTix.FMerge_DataGridViewEntry, _
                                                      ByRef chkHideNetVarZero As CheckBox, _
                                                      ByRef iAccountDGVSelectRowIndex As Integer, _
                                                      ByRef iLevel As Integer, _
                                                      ByRef chkVarZero As CheckBox) As Boolean
        Try
            With dgvAccount
                If .Rows.Count > 0 Then
                    Dim sTotalAmtColumnName As String

                    For i As Integer = 0 To .Rows.Count - 1
                        ' Every row is made visible before the filters run, so unticking a box
                        ' brings back the rows it had hidden.
                        .Rows(i).Visible = True
                        '----------1--------------------
                        sTotalAmtColumnName = ""
                        ' Only levels 2, 3 and 4 name a draft-amount column; for any other level
                        ' the name stays empty, and that cell lookup happens only when the
                        ' net-zero box is ticked.
                        Select Case iLevel
                            Case 2
                                sTotalAmtColumnName = "DraftL2Amount"
                            Case 3
                                sTotalAmtColumnName = "DraftL3Amount"
                            Case 4
                                sTotalAmtColumnName = "DraftL4Amount"
                        End Select
                        '----------2--------------------
                        If chkHideNetVarZero.Checked = True Then
                            ' A row is hidden only when all three amounts equal zero. With draft
                            ' 0, SysManAmt 0 and Var 0 the row is hidden; with draft 0, SysManAmt
                            ' 5 and Var -5 it stays visible.
                            If IsDBNumberNull(.Rows(i).Cells(sTotalAmtColumnName).Value) = 0 And _
                               IsDBNumberNull(.Rows(i).Cells("SysManAmt").Value) = 0 And _
                               IsDBNumberNull(.Rows(i).Cells("Var").Value) = 0 Then
                                .Rows(i).Visible = False
                            End If
                        End If
                        '----------2--------------------
                        If chkVarZero.Checked = True Then
                            ' This filter is independent of the first one. A row hidden by either
                            ' filter stays hidden, because nothing sets it visible again until the
                            ' next call.
                            If IsDBNumberNull(.Rows(i).Cells("Var").Value) = 0 Then
                                .Rows(i).Visible = False
                            End If
                        End If
                        '-------------------------------
                    Next
                End If
                ' -1 means no row is remembered. Otherwise the grid scrolls to the saved index
                ' after the visibility changes.
                If iAccountDGVSelectRowIndex <> -1 Then
                    pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvAccount, iAccountDGVSelectRowIndex)
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#End Region

#Region "F15"

#Region "gf_InitializeDGVL3"
    ''' <summary>
    ''' Fills the level-3 grid from dtblL3 in code order, leaving the caller's table untouched.
    ''' </summary>
    Public Function gf_InitializeDGVL3(ByRef dgvLevel3 As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dtblL3 As DataTable) As Boolean
        Try
            Dim dv As DataView
            Dim dtblL3_Sorted As New DataTable
            dtblL3_Sorted = dtblL3.Clone
            dv = New DataView(dtblL3)
            ' Sorts on the code shown to the user, not on the Fin_ key.
            dv.Sort = "COA_LevelThree_Code"
            ' ToTable copies the rows in sorted order into a new table, so the indexes of
            ' dtblL3_Sorted match the grid rows added below.
            dtblL3_Sorted = dv.ToTable("")
            With dtblL3_Sorted
                ' For an empty table the grid is not cleared and keeps whatever rows it already
                ' had.
                If .Rows.Count > 0 Then
                    dgvLevel3.Rows.Clear()
                    ' Adds all the blank rows in one call, then fills them by index.
                    dgvLevel3.Rows.Add(.Rows.Count)
                    For i As Integer = 0 To .Rows.Count - 1
                        dgvLevel3.Rows(i).Cells("COA_LevelThree_Code").Value = IsDBStrNull(.Rows(i).Item("COA_LevelThree_Code"))
                        ' Both the code and description cells carry the Fin_ key in their Tag, so
                        ' either cell identifies the row.
                        dgvLevel3.Rows(i).Cells("COA_LevelThree_Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))
                        dgvLevel3.Rows(i).Cells("Level3").Value = IsDBStrNull(.Rows(i).Item("Level3"))
                        dgvLevel3.Rows(i).Cells("Level3").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))
                        ' Amounts are copied as unformatted text, unlike the detail grid, which
                        ' formats them.
                        dgvLevel3.Rows(i).Cells("DraftL3Amount").Value = IsDBStrNull(.Rows(i).Item("DraftL3Amt"))
                        dgvLevel3.Rows(i).Cells("SysManAmt").Value = IsDBStrNull(.Rows(i).Item("SysManAmt"))
                        dgvLevel3.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Variance"))
                        ' Keeps the parent level-2 key in the row so the level-3 entry can be
                        ' traced back to level 2.
                        dgvLevel3.Rows(i).Cells("Fin_COA_LevelTwo_Code").Value = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelTwo_Code"))
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "gf_InitializeDGVL4"
    ''' <summary>
    ''' Fills the level-4 grid from dtblL4 in COA_Code order and unlocks the system/manual amount
    ''' only on rows flagged as editable.
    ''' </summary>
    Public Function gf_InitializeDGVL4(ByRef dgvLevel4 As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dtblL4 As DataTable) As Boolean
        Try
            Dim dv As DataView
            Dim dtblL4_Sorted As New DataTable
            dtblL4_Sorted = dtblL4.Clone
            dv = New DataView(dtblL4)
            dv.Sort = "COA_Code"
            dtblL4_Sorted = dv.ToTable("")
            With dtblL4_Sorted
                If .Rows.Count > 0 Then
                    dgvLevel4.Rows.Clear()
                    dgvLevel4.Rows.Add(.Rows.Count)
                    For i As Integer = 0 To .Rows.Count - 1
                        dgvLevel4.Rows(i).Cells("COA_Code").Value = IsDBStrNull(.Rows(i).Item("COA_Code"))
                        dgvLevel4.Rows(i).Cells("COA_Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_Code"))
                        dgvLevel4.Rows(i).Cells("Level4").Value = IsDBStrNull(.Rows(i).Item("Level4"))
                        dgvLevel4.Rows(i).Cells("Level4").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_Code"))
                        dgvLevel4.Rows(i).Cells("DraftL4Amount").Value = IsDBStrNull(.Rows(i).Item("DraftL4Amt"))
                        dgvLevel4.Rows(i).Cells("SysManAmt").Value = IsDBStrNull(.Rows(i).Item("SysManAmt"))

                        ' Each row starts read-only. The Edit flag from the source row decides
                        ' whether it opens up.
                        dgvLevel4.Rows(i).Cells("SysManAmt").ReadOnly = True
                        dgvLevel4.Rows(i).Cells("EditSysManAmt").Value = .Rows(i).Item("Edit")
                        ' An editable row gets a white SysManAmt cell and an unlocked Same cell.
                        ' Non-editable rows keep the grid's default style and lock state for Same.
                        If .Rows(i).Item("Edit") = True Then
                            dgvLevel4.Rows(i).Cells("SysManAmt").ReadOnly = False
                            dgvLevel4.Rows(i).Cells("SysManAmt").Style.BackColor = Color.White
                            dgvLevel4.Rows(i).Cells("Same").ReadOnly = False

                        End If

                        dgvLevel4.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Variance"))
                        ' Keeps the parent level-3 key so the level-4 entry can be linked to its
                        ' level-3 row.
                        dgvLevel4.Rows(i).Cells("Fin_COA_LevelThree_Code").Value = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#End Region

#Region "F20"

    'Presentation Management
#Region "gs_InitializeDGVMappingDetailData"
    ''' <summary>
    ''' Builds up to three detail rows for one level-4 key: the account, its level-3 parent and its
    ''' level-2 grandparent. Each level is looked up by Fin_ key in its own table.
    ''' </summary>
    Public Sub gs_InitializeDGVMappingDetailData(ByRef sFin_COA_Code As String, _
                                                 ByRef dtblL4 As DataTable, _
                                                 ByRef dtblL3 As DataTable, _
                                                 ByRef dtblL2 As DataTable, _
                                                 ByRef dgvMappingDetail As DrateTix.FMerge_DataGridViewEntry)
        Dim dtbl As DataTable
        Try
            ' An empty key does nothing, and the detail grid keeps its previous contents.
            If sFin_COA_Code <> "" Then
                dtbl = New DataTable
                Dim sELCode As String = ""
                Dim sEndCode As String = ""
                With dtbl
                    ' Every column is String because the amounts are stored as already formatted
                    ' text.
                    .Columns.Add("AccLevel", GetType(String))
                    .Columns.Add("Level", GetType(String))
                    .Columns.Add("Fin_Code", GetType(String))
                    .Columns.Add("Code", GetType(String))
                    .Columns.Add("Description", GetType(String))
                    .Columns.Add("DraftAmt", GetType(String))
                    .Columns.Add("SysManAmt", GetType(String))
                    .Columns.Add("Var", GetType(String))
                End With
                If dtblL4.Rows.Count > 0 Then
                    ' Only the first match is used. Its Fin_COA_LevelThree_Code is the parent key
                    ' for the next lookup.
                    Dim drA() As DataRow = dtblL4.Select("Fin_COA_Code = '" & sFin_COA_Code & "'")
                    If drA.Length > 0 Then
                        sELCode = drA(0).Item("Fin_COA_LevelThree_Code")
                    End If
                End If
                ' If no level-4 row matched, sELCode stays empty and the level-3 parent lookup is
                ' skipped.
                If sELCode <> "" Then
                    If dtblL3.Rows.Count > 0 Then
                        Dim drB() As DataRow = dtblL3.Select("Fin_COA_LevelThree_Code = '" & sELCode & "'")
                        If drB.Length > 0 Then
                            sEndCode = drB(0).Item("Fin_COA_LevelTwo_Code")
                        End If
                    End If
                End If
                If dtblL2.Rows.Count > 0 Then
                    ' This level-2 lookup runs whether or not a level-3 parent was found. A
                    ' level-2 row is added only when the filter matches something.
                    Dim drC() As DataRow = dtblL2.Select("Fin_COA_LevelTwo_Code = '" & sEndCode & "'")
                    If drC.Length > 0 Then
                        Dim drNewRow As DataRow
                        drNewRow = dtbl.NewRow
                        ' AccLevel holds the label shown to the user; Level holds the bare number
                        ' that later goes into the cell Tag.
                        drNewRow.Item("AccLevel") = "Level 2"
                        drNewRow.Item("Level") = "2"
                        drNewRow.Item("Fin_Code") = sEndCode
                        drNewRow.Item("Code") = drC(0).Item("COA_LevelTwo_Code")
                        drNewRow.Item("Description") = drC(0).Item("Level2")
                        ' Passing True as the digit count converts to -1, which tells FormatNumber
                        ' to use the regional default. With two default digits, 1234.5 becomes
                        ' "1,234.50".
                        drNewRow.Item("DraftAmt") = FormatNumber(IsDBNumberNull(drC(0).Item("DraftL2Amt")), True)
                        drNewRow.Item("SysManAmt") = FormatNumber(IsDBNumberNull(drC(0).Item("SysManAmt")), True)
                        drNewRow.Item("Var") = FormatNumber(IsDBNumberNull(drC(0).Item("Variance")), True)
                        ' Rows are added in the order level 2, then 3, then 4, so the grid reads
                        ' from the top of the hierarchy down.
                        dtbl.Rows.Add(drNewRow)
                    End If
                End If

                If dtblL3.Rows.Count > 0 Then
                    ' Repeats the level-3 lookup by sELCode to get the parent's own code,
                    ' description and amounts.
                    Dim drD() As DataRow = dtblL3.Select("Fin_COA_LevelThree_Code = '" & sELCode & "'")
                    If drD.Length > 0 Then
                        Dim drNewRow1 As DataRow
                        drNewRow1 = dtbl.NewRow
                        drNewRow1.Item("AccLevel") = "Level 3"
                        drNewRow1.Item("Level") = "3"
                        drNewRow1.Item("Fin_Code") = sELCode
                        drNewRow1.Item("Code") = drD(0).Item("COA_LevelThree_Code")
                        drNewRow1.Item("Description") = drD(0).Item("Level3")
                        drNewRow1.Item("DraftAmt") = FormatNumber(IsDBNumberNull(drD(0).Item("DraftL3Amt")), True)
                        drNewRow1.Item("SysManAmt") = FormatNumber(IsDBNumberNull(drD(0).Item("SysManAmt")), True)
                        drNewRow1.Item("Var") = FormatNumber(IsDBNumberNull(drD(0).Item("Variance")), True)
                        dtbl.Rows.Add(drNewRow1)
                    End If
                End If

                If dtblL4.Rows.Count > 0 Then
                    ' Repeats the first level-4 lookup to build the row for the selected account
                    ' itself.
                    Dim drE() As DataRow = dtblL4.Select("Fin_COA_Code = '" & sFin_COA_Code & "'")
                    If drE.Length > 0 Then
                        Dim drNewRow2 As DataRow
                        drNewRow2 = dtbl.NewRow
                        drNewRow2.Item("AccLevel") = "Level 4"
                        drNewRow2.Item("Level") = "4"
                        drNewRow2.Item("Fin_Code") = sFin_COA_Code
                        drNewRow2.Item("Code") = drE(0).Item("COA_Code")
                        drNewRow2.Item("Description") = drE(0).Item("Level4")
                        drNewRow2.Item("DraftAmt") = FormatNumber(IsDBNumberNull(drE(0).Item("DraftL4Amt")), True)
                        drNewRow2.Item("SysManAmt") = FormatNumber(IsDBNumberNull(drE(0).Item("SysManAmt")), True)
                        drNewRow2.Item("Var") = FormatNumber(IsDBNumberNull(drE(0).Item("Variance")), True)
                        dtbl.Rows.Add(drNewRow2)
                    End If
                End If
                With dtbl
                    ' The grid is cleared and refilled only when at least one level produced a
                    ' row. Otherwise the earlier detail stays on screen.
                    If .Rows.Count > 0 Then
                        dgvMappingDetail.Rows.Clear()
                        dgvMappingDetail.Rows.Add(.Rows.Count)
                        For i As Integer = 0 To .Rows.Count - 1
                            dgvMappingDetail.Rows(i).Cells("AccLevel").Value = IsDBStrNull(.Rows(i).Item("AccLevel"))
                            ' The numeric level goes into the AccLevel Tag, and the Fin_ key goes
                            ' into the Code and Description Tags, matching how the level grids
                            ' store their keys.
                            dgvMappingDetail.Rows(i).Cells("AccLevel").Tag = IsDBStrNull(.Rows(i).Item("Level"))
                            dgvMappingDetail.Rows(i).Cells("Code").Value = IsDBStrNull(.Rows(i).Item("Code"))
                            dgvMappingDetail.Rows(i).Cells("Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_Code"))
                            dgvMappingDetail.Rows(i).Cells("Description").Value = IsDBStrNull(.Rows(i).Item("Description"))
                            dgvMappingDetail.Rows(i).Cells("Description").Tag = IsDBStrNull(.Rows(i).Item("Fin_Code"))
                            dgvMappingDetail.Rows(i).Cells("DraftAmt").Value = IsDBStrNull(.Rows(i).Item("DraftAmt"))
                            dgvMappingDetail.Rows(i).Cells("SysManAmt").Value = IsDBStrNull(.Rows(i).Item("SysManAmt"))
                            dgvMappingDetail.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Var"))
                        Next
                    End If
                End With

            End If
        Catch ex As Exception
            ' Any exception from the lookups or from filling the grid is passed to the shared
            ' handler, and the sub returns without rethrowing.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
#End Region
#End Region

End Class
