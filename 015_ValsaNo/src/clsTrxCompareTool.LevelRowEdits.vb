' Recomputes adjustment and net-variance figures in a three-level chart-of-accounts hierarchy
' after a row is edited in one of three grids. Each public row-edit method copies the edited grid
' row into its DataTable row and refreshes the rows above or below it that depend on it. A
' level-two edit refreshes its level-three and level-four descendants. A level-three edit
' refreshes its level-four children and its level-two parent. A level-four edit rolls up through
' gs_DTBLL3_RowEdit and then gs_DTBLL2_RowEdit, in that order, because each level sums the ExpAmt
' of the level below. All tables are the caller's own and are changed in place; a last function
' sets up a sub-category lookup from the main category choice.
Imports RalviRel.clsLanguage
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeReport.clsReport
Imports DrateTix
Imports DrateTix.FMerge_Class
Imports DrateTix.FMerge_Class.clsStrProcedure
Imports Microsoft.Office.Interop

Partial Public Class clsTrxCompareTool
    Inherits clsData
    'L3-L4 DGV row edit
    Public Sub gs_L2DGV_RowEdit(ByRef dgvL2 As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblL4 As DataTable, ByRef dtblL3 As DataTable, _
                                ByRef dtblL2 As DataTable, ByRef dtblJr As DataTable)
        ' An exception stops the remaining updates and is passed to the shared handler. Rows
        ' changed before the failure keep their new values.
        Try
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer = 0
            Dim dblL2Var As Double
            Dim dblAdj As Double
            Dim strLevel2 As String = ""
            Dim drwFilter() As DataRow
            Dim dtbl As DataTable

            ' The code used to match rows comes from the cell's Tag, not its displayed Value.
            strLevel2 = dgvL2.Rows(iRowIndex).Cells("COA_LevelTwo_Code").Tag
            If dtblL3.Rows.Count > 0 Then
                drwFilter = dtblL3.Select("Fin_COA_LevelTwo_Code = '" & strLevel2 & "'")
                If drwFilter.Length > 0 Then
                    ' For each level-three child of the edited level-two row, its level-four rows
                    ' are refreshed first, then the level-three row itself.
                    For i = 0 To drwFilter.Length - 1
                        If dtblL4.Rows.Count > 0 Then
                            Dim drwFilter1() As DataRow = dtblL4.Select("Fin_COA_LevelThree_Code = '" & drwFilter(i)("Fin_COA_LevelThree_Code") & "'")
                            If drwFilter1.Length > 0 Then
                                For j = 0 To drwFilter1.Length - 1
                                    ' The adjustment is reset for each level-four row, so each
                                    ' account sums only the journal lines matched on its own
                                    ' Fin_COA_Code.
                                    dblAdj = 0
                                    If dtblJr.Rows.Count > 0 Then
                                        Dim drwFirlter2() As DataRow = dtblJr.Select("Fin_COA_Code = '" & drwFilter1(j)("Fin_COA_Code") & "'")
                                        If drwFirlter2.Length > 0 Then
                                            For k = 0 To drwFirlter2.Length - 1
                                                ' The adjustment is the running total of Debit minus
                                                ' Credit, each read through IsDBNumberNull. For
                                                ' example, journal lines (100, 0) and (0, 30) give
                                                ' 70.
                                                dblAdj = dblAdj + (IsDBNumberNull(drwFirlter2(k)("Debit")) - IsDBNumberNull(drwFirlter2(k)("Credit")))
                                            Next
                                        End If
                                    End If
                                    ' Values are stored as the string FormatNumber produces, so
                                    ' later reads go back through IsDBNumberNull before any
                                    ' arithmetic.
                                    drwFilter1(j)("Adj") = FormatNumber(dblAdj)
                                    ' NetVar is the stored Var plus the new adjustment; Var itself
                                    ' is not recomputed on this path. For example, Var 500 and Adj
                                    ' 70 give NetVar 570.
                                    dblL2Var = IsDBNumberNull(drwFilter1(j)("Var")) + dblAdj
                                    drwFilter1(j)("NetVar") = FormatNumber(IsDBNumberNull(dblL2Var))
                                Next
                            End If
                        End If
                        ' The level-three adjustment is summed from journal rows matched on the
                        ' level-three code directly, not from its children's Adj, so the two
                        ' totals need not agree.
                        dblAdj = 0
                        If dtblJr.Rows.Count > 0 Then
                            Dim drwFilter3() As DataRow = dtblJr.Select("Fin_COA_LevelThree_Code = '" & drwFilter(i)("Fin_COA_LevelThree_Code") & "'")
                            If drwFilter3.Length > 0 Then
                                For l = 0 To drwFilter3.Length - 1
                                    dblAdj = dblAdj + (IsDBNumberNull(drwFilter3(l)("Debit")) - IsDBNumberNull(drwFilter3(l)("Credit")))
                                Next
                            End If
                        End If
                        drwFilter(i)("Adj") = FormatNumber(dblAdj)
                        dblL2Var = IsDBNumberNull(drwFilter(i)("Var")) + dblAdj
                        drwFilter(i)("NetVar") = FormatNumber(IsDBNumberNull(dblL2Var))
                    Next
                End If
            End If
            ' After the descendants are refreshed, only the first level-two row matching the code
            ' receives the grid's values. ExpAmt, Var, Adj and NetVar are taken as the grid shows
            ' them rather than recomputed.
            dtbl = dtblL2
            If dtbl.Rows.Count > 0 Then
                Dim drwUpdate() As DataRow
                drwUpdate = dtbl.Select("Fin_COA_LevelTwo_Code = '" & strLevel2 & "'")
                If drwUpdate.Length > 0 Then
                    drwUpdate(0)("ExpAmt") = FormatNumber(IsDBNumberNull(dgvL2.Rows(iRowIndex).Cells("ExpResult").Value))
                    ' The Edit flag is copied unformatted. The rollup helpers read it to decide
                    ' whether ExpAmt is kept as entered or rebuilt from the children.
                    drwUpdate(0)("Edit") = dgvL2.Rows(iRowIndex).Cells("Edit").Value
                    drwUpdate(0)("Var") = FormatNumber(IsDBNumberNull(dgvL2.Rows(iRowIndex).Cells("Var").Value))
                    drwUpdate(0)("Adj") = FormatNumber(IsDBNumberNull(dgvL2.Rows(iRowIndex).Cells("Adj").Value))
                    drwUpdate(0)("NetVar") = FormatNumber(IsDBNumberNull(dgvL2.Rows(iRowIndex).Cells("NetVar").Value))
                End If
            End If
            ' This clears only the local alias; dtblL2 and its rows are left as updated.
            dtbl = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    'L3-L4 DGV row edit
    Public Sub gs_L3DGV_RowEdit(ByRef dgvL3 As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblL4 As DataTable, ByRef dtblL3 As DataTable, _
                                ByRef dtblL2 As DataTable, ByRef dtblJr As DataTable)
        ' The order is level-four children first, then the level-three row from the grid, then the
        ' level-two parent. The parent must come last so its ExpAmt sum sees the new level-three
        ' values.
        Try
            Dim i As Integer
            Dim j As Integer
            Dim dblAdj As Double
            Dim dblL3Var As Double
            Dim strLevel3 As String = ""
            Dim strLevel2 As String = ""

            strLevel3 = dgvL3.Rows(iRowIndex).Cells("COA_LevelThree_Code").Tag
            ' The parent code is read from the cell's Value, while the row's own code comes from
            ' the Tag.
            strLevel2 = dgvL3.Rows(iRowIndex).Cells("Fin_COA_LevelTwo_Code").Value
            With dtblL4
                If .Rows.Count > 0 Then
                    Dim drwFilter() As DataRow = .Select("Fin_COA_LevelThree_Code = '" & strLevel3 & "'")
                    If drwFilter.Length > 0 Then
                        For i = 0 To drwFilter.Length - 1
                            dblAdj = 0
                            If dtblJr.Rows.Count > 0 Then
                                Dim drwFilter1() As DataRow = dtblJr.Select("Fin_COA_Code = '" & drwFilter(i)("Fin_COA_Code") & "'")
                                If drwFilter1.Length > 0 Then
                                    For j = 0 To drwFilter1.Length - 1
                                        dblAdj = dblAdj + (IsDBNumberNull(drwFilter1(j)("Debit")) - IsDBNumberNull(drwFilter1(j)("Credit")))
                                    Next
                                End If
                            End If
                            drwFilter(i)("Adj") = FormatNumber(dblAdj)
                            ' This uses the same rule as the level-two path: stored Var plus the
                            ' fresh adjustment.
                            dblL3Var = IsDBNumberNull(drwFilter(i)("Var")) + dblAdj
                            drwFilter(i)("NetVar") = FormatNumber(IsDBNumberNull(dblL3Var))
                        Next
                    End If
                End If
            End With
            With dtblL3
                If .Rows.Count > 0 Then
                    Dim drwUpdate() As DataRow
                    drwUpdate = .Select("Fin_COA_LevelThree_Code = '" & strLevel3 & "'")
                    If drwUpdate.Length > 0 Then
                        drwUpdate(0)("ExpAmt") = FormatNumber(IsDBNumberNull(dgvL3.Rows(iRowIndex).Cells("ExpResult").Value))
                        drwUpdate(0)("Edit") = dgvL3.Rows(iRowIndex).Cells("Edit").Value
                        drwUpdate(0)("Var") = FormatNumber(IsDBNumberNull(dgvL3.Rows(iRowIndex).Cells("Var").Value))
                        drwUpdate(0)("Adj") = FormatNumber(IsDBNumberNull(dgvL3.Rows(iRowIndex).Cells("Adj").Value))
                        drwUpdate(0)("NetVar") = FormatNumber(IsDBNumberNull(dgvL3.Rows(iRowIndex).Cells("NetVar").Value))
                    End If
                End If
            End With
            ' This runs only after dtblL3 is updated, so the parent's rollup includes the edited
            ' level-three ExpAmt.
            gs_DTBLL2_RowEdit(dtblL2, strLevel2, dtblL3, dtblJr)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    'L4 DGV row edit
    Public Sub gs_L4DGV_RowEdit(ByRef dgvL4 As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblL4 As DataTable, ByRef dtblL3 As DataTable, _
                                ByRef dtblL2 As DataTable, ByRef dtblJr As DataTable)
        Try
            Dim strCOACode As String
            Dim strLevel3 As String
            ' This starts empty and is passed ByRef to gs_DTBLL3_RowEdit, which fills it from the
            ' matching level-three row. If no level-three row matches, it stays empty and level
            ' two is skipped.
            Dim strLevel2 As String = ""
            strCOACode = dgvL4.Rows(iRowIndex).Cells("COA_Code").Tag
            strLevel3 = dgvL4.Rows(iRowIndex).Cells("Fin_COA_LevelThree_Code").Value
            With dtblL4
                If .Rows.Count > 0 Then
                    Dim drwUpdate() As DataRow
                    ' Only the first row with this account code is updated. If there is no match,
                    ' nothing is written here, but the rollups below still run.
                    drwUpdate = .Select("Fin_COA_Code = '" & strCOACode & "'")
                    If drwUpdate.Length > 0 Then
                        drwUpdate(0)("ExpAmt") = FormatNumber(IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("ExpResult").Value))
                        drwUpdate(0)("Var") = FormatNumber(IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("Var").Value))
                        drwUpdate(0)("Adj") = FormatNumber(IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("Adj").Value))
                        drwUpdate(0)("NetVar") = FormatNumber(IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("NetVar").Value))
                    End If
                End If
            End With
            ' Level three has to be recomputed before level two, because level two sums the
            ' level-three ExpAmt values.
            gs_DTBLL3_RowEdit(dtblL3, strLevel3, strLevel2, dtblL4, dtblJr)
            If strLevel2 <> "" Then
                gs_DTBLL2_RowEdit(dtblL2, strLevel2, dtblL3, dtblJr)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes one level-three row from its level-four children and the journal. It also hands
    ''' the row's level-two code back through the ByRef parameter.
    ''' </summary>
    Private Sub gs_DTBLL3_RowEdit(ByRef dtblL3 As DataTable, ByRef sFin_COA_LevelThree_Code As String, ByRef sFin_COA_LevelTwo_Code As String, _
                                  ByRef dtblL4 As DataTable, ByRef dtblJr As DataTable)
        With dtblL3
            If .Rows.Count > 0 Then
                Dim i As Integer
                Dim dblVar As Double
                Dim dblAdj As Double
                Dim dblExp As Double
                Dim dblNetVar As Double
                Dim drwUpdate() As DataRow
                drwUpdate = .Select("Fin_COA_LevelThree_Code = '" & sFin_COA_LevelThree_Code & "'")
                If drwUpdate.Length > 0 Then
                    ' This writes the parent code into the caller's variable, which is how
                    ' gs_L4DGV_RowEdit learns which level-two row to roll up.
                    sFin_COA_LevelTwo_Code = drwUpdate(0)("Fin_COA_LevelTwo_Code")
                    ' When Edit is False, ExpAmt is rebuilt as the sum of the children's ExpAmt;
                    ' when True, the entered value is kept. For example, children of 200 and 300
                    ' give 500.
                    If drwUpdate(0)("Edit") = False Then
                        dblExp = 0
                        ' Unlike the journal lookup below, this Select has no Rows.Count guard. An
                        ' empty table just yields no rows, and ExpAmt becomes 0.
                        Dim drwFilter() As DataRow = dtblL4.Select("Fin_COA_LevelThree_Code = '" & sFin_COA_LevelThree_Code & "'")
                        If drwFilter.Length > 0 Then
                            For i = 0 To drwFilter.Length - 1
                                dblExp = dblExp + (IsDBNumberNull(drwFilter(i)("ExpAmt")))
                            Next
                        End If
                        drwUpdate(0)("ExpAmt") = FormatNumber(dblExp)
                    End If
                    ' Var is recomputed here as L3Amt minus ExpAmt. For example, 1000 - 500 = 500,
                    ' and with Adj 70, NetVar becomes 570.
                    dblVar = IsDBNumberNull(drwUpdate(0)("L3Amt")) - IsDBNumberNull(drwUpdate(0)("ExpAmt"))
                    drwUpdate(0)("Var") = FormatNumber(dblVar)
                    dblAdj = 0
                    If dtblJr.Rows.Count > 0 Then
                        Dim drwAdjust() As DataRow = dtblJr.Select("Fin_COA_LevelThree_Code = '" & sFin_COA_LevelThree_Code & "'")
                        If drwAdjust.Length > 0 Then
                            For i = 0 To drwAdjust.Length - 1
                                dblAdj = dblAdj + (IsDBNumberNull(drwAdjust(i)("Debit")) - IsDBNumberNull(drwAdjust(i)("Credit")))
                            Next
                        End If
                    End If
                    drwUpdate(0)("Adj") = FormatNumber(dblAdj)
                    ' NetVar uses the freshly computed dblVar rather than re-reading the formatted
                    ' Var column.
                    dblNetVar = dblVar + dblAdj
                    drwUpdate(0)("NetVar") = FormatNumber(dblNetVar)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' This mirrors gs_DTBLL3_RowEdit one level up: ExpAmt comes from level-three children, Var
    ''' from L2Amt, and Adj from journal rows tagged with the level-two code.
    ''' </summary>
    Private Sub gs_DTBLL2_RowEdit(ByRef dtblL2 As DataTable, ByRef sFin_COA_LevelTwo_Code As String, _
                                  ByRef dtblL3 As DataTable, ByRef dtblJr As DataTable)
        With dtblL2
            If .Rows.Count > 0 Then
                Dim i As Integer
                Dim dblVar As Double
                Dim dblAdj As Double
                Dim dblExp As Double
                Dim dblNetVar As Double
                Dim drwUpdate() As DataRow
                drwUpdate = .Select("Fin_COA_LevelTwo_Code = '" & sFin_COA_LevelTwo_Code & "'")
                If drwUpdate.Length > 0 Then
                    ' A level-two row flagged as edited keeps its entered ExpAmt; otherwise ExpAmt
                    ' is the sum of its level-three children's ExpAmt.
                    If drwUpdate(0)("Edit") = False Then
                        dblExp = 0
                        Dim drwFilter() As DataRow = dtblL3.Select("Fin_COA_LevelTwo_Code = '" & sFin_COA_LevelTwo_Code & "'")
                        If drwFilter.Length > 0 Then
                            For i = 0 To drwFilter.Length - 1
                                dblExp = dblExp + (IsDBNumberNull(drwFilter(i)("ExpAmt")))
                            Next
                        End If
                        drwUpdate(0)("ExpAmt") = FormatNumber(dblExp)
                    End If
                    ' For example, L2Amt 2000 with a rolled-up ExpAmt of 1500 gives Var 500.
                    dblVar = IsDBNumberNull(drwUpdate(0)("L2Amt")) - IsDBNumberNull(drwUpdate(0)("ExpAmt"))
                    drwUpdate(0)("Var") = FormatNumber(dblVar)
                    dblAdj = 0
                    If dtblJr.Rows.Count > 0 Then
                        Dim drwAdjust() As DataRow = dtblJr.Select("Fin_COA_LevelTwo_Code = '" & sFin_COA_LevelTwo_Code & "'")
                        If drwAdjust.Length > 0 Then
                            For i = 0 To drwAdjust.Length - 1
                                dblAdj = dblAdj + (IsDBNumberNull(drwAdjust(i)("Debit")) - IsDBNumberNull(drwAdjust(i)("Credit")))
                            Next
                        End If
                    End If
                    drwUpdate(0)("Adj") = FormatNumber(dblAdj)
                    dblNetVar = dblVar + dblAdj
                    drwUpdate(0)("NetVar") = FormatNumber(dblNetVar)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the sub-category lookup's query settings according to the main category's ParameterID.
    ''' Returns True on success; after an exception it returns the default False.
    ''' </summary>
    Public Function gf_IntializecboSubCat(ByRef cboMainCat As DrateTix.FMerge_LookUp, ByRef cboSubCat As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strParameterID As String
            Dim strWhereClause As String
            strParameterID = cboMainCat.Text("ParameterID")
            strWhereClause = ""
            ' The comparison is on the ParameterID text: "20" limits the choices to IDs 100, 200
            ' and 300, and any other value, empty included, excludes exactly those IDs.
            If strParameterID = "20" Then
                strWhereClause = "AND ParameterID IN (100, 200, 300)"
            Else
                strWhereClause = "AND ParameterID NOT IN (100, 200, 300)"
            End If
            With cboSubCat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                ' The where part always keeps ParameterType 'CompareSubCat' and appends the ID
                ' filter chosen above.
                .WhereClause = "WHERE ParameterType = 'CompareSubCat' " & strWhereClause & " "
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
            ' This is reached only when every setting above succeeded.
            gf_IntializecboSubCat = True
        Catch ex As Exception
            ' Errors here go to the shared handler, as in the row edit methods.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
