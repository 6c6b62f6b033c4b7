' Fills the chart-of-account level grids (Level 2, 3 and 4) and a mapping-detail grid from
' DataTables, and hides rows whose chosen amounts are zero. Each level loader sorts its table by
' the level's display code, copies every row into the grid by index, and stores the matching Fin
' code in the code and description cells' Tag. Level 3 and Level 4 rows also carry their parent
' level's Fin code in a cell. The mapping-detail loader looks up one row per level by Fin code and
' lists them in the order Level 2, 3, 4. Every method sends exceptions to
' gclsError.gf_ErrorHandler instead of letting them reach the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class clsTrxCompareTool
    Inherits clsData

#Region "DGV ROWS FILTER"
#Region "Initialize DGV"
#Region "LEVEL 2"
    '// gf_InitializeDGVL2 - Initiate data to DGV Level 2
    Public Function gf_InitializeDGVL2(ByRef dgvLevel2 As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dtblL2 As DataTable) _
                                       As Boolean
        Try
            Dim dtblListL2 As New DataTable

            dtblListL2 = dtblL2.Clone

            ' The DataView sorts the rows, and ToTable turns them into a new table in that order,
            ' so the grid rows follow the code order and not the order of dtblL2.
            Dim view As New DataView(dtblL2)
            view.Sort = "COA_LevelTwo_Code"
            dtblListL2 = view.ToTable("")


            With dtblListL2
                ' When the sorted table is empty the grid is not cleared, so any rows from an
                ' earlier load stay on screen.
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    dgvLevel2.Rows.Clear()
                    ' Adds all rows in one call, then fills them by index, so grid row i matches
                    ' sorted table row i.
                    dgvLevel2.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        dgvLevel2.Rows(i).Cells("COA_LevelTwo_Code").Value = IsDBStrNull(.Rows(i).Item("COA_LevelTwo_Code"))
                        ' Both the code cell and the description cell keep Fin_COA_LevelTwo_Code
                        ' in their Tag, so a click on either cell can find the Fin code.
                        dgvLevel2.Rows(i).Cells("COA_LevelTwo_Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelTwo_Code"))

                        dgvLevel2.Rows(i).Cells("Level2").Value = IsDBStrNull(.Rows(i).Item("Level2"))
                        dgvLevel2.Rows(i).Cells("Level2").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelTwo_Code"))

                        dgvLevel2.Rows(i).Cells("L2Amount").Value = IsDBStrNull(.Rows(i).Item("L2Amt"))
                        dgvLevel2.Rows(i).Cells("ExpResult").Value = IsDBStrNull(.Rows(i).Item("ExpAmt"))
                        ' ExpResult starts read-only on every row and is unlocked below only where
                        ' the row's Edit flag is True.
                        dgvLevel2.Rows(i).Cells("ExpResult").ReadOnly = True
                        dgvLevel2.Rows(i).Cells("Edit").Value = .Rows(i).Item("Edit")
                        ' With Option Strict Off, the Edit object is compared with True
                        ' late-bound. Editable rows get a white ExpResult cell and an editable
                        ' Same cell.
                        If .Rows(i).Item("Edit") = True Then
                            dgvLevel2.Rows(i).Cells("ExpResult").ReadOnly = False
                            dgvLevel2.Rows(i).Cells("ExpResult").Style.BackColor = Color.White
                            dgvLevel2.Rows(i).Cells("Same").ReadOnly = False

                        End If
                        dgvLevel2.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Var"))
                        dgvLevel2.Rows(i).Cells("Adj").Value = IsDBStrNull(.Rows(i).Item("Adj"))
                        dgvLevel2.Rows(i).Cells("NetVar").Value = IsDBStrNull(.Rows(i).Item("NetVar"))
                    Next
                End If
            End With

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Shows every row of an account grid, then hides each row where any checked filter finds a
    ''' zero. The filters cover the level amount, ExpResult, Var and NetVar. The filters work as OR.
    ''' For example, with both the Var and NetVar boxes checked, a row with Var 0 and NetVar 5 is
    ''' hidden. After filtering, the grid scrolls back to the saved row index.
    ''' </summary>
    Public Function gf_InitializeDGVAccountRowVisible(ByRef dgvAccount As DrateTix.FMerge_DataGridViewEntry, _
                                                       ByRef chkHideVarZero As CheckBox, _
                                                       ByRef chkHideNetVarZero As CheckBox, _
                                                       ByRef chkExpValueZero As CheckBox, _
                                                       ByRef iAccountDGVSelectRowIndex As Integer, _
                                                       ByRef iLevel As Integer, _
                                                       ByRef chkLevelAmt As CheckBox) _
                                                       As Boolean

        Try

            With dgvAccount
                Dim i As Integer
                If .Rows.Count > 0 Then
                    Dim strLevelAmt As String
                    For i = 0 To .Rows.Count - 1
                        ' Each row is made visible first, so unchecking a box brings back rows
                        ' that an earlier call hid.
                        .Rows(i).Visible = True
                        If chkLevelAmt.Checked = True Then
                            strLevelAmt = ""
                            ' iLevel picks the amount column for the grid's level. For any level
                            ' other than 2, 3 or 4 the name stays empty, so the cell lookup fails
                            ' and the error handler reports it.
                            Select Case iLevel
                                Case 2
                                    strLevelAmt = "L2Amount"
                                Case 3
                                    strLevelAmt = "L3Amount"
                                Case 4
                                    strLevelAmt = "L4Amount"
                            End Select
                            ' A row is hidden when IsDBNumberNull returns 0 for the chosen level
                            ' amount column.
                            If IsDBNumberNull(.Rows(i).Cells(strLevelAmt).Value) = 0 Then
                                .Rows(i).Visible = False

                            End If
                        End If
                        If chkExpValueZero.Checked = True Then
                            If IsDBNumberNull(.Rows(i).Cells("ExpResult").Value) = 0 Then
                                .Rows(i).Visible = False
                            End If
                        End If

                        If chkHideVarZero.Checked = True Then
                            If IsDBNumberNull(.Rows(i).Cells("Var").Value) = 0 Then
                                .Rows(i).Visible = False
                            End If
                        End If
                        If chkHideNetVarZero.Checked = True Then
                            If IsDBNumberNull(.Rows(i).Cells("NetVar").Value) = 0 Then
                                .Rows(i).Visible = False
                            End If

                        End If
                    Next
                End If

                ' -1 means no row was selected, so no scroll is done. Any other value is passed to
                ' the shared scroll helper to bring that row back into view.
                If iAccountDGVSelectRowIndex <> -1 Then
                    pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvAccount, iAccountDGVSelectRowIndex)
                End If


            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "LEVEL 3"
    '// gf_InitializeDGVL3 - Initiate data to DGV Level 3
    Public Function gf_InitializeDGVL3(ByRef dgvLevel3 As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dtblL3 As DataTable) _
                                       As Boolean
        Try
            Dim dtblListL3 As New DataTable

            dtblListL3 = dtblL3.Clone

            Dim view As New DataView(dtblL3)
            view.Sort = "COA_LevelThree_Code"
            ' The sorted copy sets the grid row order. dtblL3 itself is not reordered.
            dtblListL3 = view.ToTable("")


            With dtblListL3
                ' An empty table leaves the grid's earlier rows in place.
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    dgvLevel3.Rows.Clear()
                    dgvLevel3.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        dgvLevel3.Rows(i).Cells("COA_LevelThree_Code").Value = IsDBStrNull(.Rows(i).Item("COA_LevelThree_Code"))
                        ' The code and description cells both carry Fin_COA_LevelThree_Code in
                        ' Tag.
                        dgvLevel3.Rows(i).Cells("COA_LevelThree_Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))

                        dgvLevel3.Rows(i).Cells("Level3").Value = IsDBStrNull(.Rows(i).Item("Level3"))
                        dgvLevel3.Rows(i).Cells("Level3").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))

                        dgvLevel3.Rows(i).Cells("L3Amount").Value = IsDBStrNull(.Rows(i).Item("L3Amt"))
                        dgvLevel3.Rows(i).Cells("ExpResult").Value = IsDBStrNull(.Rows(i).Item("ExpAmt"))
                        ' ExpResult is locked by default and opened, with a white background, only
                        ' for rows whose Edit value is True.
                        dgvLevel3.Rows(i).Cells("ExpResult").ReadOnly = True
                        dgvLevel3.Rows(i).Cells("Edit").Value = .Rows(i).Item("Edit")
                        If .Rows(i).Item("Edit") = True Then
                            dgvLevel3.Rows(i).Cells("ExpResult").ReadOnly = False
                            dgvLevel3.Rows(i).Cells("ExpResult").Style.BackColor = Color.White
                            dgvLevel3.Rows(i).Cells("Same").ReadOnly = False

                        End If
                        dgvLevel3.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Var"))
                        dgvLevel3.Rows(i).Cells("Adj").Value = IsDBStrNull(.Rows(i).Item("Adj"))
                        dgvLevel3.Rows(i).Cells("NetVar").Value = IsDBStrNull(.Rows(i).Item("NetVar"))
                        ' Stores the parent Level 2 Fin code in a visible cell, which ties each
                        ' Level 3 row to a Level 2 row.
                        dgvLevel3.Rows(i).Cells("Fin_COA_LevelTwo_Code").Value = IsDBStrNull(.Rows(i).Item("Fin_COA_LevelTwo_Code"))
                    Next
                End If
            End With

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "LEVEL 4"
    '// gf_InitializeDGVL4 - Initiate data to DGV Level 4
    Public Function gf_InitializeDGVL4(ByRef dgvLevel4 As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dtblL4 As DataTable) _
                                       As Boolean
        Try
            Dim dtblListL4 As New DataTable

            dtblListL4 = dtblL4.Clone

            Dim view As New DataView(dtblL4)
            view.Sort = "COA_Code"
            dtblListL4 = view.ToTable("")


            With dtblListL4
                ' Nothing is cleared when the sorted table has no rows.
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    dgvLevel4.Rows.Clear()
                    dgvLevel4.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        dgvLevel4.Rows(i).Cells("COA_Code").Value = IsDBStrNull(.Rows(i).Item("COA_Code"))
                        ' COA_Code and Level4 both keep Fin_COA_Code in Tag.
                        dgvLevel4.Rows(i).Cells("COA_Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_Code"))

                        dgvLevel4.Rows(i).Cells("Level4").Value = IsDBStrNull(.Rows(i).Item("Level4"))
                        dgvLevel4.Rows(i).Cells("Level4").Tag = IsDBStrNull(.Rows(i).Item("Fin_COA_Code"))

                        dgvLevel4.Rows(i).Cells("L4Amount").Value = IsDBStrNull(.Rows(i).Item("L4Amt"))
                        dgvLevel4.Rows(i).Cells("ExpResult").Value = IsDBStrNull(.Rows(i).Item("ExpAmt"))
                        dgvLevel4.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Var"))
                        dgvLevel4.Rows(i).Cells("Adj").Value = IsDBStrNull(.Rows(i).Item("Adj"))
                        dgvLevel4.Rows(i).Cells("NetVar").Value = IsDBStrNull(.Rows(i).Item("NetVar"))
                        ' Holds the parent Level 3 Fin code, which ties each account row to its
                        ' Level 3 group.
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

