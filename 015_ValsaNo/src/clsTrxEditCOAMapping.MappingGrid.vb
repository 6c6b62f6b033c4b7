' Loads a nine-table result set into caller-supplied DataTables (trial balance, mapping, system
' amounts, three summary levels and their notes), then fills grids from those tables.
' gf_InitializeDTBLDetail runs first: it names the tables by position, copies rows column by
' column and turns amount columns into formatted text. gf_InitializeDGVMapping and
' gf_InitializeDGVL2 then sort a view of an already filled table, copy it in sorted order and
' write each row into a grid. Display text goes in each cell's Value and the matching Fin_ code
' goes in its Tag. The first method reports failure through sErrorMsg, while the grid methods pass
' exceptions to gclsError.gf_ErrorHandler.
Imports FMergeBusiness.clsMain
Imports RalviRel.RalviRel
Imports FMergeBusiness.clsExtended
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended.clsExcel

Partial Public Class clsTrxEditCOAMapping
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when the data set holds exactly nine tables and every copy succeeds. Any
    ''' other table count, or any exception such as a missing column in a source or target table,
    ''' returns False with sErrorMsg set. Rows are appended to whatever the target tables already
    ''' hold, because nothing is cleared first, so they should arrive empty.
    ''' </summary>
    Public Function gf_InitializeDTBLDetail(ByRef lDataSet As System.Data.DataSet, ByRef sErrorMsg As String, ByRef dtblTB As System.Data.DataTable, ByRef dtblMapping As System.Data.DataTable, ByRef dtblSysAmt As System.Data.DataTable, ByRef dtblL2 As System.Data.DataTable, ByRef dtblL3 As System.Data.DataTable, ByRef dtblL4 As System.Data.DataTable, ByRef dtblL2Note As System.Data.DataTable, ByRef dtblL3Note As System.Data.DataTable, ByRef dtblL4Note As System.Data.DataTable) As Boolean
        Try
            ' The result is set to True up front so every path that falls through to the end
            ' counts as success; only the error branches and the Catch set it back to False.
            gf_InitializeDTBLDetail = True
            With lDataSet
                If .Tables.Count > 0 Then
                    '..Rename Tables
                    If .Tables.Count = 9 Then
                        ' Names are given purely by position, so the result set must arrive in
                        ' this exact order: TB, Mapping, SysManAmt, L4, L3, L2, then L2Note,
                        ' L3Note, L4Note. The level tables run from 4 down to 2, while the note
                        ' tables run from 2 up to 4. Each IndexOf lookup below depends on these
                        ' names.
                        For dintIndex As Integer = 0 To .Tables.Count - 1
                            If dintIndex = 0 Then
                                .Tables(dintIndex).TableName = "TB"
                            End If
                            If dintIndex = 1 Then
                                .Tables(dintIndex).TableName = "Mapping"
                            End If
                            If dintIndex = 2 Then
                                .Tables(dintIndex).TableName = "SysManAmt"
                            End If
                            If dintIndex = 3 Then
                                .Tables(dintIndex).TableName = "L4"
                            End If
                            If dintIndex = 4 Then
                                .Tables(dintIndex).TableName = "L3"
                            End If
                            If dintIndex = 5 Then
                                .Tables(dintIndex).TableName = "L2"
                            End If
                            If dintIndex = 6 Then
                                .Tables(dintIndex).TableName = "L2Note"
                            End If
                            If dintIndex = 7 Then
                                .Tables(dintIndex).TableName = "L3Note"
                            End If
                            If dintIndex = 8 Then
                                .Tables(dintIndex).TableName = "L4Note"
                            End If
                        Next
                    Else
                        ' Reached for any count other than nine, for example eight tables. The
                        ' function exits before any target table is touched.
                        sErrorMsg = "Error occur while rerieve data"
                        gf_InitializeDTBLDetail = False
                        Exit Function
                    End If
                Else
                    ' An empty data set ends the same way, with no rows copied.
                    sErrorMsg = "Error occur while rerieve data"
                    gf_InitializeDTBLDetail = False
                    Exit Function
                End If
            End With

            '..Initialize the TB Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' IndexOf finds the table renamed "TB" above, which is the first table of the
                    ' result set.
                    With .Tables(.Tables.IndexOf("TB"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..TB Checked DataRow
                                lRow = dtblTB.NewRow
                                ' Each target table must already define columns with these exact
                                ' names. A missing one raises an exception that the Catch turns
                                ' into sErrorMsg, and rows added before that point stay in the
                                ' target.
                                lRow("AccSource") = .Rows(dintIndex)("AccSource")
                                lRow("Description") = .Rows(dintIndex)("Description")
                                ' FormatNumber returns a string, so the target columns receive
                                ' formatted text rather than numbers. The True sits in the
                                ' digits-after-decimal parameter and converts to -1, which means
                                ' the regional default; with two default decimals, 1234.5 becomes
                                ' "1,234.50".
                                lRow("Debit") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("Debit")), True)
                                lRow("Credit") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("Credit")), True)
                                dtblTB.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the Mapping Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' The Mapping rows carry both display text and the codes behind it; the grid
                    ' method later splits these into cell Value and Tag.
                    With .Tables(.Tables.IndexOf("Mapping"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..Mapping Checked DataRow
                                lRow = dtblMapping.NewRow
                                lRow("AccSource") = .Rows(dintIndex)("AccSource")
                                ' The column name AccSouceDesc must match the source exactly as
                                ' spelled; the mapping grid reads it under the same name.
                                lRow("AccSouceDesc") = .Rows(dintIndex)("AccSouceDesc")
                                lRow("Fin_COA_Code") = .Rows(dintIndex)("Fin_COA_Code")
                                lRow("COA_Code") = .Rows(dintIndex)("COA_Code")
                                lRow("Description") = .Rows(dintIndex)("Description")
                                lRow("Fin_COA_LevelThree_Code") = .Rows(dintIndex)("Fin_COA_LevelThree_Code")
                                lRow("Fin_COA_LevelTwo_Code") = .Rows(dintIndex)("Fin_COA_LevelTwo_Code")
                                lRow("Fin_IndustriesCode") = .Rows(dintIndex)("Fin_IndustriesCode")
                                lRow("BizSegment") = .Rows(dintIndex)("BizSegment")
                                lRow("Fin_Customer_Location") = .Rows(dintIndex)("Fin_Customer_Location")
                                lRow("CLDesc") = .Rows(dintIndex)("CLDesc")
                                lRow("Fin_Customer_Assets") = .Rows(dintIndex)("Fin_Customer_Assets")
                                lRow("CADesc") = .Rows(dintIndex)("CADesc")
                                dtblMapping.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the SysManAmt Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' SysManAmt rows link a Fin_COA_Code to its level-three and level-two codes,
                    ' so one amount can be traced up the hierarchy.
                    With .Tables(.Tables.IndexOf("SysManAmt"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..SysManAmt Checked DataRow
                                lRow = dtblSysAmt.NewRow
                                lRow("Fin_COA_Code") = .Rows(dintIndex)("Fin_COA_Code")
                                lRow("Fin_COA_LevelThree_Code") = .Rows(dintIndex)("Fin_COA_LevelThree_Code")
                                lRow("Fin_COA_LevelTwo_Code") = .Rows(dintIndex)("Fin_COA_LevelTwo_Code")
                                lRow("COA_Code") = .Rows(dintIndex)("COA_Code")
                                lRow("Level4") = .Rows(dintIndex)("Level4")
                                ' Only SysAmt is formatted here; the code and Level4 columns are
                                ' copied unchanged.
                                lRow("SysAmt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("SysAmt")), True)
                                dtblSysAmt.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the L4 Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' L4 holds one row per level-four account, with the draft amount, the system
                    ' amount and their variance.
                    With .Tables(.Tables.IndexOf("L4"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..L4 Checked DataRow
                                lRow = dtblL4.NewRow
                                lRow("Fin_COA_Code") = .Rows(dintIndex)("Fin_COA_Code")
                                lRow("Fin_COA_LevelThree_Code") = .Rows(dintIndex)("Fin_COA_LevelThree_Code")
                                lRow("COA_Code") = .Rows(dintIndex)("COA_Code")
                                lRow("Level4") = .Rows(dintIndex)("Level4")
                                lRow("DraftL4Amt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("DraftL4Amt")), True)
                                lRow("SysManAmt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("SysManAmt")), True)
                                ' Edit is copied raw without formatting, unlike the amount columns
                                ' around it.
                                lRow("Edit") = .Rows(dintIndex)("Edit")
                                ' Variance arrives precomputed in the result set; it is formatted
                                ' here, not recalculated.
                                lRow("Variance") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("Variance")), True)
                                dtblL4.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the L3 Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' L3 rows carry their parent Fin_COA_LevelTwo_Code, which links each
                    ' level-three line to an L2 row.
                    With .Tables(.Tables.IndexOf("L3"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..L3 Checked DataRow
                                lRow = dtblL3.NewRow
                                lRow("Fin_COA_LevelThree_Code") = .Rows(dintIndex)("Fin_COA_LevelThree_Code")
                                lRow("Fin_COA_LevelTwo_Code") = .Rows(dintIndex)("Fin_COA_LevelTwo_Code")
                                lRow("COA_LevelThree_Code") = .Rows(dintIndex)("COA_LevelThree_Code")
                                lRow("Level3") = .Rows(dintIndex)("Level3")
                                lRow("DraftL3Amt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("DraftL3Amt")), True)
                                lRow("SysManAmt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("SysManAmt")), True)
                                lRow("Variance") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("Variance")), True)
                                dtblL3.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the L2 Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' The L2 table filled here is the source that gf_InitializeDGVL2 later sorts
                    ' and displays.
                    With .Tables(.Tables.IndexOf("L2"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..L2 Checked DataRow
                                lRow = dtblL2.NewRow
                                lRow("Fin_COA_LevelTwo_Code") = .Rows(dintIndex)("Fin_COA_LevelTwo_Code")
                                lRow("COA_LevelTwo_Code") = .Rows(dintIndex)("COA_LevelTwo_Code")
                                lRow("Level2") = .Rows(dintIndex)("Level2")
                                lRow("DraftL2Amt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("DraftL2Amt")), True)
                                lRow("SysManAmt") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("SysManAmt")), True)
                                lRow("Variance") = FormatNumber(IsDBNumberNull(.Rows(dintIndex)("Variance")), True)
                                dtblL2.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the L2 Note Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' Note rows are keyed by Fin_COA_LevelTwo_Code, so a note attaches to an L2
                    ' row through that code.
                    With .Tables(.Tables.IndexOf("L2Note"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..L2 Note Checked DataRow
                                lRow = dtblL2Note.NewRow
                                lRow("Fin_COA_LevelTwo_Code") = .Rows(dintIndex)("Fin_COA_LevelTwo_Code")
                                lRow("Note") = .Rows(dintIndex)("Note")
                                dtblL2Note.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the L3 Note Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' L3 notes use Fin_COA_LevelThree_Code as their key.
                    With .Tables(.Tables.IndexOf("L3Note"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..L3 Note Checked DataRow
                                lRow = dtblL3Note.NewRow
                                lRow("Fin_COA_LevelThree_Code") = .Rows(dintIndex)("Fin_COA_LevelThree_Code")
                                lRow("Note") = .Rows(dintIndex)("Note")
                                dtblL3Note.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With

            '..Initialize the L4 Note Datatable
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lRow As System.Data.DataRow
                    ' L4 notes use Fin_COA_Code, the same key that the L4 and Mapping tables
                    ' carry.
                    With .Tables(.Tables.IndexOf("L4Note"))
                        If .Rows.Count > 0 Then
                            For dintIndex As Integer = 0 To .Rows.Count - 1
                                '..L4 Note Checked DataRow
                                lRow = dtblL4Note.NewRow
                                lRow("Fin_COA_Code") = .Rows(dintIndex)("Fin_COA_Code")
                                lRow("Note") = .Rows(dintIndex)("Note")
                                dtblL4Note.Rows.Add(lRow)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception lands here with its message passed back; tables filled earlier in the
            ' method keep their rows.
            sErrorMsg = ex.Message
            gf_InitializeDTBLDetail = False
        End Try

    End Function

    ''' <summary>
    ''' Fills the mapping grid from dtblMapping in an order picked by the sort lookup. A ParameterID
    ''' of "20" sorts by COA_Code, then AccSource; "50" sorts by AccSource alone. Any other value
    ''' keeps the table's own row order. Returns True after filling, or False after the error
    ''' handler runs.
    ''' </summary>
    Public Function gf_InitializeDGVMapping(ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef cboMappingSort As FMerge_LookUp, ByRef dtblMapping As System.Data.DataTable) As Boolean
        Try
            Dim dtblTemp As New System.Data.DataTable
            ' The sort choice is read from the lookup's ParameterID, not from its displayed text.
            Dim lstrParameterID As String = cboMappingSort.Text("ParameterID")

            dtblTemp = dtblMapping.Clone
            Dim ldt As New DataView(dtblMapping)

            If lstrParameterID = "20" Then
                ldt.Sort = "COA_Code, AccSource"
            ElseIf lstrParameterID = "50" Then
                ldt.Sort = "AccSource"
            End If

            ' ToTable copies the rows in the view's sorted order into a new table, so row Index in
            ' the grid matches position Index in the sorted data.
            dtblTemp = ldt.ToTable("")

            With dtblTemp
                ' When the mapping table is empty, the grid is left as it was; it is cleared only
                ' when there are rows to show.
                If .Rows.Count > 0 Then
                    CType(dgvMapping, DataGridView).Rows.Clear()
                    ' Adding all blank rows in one call creates rows 0 to Count-1, which the loop
                    ' then fills by index.
                    CType(dgvMapping, DataGridView).Rows.Add(.Rows.Count)
                    For Index As Integer = 0 To .Rows.Count - 1
                        ' Each value goes through IsDBStrNull before it is placed in a cell.
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("Code").Value = IsDBStrNull(.Rows(Index)("AccSource"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("Description").Value = IsDBStrNull(.Rows(Index)("AccSouceDesc"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("COA_Code").Value = IsDBStrNull(.Rows(Index)("COA_Code"))
                        ' Both the COA_Code cell and the Level4 cell carry Fin_COA_Code in their
                        ' Tag, so code reading either cell gets the same key.
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("COA_Code").Tag = IsDBStrNull(.Rows(Index)("Fin_COA_Code"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("Level4").Value = IsDBStrNull(.Rows(Index)("Description"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("Level4").Tag = IsDBStrNull(.Rows(Index)("Fin_COA_Code"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("BizSegment").Value = IsDBStrNull(.Rows(Index)("BizSegment"))
                        ' Here and below, Value shows the description while Tag keeps the code
                        ' behind it.
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("BizSegment").Tag = IsDBStrNull(.Rows(Index)("Fin_IndustriesCode"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("CLocation").Value = IsDBStrNull(.Rows(Index)("CLDesc"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("CLocation").Tag = IsDBStrNull(.Rows(Index)("Fin_Customer_Location"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("ALocation").Value = IsDBStrNull(.Rows(Index)("CADesc"))
                        CType(dgvMapping, DataGridView).Rows(Index).Cells("ALocation").Tag = IsDBStrNull(.Rows(Index)("Fin_Customer_Assets"))
                    Next
                End If
            End With
            ' True is set only after the grid is filled. If an exception occurs, the function
            ' returns its default of False.
            gf_InitializeDGVMapping = True
        Catch ex As Exception
            ' The error is handed to the shared handler and not rethrown, so callers must check
            ' the return value.
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the level-two grid from dtblL2, always sorted by COA_LevelTwo_Code. As with the
    ''' mapping grid, it does nothing when there are no rows and returns False after the error
    ''' handler runs.
    ''' </summary>
    Public Function gf_InitializeDGVL2(ByRef dgvLevel2 As FMerge_DataGridViewEntry, ByRef dtblL2 As System.Data.DataTable) As Boolean
        Try
            Dim dtblTemp As New System.Data.DataTable

            dtblTemp = dtblL2.Clone
            Dim ldt As New DataView(dtblL2)

            ldt.Sort = "COA_LevelTwo_Code"
            ' The sorted copy keeps grid rows aligned with sorted data rows by index.
            dtblTemp = ldt.ToTable("")

            With dtblTemp
                If .Rows.Count > 0 Then
                    CType(dgvLevel2, DataGridView).Rows.Clear()
                    CType(dgvLevel2, DataGridView).Rows.Add(.Rows.Count)
                    For Index As Integer = 0 To .Rows.Count - 1
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("COA_LevelTwo_Code").Value = IsDBStrNull(.Rows(Index)("COA_LevelTwo_Code"))
                        ' COA_LevelTwo_Code and Level2 both carry Fin_COA_LevelTwo_Code in their
                        ' Tag. That is the same key the L3 rows and L2 notes use.
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("COA_LevelTwo_Code").Tag = IsDBStrNull(.Rows(Index)("Fin_COA_LevelTwo_Code"))
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("Level2").Value = IsDBStrNull(.Rows(Index)("Level2"))
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("Level2").Tag = IsDBStrNull(.Rows(Index)("Fin_COA_LevelTwo_Code"))
                        ' The amount columns hold text that was already formatted when
                        ' gf_InitializeDTBLDetail filled dtblL2, so the cells show it unchanged.
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("DraftL2Amount").Value = IsDBStrNull(.Rows(Index)("DraftL2Amt"))
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("SysManAmt").Value = IsDBStrNull(.Rows(Index)("SysManAmt"))
                        CType(dgvLevel2, DataGridView).Rows(Index).Cells("Var").Value = IsDBStrNull(.Rows(Index)("Variance"))
                    Next
                End If
            End With
            ' Reached only after the grid is filled; on an exception the function returns False.
            gf_InitializeDGVL2 = True
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