#End Region

#Region "LOAD DATA INTO LEVEL 3"

    ''' <summary>
    ''' Builds the mapping-detail grid for one account. It shows up to three rows, for its Level 2,
    ''' Level 3 and Level 4 entries, each found by Fin code in the matching level table. A level
    ''' whose code matches nothing is left out. For example, if the Level 3 lookup finds no row, the
    ''' grid shows only the Level 2 and Level 4 rows.
    ''' </summary>
    Public Sub gs_InitializeDGVMappingDetailData(ByRef sFin_COA_Code As String, _
                                      ByRef sFin_COA_LevelThree_Code As String, _
                                      ByRef sFin_COA_LevelTwo_Code As String, _
                                      ByRef dtblL4 As DataTable, _
                                      ByRef dtblL3 As DataTable, _
                                      ByRef dtblL2 As DataTable, _
                                      ByRef dgvMappingDetail As DrateTix.FMerge_DataGridViewEntry)


        Try

            ' Nothing is done, not even clearing the grid, unless a Level 4 Fin code is given.
            If sFin_COA_Code <> "" Then
                Dim dtbl As New DataTable
                ' All columns are strings because the amounts are stored as already-formatted text
                ' and not as numbers.
                With dtbl
                    .Columns.Add("AccLevel", GetType(String))
                    .Columns.Add("Level", GetType(String))
                    .Columns.Add("Fin_Code", GetType(String))
                    .Columns.Add("Code", GetType(String))
                    .Columns.Add("Description", GetType(String))
                    .Columns.Add("TBAmt", GetType(String))
                    .Columns.Add("ExpAmt", GetType(String))
                    .Columns.Add("Var", GetType(String))
                End With

                If dtblL2.Rows.Count > 0 Then
                    ' The Fin code is placed inside quotes in a DataTable.Select filter. Only the
                    ' first matching row is used.
                    Dim Row2() As DataRow = dtblL2.Select("Fin_COA_LevelTwo_Code = '" & sFin_COA_LevelTwo_Code & "'")
                    If Row2.Length > 0 Then
                        With dtbl.NewRow
                            ' AccLevel holds the label shown in the grid. Level holds the level
                            ' digit, which later goes into the AccLevel cell's Tag.
                            .Item("AccLevel") = "Level 2"
                            .Item("Level") = "2"
                            .Item("Fin_Code") = sFin_COA_LevelTwo_Code
                            .Item("Code") = Row2(0).Item("COA_LevelTwo_Code")
                            .Item("Description") = Row2(0).Item("Level2")

                            ' The amounts go through IsDBNumberNull and then FormatNumber, which
                            ' formats them with the regional number settings.
                            .Item("TBAmt") = FormatNumber(IsDBNumberNull(Row2(0).Item("L2Amt")))
                            .Item("ExpAmt") = FormatNumber(IsDBNumberNull(Row2(0).Item("ExpAmt")))
                            .Item("Var") = FormatNumber(IsDBNumberNull(Row2(0).Item("Var")))

                            ' The values are copied in through ItemArray. The row built by NewRow
                            ' is never added itself.
                            dtbl.Rows.Add(.ItemArray)
                        End With
                    End If
                End If
                If dtblL3.Rows.Count > 0 Then
                    ' The Level 3 row is matched on Fin_COA_LevelThree_Code and added after the
                    ' Level 2 row, so the levels appear from top to bottom.
                    Dim Row3() As DataRow = dtblL3.Select("Fin_COA_LevelThree_Code = '" & sFin_COA_LevelThree_Code & "'")
                    If Row3.Length > 0 Then
                        With dtbl.NewRow
                            .Item("AccLevel") = "Level 3"
                            .Item("Level") = "3"
                            .Item("Fin_Code") = sFin_COA_LevelThree_Code
                            .Item("Code") = Row3(0).Item("COA_LevelThree_Code")
                            .Item("Description") = Row3(0).Item("Level3")

                            .Item("TBAmt") = FormatNumber(IsDBNumberNull(Row3(0).Item("L3Amt")))
                            .Item("ExpAmt") = FormatNumber(IsDBNumberNull(Row3(0).Item("ExpAmt")))
                            .Item("Var") = FormatNumber(IsDBNumberNull(Row3(0).Item("Var")))

                            dtbl.Rows.Add(.ItemArray)
                        End With
                    End If
                End If


                If dtblL4.Rows.Count > 0 Then
                    ' The Level 4 row is added last, and its display code comes from COA_Code.
                    Dim Row4() As DataRow = dtblL4.Select("Fin_COA_Code = '" & sFin_COA_Code & "'")
                    If Row4.Length > 0 Then
                        With dtbl.NewRow
                            .Item("AccLevel") = "Level 4"
                            .Item("Level") = "4"
                            .Item("Fin_Code") = sFin_COA_Code
                            .Item("Code") = Row4(0).Item("COA_Code")
                            .Item("Description") = Row4(0).Item("Level4")

                            .Item("TBAmt") = FormatNumber(IsDBNumberNull(Row4(0).Item("L4Amt")))
                            .Item("ExpAmt") = FormatNumber(IsDBNumberNull(Row4(0).Item("ExpAmt")))
                            .Item("Var") = FormatNumber(IsDBNumberNull(Row4(0).Item("Var")))
                            dtbl.Rows.Add(.ItemArray)
                        End With
                    End If
                End If
                ' If no level matched, dtbl is empty and the grid keeps its earlier contents.
                With dtbl
                    If .Rows.Count > 0 Then
                        dgvMappingDetail.Rows.Clear()
                        Dim i As Integer
                        ' Adds one grid row for each collected level row, then fills them by index
                        ' in the order Level 2, 3, 4.
                        dgvMappingDetail.Rows.Add(.Rows.Count)
                        For i = 0 To .Rows.Count - 1
                            dgvMappingDetail.Rows(i).Cells("AccLevel").Value = IsDBStrNull(.Rows(i).Item("AccLevel"))
                            ' The AccLevel cell's Tag holds the level digit ("2", "3" or "4"). The
                            ' Code and Description cells' Tags hold that level's Fin code.
                            dgvMappingDetail.Rows(i).Cells("AccLevel").Tag = IsDBStrNull(.Rows(i).Item("Level"))
                            dgvMappingDetail.Rows(i).Cells("Code").Value = IsDBStrNull(.Rows(i).Item("Code"))
                            dgvMappingDetail.Rows(i).Cells("Code").Tag = IsDBStrNull(.Rows(i).Item("Fin_Code"))
                            dgvMappingDetail.Rows(i).Cells("Description").Value = IsDBStrNull(.Rows(i).Item("Description"))
                            dgvMappingDetail.Rows(i).Cells("Description").Tag = IsDBStrNull(.Rows(i).Item("Fin_Code"))
                            dgvMappingDetail.Rows(i).Cells("TBAmt").Value = IsDBStrNull(.Rows(i).Item("TBAmt"))
                            dgvMappingDetail.Rows(i).Cells("ExpResult").Value = IsDBStrNull(.Rows(i).Item("ExpAmt"))
                            dgvMappingDetail.Rows(i).Cells("Var").Value = IsDBStrNull(.Rows(i).Item("Var"))
                        Next
                    End If
                End With


            End If

        Catch ex As Exception
            ' Unlike the grid loaders above, this call passes no second argument to the error
            ' handler.
            gclsError.gf_ErrorHandler(ex)

        End Try


    End Sub

#End Region

End Class
