' Builds, checks and stores the detail settings of one template cell, named by a parent column
' code (a sub category) and a parent row code (a sub transaction). The setup methods point lookups
' at M_SystemParameter and lay out the formula and forex grids, filling their pick lists from the
' parent grid while leaving out codes already tied to the cell. The lookup methods then give a
' clicked grid column its query. gf_Validate checks the controls against in-memory DataTables.
' gf_SaveRecord rewrites the cell's rows in objReturn (ranges and single values) and objReturn2
' (formula and forex links) after clearing them through gf_DeleteRecord, and only reads objReturn3
' as the catalogue of cells.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsBusinessLogic
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports DrateTix

''' <summary>
''' Holds no fields of its own: every method works on the controls and DataTables handed to it
''' ByRef, plus the shared strConnection and GroupId values, so the caller owns all state between
''' calls and must pass the same tables to validation and saving.
''' </summary>
Public Class clsMNotesTemplateSetupDetail
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet


    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Configures each lookup with a connection, a base SELECT, a WHERE clause and, for the type
    ''' and values-setting lists, an ORDER BY on Description. Description is named as the return
    ''' value. The forward-option list gets no ORDER BY, so its order is whatever the server
    ''' returns. Nature is handed to the private overload at the end. The function value is not
    ''' assigned anywhere in the method.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboType As DrateTix.FMerge_LookUp, _
                                    ByRef cboForwardOption As DrateTix.FMerge_LookUp, _
                                    ByRef cboValuesSetting As DrateTix.FMerge_LookUp, _
                                    ByRef cboNature As DrateTix.FMerge_LookUp) As Boolean

        Try

            With cboType
                .ConnectionString = strConnection
                ' ParameterID must stay in this SELECT: gf_Validate and gf_SaveRecord read the
                ' chosen row's ParameterID through cboType.Text("ParameterID") and branch on
                ' values such as Text, HiddenText, Values1 to Values4, Formula2, Formula3 and
                ' Forex2.
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_Values2'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            With cboForwardOption
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_ForwardOption'"
                .ReturnValue = "Description"
            End With
            With cboValuesSetting
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_Values_Setting2'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' The private overload has its own Try block, so an exception while configuring Nature
            ' stays inside it, and the three lookups above are already set by the time it runs.
            Call gf_IntializeForm(cboNature)

        Catch ex As Exception

        End Try


    End Function


    ''' <summary>
    ''' Points the Nature lookup at the Report_Custom_Nature parameters with no ORDER BY. The grid
    ''' Nature columns built by the lookup methods below read the same parameter type but sort it by
    ''' Description descending, so the two lists can show different orders.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboNature As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboNature
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Report_Custom_Nature'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
        End Try


    End Function

    ''' <summary>
    ''' Rebuilds dgFormula as a pick list of parent-grid cells that the current cell may reference.
    ''' For Formula2 the candidates are the parent grid's columns (sub categories) on the parent
    ''' row. For Formula3 they are the parent grid's rows (sub transactions) in the parent column. A
    ''' code is left out when it is the cell itself, when it already refers back to it through
    ''' Formula2/Formula3 links in objReturn2, or when it is used by the cell's Formula1 or
    ''' Values2/Values4 rows. After that, existing links are ticked and given their nature. Any
    ''' other sParameterID leaves the grid with columns but no rows.
    ''' </summary>
    Public Function gf_IntializeFormulaDGV(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef sParameterID As String, _
                                        ByRef sParentColumnCode As String, _
                                        ByRef sParentRowCode As String, _
                                        ByRef objParentObj As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dr() As DataRow, _
                                        ByRef objReturn As DataTable, _
                                        ByRef objReturn2 As DataTable) As Boolean


        'set datagrid view properties and columns
        Try


            ' A two-state check box, so every candidate is simply picked or not. It is added after
            ' the three inserted columns, so it always lands as column 3. gf_Validate counts ticks
            ' in this column, and gf_SaveRecord writes one objReturn2 row per tick.
            Dim chkBoxColumn As New DataGridViewCheckBoxColumn()   'Check Box Columns at DataGridView0.
            With chkBoxColumn
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgFormula
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False   'set property to false so that we have control to resize the row in the grid
                ' Rows and columns are both cleared, so calling this again for another cell starts
                ' from an empty grid rather than appending to the last one.
                .Rows.Clear()

                'remove existing columns
                .Columns.Clear()

                'Add columns
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Cell"
                .Columns(0).Tag = "Cell"
                .Columns(0).Name = "Cell"
                ' Len applied to an Integer gives its storage size, 4, not a digit count, so this
                ' width works out to 4 * 54 = 216 whatever the column's default width was.
                .Columns(0).Width = Len(.Columns(0).Width) * 54
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                ' Only the caption changes with the mode: Formula2 candidates are sub categories
                ' (parent-grid columns) and Formula3 candidates are sub transactions (parent-grid
                ' rows). The column Name stays "Formula" in both cases, and the code reads and
                ' writes cells by that Name.
                If sParameterID = "Formula2" Then
                    .Columns(1).HeaderText = "Sub Category"
                Else
                    .Columns(1).HeaderText = "Sub Transaction"
                End If
                .Columns(1).Tag = "FinCode"
                .Columns(1).Name = "Formula"
                .Columns(1).ReadOnly = True

                ' Column 2 is the lookup column that gf_DatagridLookupFormula2Column fills when
                ' iClickColumn is 2. Its Tag, "ParameterID", is passed there as the lookup key,
                ' and the chosen ParameterID ends up in the cell Tag that gf_SaveRecord stores as
                ' FormulaNature.
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Nature"
                .Columns(2).Tag = "ParameterID"
                .Columns(2).Name = "Nature"

                .Columns.Add(chkBoxColumn)  'The checkbox will be the last column
                .Columns("Select").Width = 120
                .Columns("Nature").Width = 100
                ' The same Len rule applies here: the width becomes 4 * 41 = 164. Select and
                ' Nature get fixed widths of 120 and 100.
                .Columns(1).Width = Len(.Columns(1).Width) * 41


                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
            End With

            ' objDt is the exclusion set. RowIndex 1 holds the root code, RowIndex 2 to 12 hold
            ' the codes found at each step of the dependency walk, and RowIndex 13 holds codes
            ' taken from Formula1 and Values2/Values4 rows. Later steps only test whether a
            ' Fin_Code is present, so repeated codes do no harm.
            Dim objDt As New DataTable
            With objDt
                .Columns.Add("Fin_Code", GetType(String))
                .Columns.Add("RowIndex", GetType(Integer))
            End With

            ' Formula2 walks sub category codes along the parent row. The root is the parent
            ' column code itself, so the current cell never appears among its own candidates.
            If sParameterID = "Formula2" Then
                Dim dRow As DataRow

                dRow = objDt.NewRow()
                dRow.Item("Fin_Code") = sParentColumnCode
                dRow.Item("RowIndex") = 1
                objDt.Rows.Add(dRow)
                Dim aryCode() As DataRow
                Dim iIndex As Integer = 2

                With objReturn2
                    If .Rows.Count > 0 Then
                        ' Breadth-first walk over at most 11 further levels (RowIndex 2 to 12).
                        ' Example: the root is C1. At iIndex 2, objReturn2 rows on the parent row
                        ' whose Fin_Other_ColumnCode is C1 yield C2 and C3, stored at level 2, so
                        ' iIndex becomes 3. If nothing refers to C2 or C3, level 3 stays empty,
                        ' iIndex jumps to 13 and the loop ends. The walk only runs when objReturn2
                        ' has rows.
                        Do While iIndex <= 12
                            aryCode = objDt.Select("RowIndex='" & iIndex - 1 & "'")

                            If aryCode.Length > 0 Then
                                For ii As Integer = 0 To aryCode.Length - 1
                                    Dim aryCode2() As DataRow
                                    ' Finds the cells whose Formula2/Formula3 links point at this
                                    ' level's code on the same parent row, that is, cells that
                                    ' already depend on it. Their own sub category codes become
                                    ' the next level.
                                    aryCode2 = .Select("Fin_Other_ColumnCode='" & aryCode(ii).Item("Fin_Code") & "' AND " & _
                                    "Fin_Other_RowCode = '" & sParentRowCode & "' AND " & _
                                    "ExtraType IN ('Formula2', 'Formula3')")

                                    Dim objDtChild As New DataTable
                                    With objDtChild
                                        .Columns.Add("Fin_Code", GetType(String))
                                    End With
                                    For jj As Integer = 0 To aryCode2.Length - 1
                                        Dim dRowChild As DataRow
                                        dRowChild = objDtChild.NewRow()
                                        dRowChild.Item("Fin_Code") = aryCode2(jj).Item("Fin_Notes_SubCategory_Code")
                                        objDtChild.Rows.Add(dRowChild)
                                    Next

                                    Dim dvView As DataView = objDtChild.DefaultView
                                    ' ToTable(True, ...) removes duplicates within one parent's
                                    ' children only. A code reached from two parents at the same
                                    ' level is stored twice, which is harmless because objDt is
                                    ' only searched for presence.
                                    Dim objDtLevel As DataTable = dvView.ToTable(True, "Fin_Code")

                                    If objDtLevel.Rows.Count > 0 Then
                                        For jj As Integer = 0 To objDtLevel.Rows.Count - 1
                                            Dim dRowAdd As DataRow
                                            dRowAdd = objDt.NewRow()
                                            dRowAdd.Item("Fin_Code") = objDtLevel.Rows(jj).Item("Fin_Code")
                                            dRowAdd.Item("RowIndex") = iIndex
                                            objDt.Rows.Add(dRowAdd)
                                        Next
                                    End If
                                Next

                                Dim aryTest() As DataRow
                                ' After the last code taken from the previous level, iIndex
                                ' moves on if the current level has rows. Otherwise it jumps
                                ' to 13, which ends the Do loop.
                                aryTest = objDt.Select("RowIndex='" & iIndex & "'")
                                If aryTest.Length > 0 Then
                                    iIndex = (iIndex + 1)
                                Else
                                    iIndex = 13
                                End If

                            Else
                                ' No code was stored at the previous level, so there is nothing
                                ' left to follow. Setting 13 stops the Do loop at its next test.
                                iIndex = 13

                            End If
                        Loop
                    End If
                End With

                ' Sub category codes of the parent row's Formula1 rows are also excluded. They are
                ' parked at RowIndex 13, outside the walk's range, so the loop above never expands
                ' them.
                If objReturn2.Rows.Count > 0 Then
                    aryCode = objReturn2.Select("Fin_Notes_SubTranx_Code='" & sParentRowCode & "' AND " & _
                                                "ExtraType = 'Formula1'")
                    Dim objDtChild As New DataTable
                    With objDtChild
                        .Columns.Add("Fin_Code", GetType(String))
                    End With
                    For i As Integer = 0 To aryCode.Length - 1
                        Dim dRowChild As DataRow
                        dRowChild = objDtChild.NewRow()
                        dRowChild.Item("Fin_Code") = aryCode(i).Item("Fin_Notes_SubCategory_Code")
                        objDtChild.Rows.Add(dRowChild)
                    Next

                    Dim dvView As DataView = objDtChild.DefaultView
                    Dim objDt3 As DataTable = dvView.ToTable(True, "Fin_Code")

                    If objDt3.Rows.Count > 0 Then
                        For i As Integer = 0 To objDt3.Rows.Count - 1
                            Dim dRowAdd As DataRow
                            dRowAdd = objDt.NewRow()
                            dRowAdd.Item("Fin_Code") = objDt3.Rows(i).Item("Fin_Code")
                            dRowAdd.Item("RowIndex") = 13
                            objDt.Rows.Add(dRowAdd)
                        Next
                    End If
                End If

                ' The parent row's Values2/Values4 rows live in objReturn, not objReturn2. Their
                ' sub category codes are excluded in the same way, at RowIndex 13.
                If objReturn.Rows.Count > 0 Then
                    aryCode = objReturn.Select("Fin_Notes_SubTranx_Code='" & sParentRowCode & "' AND " & _
                                            "ExtraType IN ('Values2', 'Values4')")

                    Dim objDtChild As New DataTable
                    With objDtChild
                        .Columns.Add("Fin_Code", GetType(String))
                    End With
                    For i As Integer = 0 To aryCode.Length - 1
                        Dim dRowChild As DataRow
                        dRowChild = objDtChild.NewRow()
                        dRowChild.Item("Fin_Code") = aryCode(i).Item("Fin_Notes_SubCategory_Code")
                        objDtChild.Rows.Add(dRowChild)
                    Next

                    Dim dvView As DataView = objDtChild.DefaultView
                    Dim objDt3 As DataTable = dvView.ToTable(True, "Fin_Code")

                    If objDt3.Rows.Count > 0 Then
                        For i As Integer = 0 To objDt3.Rows.Count - 1
                            Dim dRowAdd As DataRow
                            dRowAdd = objDt.NewRow()
                            dRowAdd.Item("Fin_Code") = objDt3.Rows(i).Item("Fin_Code")
                            dRowAdd.Item("RowIndex") = 13
                            objDt.Rows.Add(dRowAdd)
                        Next
                    End If
                End If


                Dim iRowIndex As Integer = 0
                Dim strNo As String = ""
                With objParentObj
                    If .Rows.Count > 0 Then
                        ' Rows below index 6 of the parent grid are skipped. strNo takes the No of
                        ' the row whose Fin_Notes_SubTranx_Code equals the parent row code, and a
                        ' later match overwrites an earlier one. If nothing matches, strNo stays
                        ' empty and the Cell text is the header alone.
                        For m As Integer = 6 To .Rows.Count - 1
                            If .Rows(m).Cells("Fin_Notes_SubTranx_Code").Value = sParentRowCode Then strNo = .Rows(m).Cells("No").Value
                        Next
                    End If
                    If .Columns.Count > 0 Then
                        For m As Integer = 6 To .Columns.Count - 1
                            Dim strName As String = .Columns(m).Name
                            ' Every parent-grid column from index 6 must have a Name of at least
                            ' three characters, or Substring throws. That exception ends the whole
                            ' method through the outer Try, leaving the grid partly filled.
                            Dim strFinCode As String = strName.Substring(3, strName.Length - 3) 'remove Rpt from the name to obtain the fin code

                            Dim objCodeDr() As DataRow
                            objCodeDr = objDt.Select("Fin_Code = '" & strFinCode & "'")
                            ' Only codes missing from objDt become rows. Example: a column headed
                            ' "B" with strNo "7" produces Cell "B7". The column's code goes into
                            ' the Formula cell Tag, where the tick step and gf_SaveRecord read it
                            ' back.
                            If objCodeDr.Length = 0 Then
                                dgFormula.Rows.Add()

                                dgFormula.Rows(iRowIndex).Cells("Cell").Value = .Columns(strName).HeaderText & strNo
                                ' The visible caption comes from parent-grid row 4 of the same
                                ' column, so the parent grid must have at least five rows whenever
                                ' it has columns from index 6.
                                dgFormula.Rows(iRowIndex).Cells("Formula").Value = .Rows(4).Cells(strName).Value ' FIN_CODE_HERE
                                dgFormula.Rows(iRowIndex).Cells("Formula").Tag = strFinCode   'FIN_CODE_HERE
                                dgFormula.Rows(iRowIndex).Cells("Nature").Value = ""  'Nature
                                dgFormula.Rows(iRowIndex).Cells("Nature").Tag = ""  'Nature

                                iRowIndex = iRowIndex + 1
                            End If
                        Next
                    End If
                End With

                ' dr only acts as a switch: when it is empty, no existing links are shown. Its
                ' rows are never read here, because the links are looked up in objReturn2 instead.
                If dr.Length > 0 Then
                    With dgFormula
                        If .Rows.Count > 0 Then
                            Dim iIndex2 As Integer
                            For iIndex2 = 0 To .Rows.Count - 1
                                Dim dr2() As DataRow
                                ' The criteria mirror what gf_SaveRecord writes for Formula2:
                                ' Fin_Other_ColumnCode is the picked sub category and
                                ' Fin_Other_RowCode is the parent row. A match ticks the row and
                                ' restores its FormulaNature in both Value and Tag, so saving
                                ' again keeps the nature without a new pick.
                                dr2 = objReturn2.Select("Fin_Notes_SubCategory_Code='" & sParentColumnCode & "' AND " & _
                                                        "Fin_Notes_SubTranx_Code = '" & sParentRowCode & "' AND " & _
                                                        "Fin_Other_ColumnCode = '" & .Rows(iIndex2).Cells("Formula").Tag & "' AND " & _
                                                        "Fin_Other_RowCode = '" & sParentRowCode & "'")
                                If dr2.Length > 0 Then
                                    .Rows(iIndex2).Cells("Nature").Value = dr2(0).Item("FormulaNature")
                                    .Rows(iIndex2).Cells("Nature").Tag = dr2(0).Item("FormulaNature")
                                    .Rows(iIndex2).Cells("Select").Value = True
                                End If

                            Next
                        End If
                    End With

                End If

            End If

            ' Formula3 is the transposed case. The root is the parent row code, the walk follows
            ' Fin_Other_RowCode within the parent column, and the candidates are sub transaction
            ' codes from the parent grid's rows.
            If sParameterID = "Formula3" Then

                Dim dRow As DataRow
                dRow = objDt.NewRow()
                dRow.Item("Fin_Code") = sParentRowCode
                dRow.Item("RowIndex") = 1
                objDt.Rows.Add(dRow)
                Dim aryCode() As DataRow
                Dim iIndex As Integer = 2

                With objReturn2
                    If .Rows.Count > 0 Then
                        Do While iIndex <= 12
                            aryCode = objDt.Select("RowIndex='" & iIndex - 1 & "'")


                            If aryCode.Length > 0 Then
                                For ii As Integer = 0 To aryCode.Length - 1
                                    Dim aryCode2() As DataRow
                                    ' Finds links in the parent column whose Fin_Other_RowCode is
                                    ' this level's code. Their own Fin_Notes_SubTranx_Code values
                                    ' form the next level, the same breadth-first scheme as the
                                    ' Formula2 walk, capped at RowIndex 12.
                                    aryCode2 = .Select("Fin_Other_ColumnCode='" & sParentColumnCode & "' AND " & _
                                   "Fin_Other_RowCode = '" & aryCode(ii).Item("Fin_Code") & "' AND " & _
                                   "ExtraType IN ('Formula2', 'Formula3')")

                                    Dim objDtChild As New DataTable
                                    With objDtChild
                                        .Columns.Add("Fin_Code", GetType(String))
                                    End With
                                    For jj As Integer = 0 To aryCode2.Length - 1
                                        Dim dRowChild As DataRow
                                        dRowChild = objDtChild.NewRow()
                                        dRowChild.Item("Fin_Code") = aryCode2(jj).Item("Fin_Notes_SubTranx_Code")
                                        objDtChild.Rows.Add(dRowChild)
                                    Next

                                    Dim dvView As DataView = objDtChild.DefaultView
                                    Dim objDtLevel As DataTable = dvView.ToTable(True, "Fin_Code")

                                    If objDtLevel.Rows.Count > 0 Then
                                        For jj As Integer = 0 To objDtLevel.Rows.Count - 1
                                            Dim dRowAdd As DataRow
                                            dRowAdd = objDt.NewRow()
                                            dRowAdd.Item("Fin_Code") = objDtLevel.Rows(jj).Item("Fin_Code")
                                            dRowAdd.Item("RowIndex") = iIndex
                                            objDt.Rows.Add(dRowAdd)
                                        Next
                                    End If
                                Next

                                Dim aryTest() As DataRow
                                aryTest = objDt.Select("RowIndex='" & iIndex & "'")
                                If aryTest.Length > 0 Then
                                    iIndex = (iIndex + 1)
                                Else
                                    iIndex = 13
                                End If
                            Else
                                iIndex = 13
                            End If
                        Loop
                    End If
                End With

                ' Unlike the Formula2 branch, the Formula1 and Values2/Values4 lookups here filter
                ' on the parent column only. As a result, every sub transaction in that column
                ' that has such a row is excluded, not only the parent row.
                If objReturn2.Rows.Count > 0 Then
                    aryCode = objReturn2.Select("Fin_Notes_SubCategory_Code='" & sParentColumnCode & "' AND " & _
                                                "ExtraType = 'Formula1'")
                    Dim objDtChild As New DataTable
                    With objDtChild
                        .Columns.Add("Fin_Code", GetType(String))
                    End With
                    For i As Integer = 0 To aryCode.Length - 1
                        Dim dRowChild As DataRow
                        dRowChild = objDtChild.NewRow()
                        dRowChild.Item("Fin_Code") = aryCode(i).Item("Fin_Notes_SubTranx_Code")
                        objDtChild.Rows.Add(dRowChild)
                    Next

                    Dim dvView As DataView = objDtChild.DefaultView
                    Dim objDt3 As DataTable = dvView.ToTable(True, "Fin_Code")

                    If objDt3.Rows.Count > 0 Then
                        For i As Integer = 0 To objDt3.Rows.Count - 1
                            Dim dRowAdd As DataRow
                            dRowAdd = objDt.NewRow()
                            dRowAdd.Item("Fin_Code") = objDt3.Rows(i).Item("Fin_Code")
                            dRowAdd.Item("RowIndex") = 13
                            objDt.Rows.Add(dRowAdd)
                        Next
                    End If
                End If

                If objReturn.Rows.Count > 0 Then
                    aryCode = objReturn.Select("Fin_Notes_SubCategory_Code='" & sParentColumnCode & "' AND " & _
                                                "ExtraType IN ('Values2', 'Values4')")

                    Dim objDtChild As New DataTable
                    With objDtChild
                        .Columns.Add("Fin_Code", GetType(String))
                    End With
                    For i As Integer = 0 To aryCode.Length - 1
                        Dim dRowChild As DataRow
                        dRowChild = objDtChild.NewRow()
                        dRowChild.Item("Fin_Code") = aryCode(i).Item("Fin_Notes_SubTranx_Code")
                        objDtChild.Rows.Add(dRowChild)
                    Next

                    Dim dvView As DataView = objDtChild.DefaultView
                    Dim objDt3 As DataTable = dvView.ToTable(True, "Fin_Code")

                    If objDt3.Rows.Count > 0 Then
                        For i As Integer = 0 To objDt3.Rows.Count - 1
                            Dim dRowAdd As DataRow
                            dRowAdd = objDt.NewRow()
                            dRowAdd.Item("Fin_Code") = objDt3.Rows(i).Item("Fin_Code")
                            dRowAdd.Item("RowIndex") = 13
                            objDt.Rows.Add(dRowAdd)
                        Next
                    End If
                End If

                'set the default number for parent column code
                Dim iRowIndex As Integer = 0
                Dim strHeader As String = ""
                With objParentObj
                    'set the cell name for parent column
                    If .Columns.Count > 0 Then
                        ' strHeader is the HeaderText of the parent column, matched by the code
                        ' left after dropping the first three characters of each Name. If no
                        ' column matches, Cell shows only the row number.
                        For m As Integer = 6 To .Columns.Count - 1
                            Dim strName As String = .Columns(m).Name
                            Dim strFinCode As String = strName.Substring(3, strName.Length - 3) 'remove Rpt from the name to obtain the fin code
                            If strFinCode = sParentColumnCode Then strHeader = .Columns(m).HeaderText
                        Next
                    End If
                    If .Rows.Count > 0 Then
                        For iIndex2 As Integer = 6 To .Rows.Count - 1
                            Dim dr2() As DataRow
                            ' Each parent-grid row from index 6 is offered unless its sub
                            ' transaction code is already in objDt. The parent row itself is
                            ' always in objDt at RowIndex 1, so it is never offered.
                            dr2 = objDt.Select("Fin_Code = '" & .Rows(iIndex2).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                            If dr2.Length = 0 Then
                                dgFormula.Rows.Add()

                                dgFormula.Rows(iRowIndex).Cells("Cell").Value = strHeader & .Rows(iIndex2).Cells("No").Value
                                ' The caption comes from the row's RangeType cell, and the Tag
                                ' holds the sub transaction code that gf_SaveRecord writes as
                                ' Fin_Other_RowCode for Formula3.
                                dgFormula.Rows(iRowIndex).Cells("Formula").Value = .Rows(iIndex2).Cells("RangeType").Value ' FIN_CODE_HERE
                                dgFormula.Rows(iRowIndex).Cells("Formula").Tag = .Rows(iIndex2).Cells("Fin_Notes_SubTranx_Code").Value   'FIN_CODE_HERE
                                dgFormula.Rows(iRowIndex).Cells("Nature").Value = ""  'Nature
                                dgFormula.Rows(iRowIndex).Cells("Nature").Tag = ""  'Nature

                                iRowIndex = iRowIndex + 1
                            End If
                        Next
                    End If
                End With
                If dr.Length > 0 Then
                    With dgFormula

                        If .Rows.Count > 0 Then
                            Dim iIndex2 As Integer
                            For iIndex2 = 0 To .Rows.Count - 1
                                Dim dr2() As DataRow
                                ' Mirrors the Formula3 save layout: Fin_Other_ColumnCode is the
                                ' parent column and Fin_Other_RowCode is the ticked sub
                                ' transaction. Existing links are ticked and their FormulaNature
                                ' restored.
                                dr2 = objReturn2.Select("Fin_Notes_SubCategory_Code='" & sParentColumnCode & "' AND " & _
                                                        "Fin_Notes_SubTranx_Code = '" & sParentRowCode & "' AND " & _
                                                        "Fin_Other_ColumnCode = '" & sParentColumnCode & "' AND " & _
                                                        "Fin_Other_RowCode = '" & .Rows(iIndex2).Cells("Formula").Tag & "'")

                                If dr2.Length > 0 Then
                                    .Rows(iIndex2).Cells("Nature").Value = dr2(0).Item("FormulaNature")
                                    .Rows(iIndex2).Cells("Nature").Tag = dr2(0).Item("FormulaNature")
                                    .Rows(iIndex2).Cells("Select").Value = True
                                End If

                            Next
                        End If

                    End With
                End If
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Lays out the free-entry formula grid: No, a Sub Category lookup, and then Sub Transaction
    ''' and Nature lookups that start read-only with a beige background. The private
    ''' gf_Validate(dgObj, ErrorProvider) reads the SubCat and SubTranx Tags, and gf_SaveRecord
    ''' reads both Tag and Value of SubCat and SubTranx.
    ''' </summary>
    Public Function gf_IntializeDynamixFormulaDGV(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgFormula
                ' AllowUserToAddRows must be True here. Once the columns exist, the grid shows its
                ' new-row placeholder, and that is the Rows(0) styled and numbered below. Without
                ' it, Rows(0) would throw and the rest of the setup would be skipped.
                .AllowUserToAddRows = True

                .AllowUserToResizeRows = False   'set property to false so that we have control to resize the row in the grid
                .Rows.Clear()

                'remove existing columns
                .Columns.Clear()

                'Add columns
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "No "
                .Columns(0).Tag = "No"
                .Columns(0).Name = "No"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Category"
                .Columns(1).Tag = "Fin_Notes_SubCategory_Code"
                .Columns(1).Name = "SubCat"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Sub Transaction"
                .Columns(2).Tag = "Fin_Notes_SubTranx_Code"
                .Columns(2).Name = "SubTranx"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Nature"
                .Columns(3).Tag = "ParameterID"
                .Columns(3).Name = "Nature"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                ' The No column is read-only for every row. The first row gets the highlighted
                ' style and the value 1, so a grid the user never touches still has a numbered row
                ' 0 for the validators to check.
                .Columns("No").ReadOnly = True
                .Rows(0).Cells("No").Style.BackColor = Color.LightSteelBlue
                .Rows(0).Cells("No").ReadOnly = True
                .Rows(0).Cells("No").Style.ForeColor = Color.White
                .Rows(0).Cells("No").Style.WrapMode = DataGridViewTriState.True

                .Rows(0).Cells("No").Value = 1


                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
            End With

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Only a click on column 2 (Nature in the formula pick grid) gets lookup data: the
    ''' Report_Custom_Nature parameters, newest descending by Description. The column's Tag
    ''' ("ParameterID") is the key handed to AddLookupData, and other column indexes do nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupFormula2Column(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef iClickColumn As Integer)
        'In this procedure, set the lookup column for datagrid view based on the current column clicked
        Try

            Dim listCol As String        'the list that will be return by lookup command
            Dim tableName As String   'the table name or the data used for lookup command
            Dim sWhere As String       'WHERE clause for SqlCommand for filtering

            sWhere = ""
            Select Case iClickColumn
                Case 2
                    tableName = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                    sWhere = "WHERE ParameterType = 'Report_Custom_Nature' ORDER BY Description DESC"
                    listCol = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, strConnection, _
                                          tableName, sWhere, listCol, "", "", "", True)

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives the free-entry formula grid the lookup for the clicked column. Column 1 lists sub
    ''' categories found in objReturn3. Column 2 lists sub transactions of the chosen sub category
    ''' that hold input, account, forex or values rows, excluding the parent row. Column 3 lists
    ''' natures. Other column indexes do nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupFormulaColumn(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef iClickColumn As Integer, _
                                              ByRef objReturn3 As DataTable, _
                                              ByRef sFinNotesSubCategoryCode As String, _
                                              ByRef sParentRowCode As String)
        'In this procedure, set the lookup column for datagrid view based on the current column clicked
        Try

            Dim strTableName As String   'the table name or the data used for lookup command
            Dim strWhereClause As String       'WHERE clause for SqlCommand for filtering
            Dim strReturnColumn As String   ' the lookup column returned from the selection in the combobox

            Dim strFin_Code As String

            Dim combineRows() As DataRow


            strWhereClause = ""
            Select Case iClickColumn
                Case 1
                    ' The list is seeded with "0" so the IN clause is never empty. Example:
                    ' distinct codes 5 and 7 give "0,5,7", so the WHERE ends in IN (0,5,7). The
                    ' codes go into the SQL unquoted, so they must be numeric for the statement to
                    ' parse.
                    strFin_Code = "0"
                    Dim objDt As DataTable = objReturn3.DefaultView.ToTable(True, "Fin_Notes_SubCategory_Code")
                    With objDt
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                strFin_Code = strFin_Code & "," & .Rows(i).Item("Fin_Notes_SubCategory_Code")
                            Next
                        End If
                    End With
                    strTableName = "SELECT Fin_Notes_SubCategory_Code, Code, Description FROM M_Notes_SubCategory WITH (NOLOCK)"
                    ' GroupId is quoted with single quotes doubled, so only sub categories of the
                    ' current group are returned, ordered by Code.
                    strWhereClause = "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                                     "Fin_Notes_SubCategory_Code IN (" & strFin_Code & ")" & _
                                     " ORDER BY Code"
                    strReturnColumn = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, strConnection, _
                                          strTableName, strWhereClause, strReturnColumn, "", "", "", True)
                Case 2
                    strFin_Code = "0"
                    ' sFinNotesSubCategoryCode must be the sub category picked in column 1.
                    ' Without it the Select matches nothing and the IN list is just "0". The code
                    ' list is unquoted, while the parent row exclusion is quoted and escaped.
                    combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code = '" & sFinNotesSubCategoryCode & "' AND Row_Values IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3')")
                    If combineRows.Length > 0 Then
                        For i As Integer = 0 To combineRows.Length - 1
                            strFin_Code = strFin_Code & "," & combineRows(i).Item("Fin_Notes_SubTranx_Code")
                        Next
                    End If

                    strTableName = "SELECT Fin_Notes_SubTranx_Code, Code, Description FROM M_Notes_SubTranx WITH (NOLOCK)"

                    strWhereClause = "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                                     "Fin_Notes_SubTranx_Code IN (" & strFin_Code & ")" & _
                                     " AND       Fin_Notes_SubTranx_Code <> '" & Replace(sParentRowCode, "'", "''") & "'" & _
                                     " ORDER BY Code"
                    strReturnColumn = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, strConnection, _
                                          strTableName, strWhereClause, strReturnColumn, "", "", "", True)

                Case 3

                    ' Nature in the free-entry grid is column 3 because column 2 is Sub
                    ' Transaction. The query matches the Formula2 grid's column 2 lookup.
                    strTableName = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                    strWhereClause = "WHERE ParameterType = 'Report_Custom_Nature' ORDER BY Description DESC"
                    strReturnColumn = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, strConnection, _
                                          strTableName, strWhereClause, strReturnColumn, "", "", "", True)

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dgForex as a check list with columns Cell, Forex and Select. Rows are filled only
    ''' for Forex2: the parent column's other sub transactions that objReturn3 marks as Account,
    ''' Values1 or Values3 and that appear as rows of the parent grid. Existing Forex2 links in
    ''' objReturn2 come back ticked.
    ''' </summary>
    Public Function gf_IntializeForexDGV(ByRef dgForex As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef sParameterID As String, _
                                        ByRef sParentColumnCode As String, _
                                        ByRef sParentRowCode As String, _
                                        ByRef objParentObj As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dr() As DataRow, _
                                        ByRef objReturn2 As DataTable, _
                                        ByRef objReturn3 As DataTable) As Boolean
        'set datagrid view properties and columns
        Try

            Dim chkBoxColumn As New DataGridViewCheckBoxColumn()   'Check Box Columns at DataGridView0.
            With chkBoxColumn
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgForex
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False   'set property to false so that we have control to resize the row in the grid
                .Rows.Clear()

                'remove existing columns
                .Columns.Clear()

                'Add columns
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Cell"
                .Columns(0).Tag = "Cell"
                .Columns(0).Name = "Cell"
                .Columns(0).Width = Len(.Columns(0).Width) * 54
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Sub Transaction"
                .Columns(1).Tag = "FinCode"
                .Columns(1).Name = "Forex"
                .Columns(1).ReadOnly = True

                .Columns.Add(chkBoxColumn)  'The checkbox will be the last column

                ' Fill mode spreads the columns across the grid's width. The widths set next then
                ' act as starting sizes that Fill adjusts, rather than fixed pixel widths.
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .Columns("Select").Width = 120
                .Columns("Forex").Width = 160
                .Columns("Cell").Width = 70


                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
            End With
            If sParameterID = "Forex2" Then
                Dim iRowIndex As Integer = 0
                Dim strHeader As String = ""
                With objParentObj
                    If .Columns.Count > 0 Then
                        For m As Integer = 6 To .Columns.Count - 1
                            Dim strName As String = .Columns(m).Name
                            Dim strFinCode As String = strName.Substring(3, strName.Length - 3) 'remove Rpt from the name to obtain the fin code
                            ' strHeader takes the HeaderText of the parent-grid column whose code,
                            ' with the first three characters of the Name dropped, equals the
                            ' parent column. It prefixes every Cell text below.
                            If strFinCode = sParentColumnCode Then strHeader = .Columns(m).HeaderText
                        Next
                    End If
                    If .Rows.Count > 0 Then
                        For iIndex2 As Integer = 6 To .Rows.Count - 1
                            Dim dr2() As DataRow
                            ' A parent-grid row qualifies only if objReturn3 has a cell for it in
                            ' the parent column whose Row_Values is Account, Values1 or Values3,
                            ' and which is not the parent row. Forex1, Forex2 and formula cells
                            ' are therefore never offered.
                            dr2 = objReturn3.Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                                                    "Fin_Notes_SubTranx_Code <> '" & sParentRowCode & "' AND " & _
                                                    "Row_Values IN ('Account', 'Values1', 'Values3') AND " & _
                                                    "Fin_Notes_SubTranx_Code = '" & .Rows(iIndex2).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                            If dr2.Length > 0 Then
                                dgForex.Rows.Add()
                                dgForex.Rows(iRowIndex).Cells("Cell").Value = strHeader & .Rows(iIndex2).Cells("No").Value   'category name
                                dgForex.Rows(iRowIndex).Cells("Forex").Value = .Rows(iIndex2).Cells("RangeType").Value ' FIN_CODE_HERE
                                dgForex.Rows(iRowIndex).Cells("Forex").Tag = .Rows(iIndex2).Cells("Fin_Notes_SubTranx_Code").Value  'FIN_CODE_HERE

                                iRowIndex = iRowIndex + 1
                            End If
                        Next
                    End If
                End With

                'set checkbox based on the data.
                If dr.Length > 0 Then
                    ' A row is ticked when objReturn2 already holds a link with the parent column
                    ' as Fin_Other_ColumnCode and the row's sub transaction as Fin_Other_RowCode,
                    ' the same shape that gf_SaveRecord writes for Forex2.
                    With dgForex
                        If .Rows.Count > 0 Then
                            Dim iIndex2 As Integer
                            For iIndex2 = 0 To .Rows.Count - 1

                                Dim dr2() As DataRow
                                dr2 = objReturn2.Select("Fin_Notes_SubCategory_Code='" & sParentColumnCode & "' AND " & _
                                                        "Fin_Notes_SubTranx_Code = '" & sParentRowCode & "' AND " & _
                                                        "Fin_Other_ColumnCode = '" & sParentColumnCode & "' AND " & _
                                                        "Fin_Other_RowCode = '" & .Rows(iIndex2).Cells("Forex").Tag & "'")

                                If dr2.Length > 0 Then
                                    .Rows(iIndex2).Cells("Select").Value = True
                                End If

                            Next
                        End If
                    End With

                End If

            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Same free-entry layout as gf_IntializeDynamixFormulaDGV but without a Nature column. The
    ''' private gf_Validate(dgObj, ErrorProvider) checks it through the SubCat and SubTranx names,
    ''' and Rows(0) exists only because AllowUserToAddRows is True.
    ''' </summary>
    Public Function gf_IntializeDynamixForexDGV(ByRef dgForex As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgForex
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False   'set property to false so that we have control to resize the row in the grid
                .Rows.Clear()

                'remove existing columns
                .Columns.Clear()

                'Add columns
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "No "
                .Columns(0).Tag = "No"
                .Columns(0).Name = "No"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Category"
                .Columns(1).Tag = "Fin_Notes_SubCategory_Code"
                .Columns(1).Name = "SubCat"


                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Sub Transaction"
                .Columns(2).Tag = "Fin_Notes_SubTranx_Code"
                .Columns(2).Name = "SubTranx"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns("No").ReadOnly = True
                .Rows(0).Cells("No").Style.BackColor = Color.LightSteelBlue
                .Rows(0).Cells("No").ReadOnly = True
                .Rows(0).Cells("No").Style.ForeColor = Color.White
                .Rows(0).Cells("No").Style.WrapMode = DataGridViewTriState.True

                .Rows(0).Cells("No").Value = 1


                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End With


        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Forex counterpart of gf_DatagridLookupFormulaColumn. Column 2 offers only Account, Values1
    ''' and Values3 sub transactions and does not exclude the parent row, and there is no column 3
    ''' case. sParentRowCode is accepted but not used.
    ''' </summary>
    Public Sub gf_DatagridLookupForexColumn(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef iClickColumn As Integer, _
                                               ByRef objReturn3 As DataTable, _
                                               ByRef sFinNotesSubCategoryCode As String, _
                                               ByRef sParentRowCode As String)
        'In this procedure, set the lookup column for datagrid view based on the current column clicked
        Try

            Dim strTableName As String   'the table name or the data used for lookup command
            Dim strWhereClause As String       'WHERE clause for SqlCommand for filtering
            Dim strReturnColumn As String     ' the lookup column returned from the selection in the combobox

            Dim strFin_Code As String

            Dim combineRows() As DataRow

            strWhereClause = ""
            Select Case iClickColumn
                Case 1

                    ' Seeded with "0" as in the formula lookup, so an objReturn3 without rows
                    ' still yields a valid IN (0) list that matches nothing real.
                    strFin_Code = "0"
                    Dim objDt As DataTable = objReturn3.DefaultView.ToTable(True, "Fin_Notes_SubCategory_Code")
                    With objDt
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                strFin_Code = strFin_Code & "," & .Rows(i).Item("Fin_Notes_SubCategory_Code")
                            Next
                        End If
                    End With
                    strTableName = "SELECT Fin_Notes_SubCategory_Code, Code, Description FROM M_Notes_SubCategory WITH (NOLOCK)"
                    strWhereClause = "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                                     "Fin_Notes_SubCategory_Code IN (" & strFin_Code & ")" & _
                                     " ORDER BY Code"
                    strReturnColumn = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, strConnection, _
                                          strTableName, strWhereClause, strReturnColumn, "", "", "", True)
                Case 2

                    strFin_Code = "0"
                    combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code = '" & sFinNotesSubCategoryCode & "' AND Row_Values IN ('Account', 'Values1', 'Values3')")
                    If combineRows.Length > 0 Then
                        For i As Integer = 0 To combineRows.Length - 1
                            strFin_Code = strFin_Code & "," & combineRows(i).Item("Fin_Notes_SubTranx_Code")
                        Next
                    End If

                    strTableName = "SELECT Fin_Notes_SubTranx_Code, Code, Description FROM M_Notes_SubTranx WITH (NOLOCK)"

                    strWhereClause = "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                                     "Fin_Notes_SubTranx_Code IN (" & strFin_Code & ")" & _
                                     " ORDER BY Code"
                    strReturnColumn = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, strConnection, _
                                          strTableName, strWhereClause, strReturnColumn, "", "", "", True)


            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure: the type is required, a
    ''' values setting is required for most types, Values2/Values4 must not be mixed with other
    ''' kinds within the same main category and transaction, decimal settings must match those
    ''' cells, account options must be consistent, and each visible grid must be complete. Each
    ''' failure sets one ErrorProvider message and jumps to exitHere with the result False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboType As DrateTix.FMerge_LookUp, _
                                ByRef cboForwardOption As DrateTix.FMerge_LookUp, _
                                ByRef grpBoxCOA As System.Windows.Forms.GroupBox, _
                                ByRef grpbFormula As System.Windows.Forms.GroupBox, _
                                ByRef grpbFormula2 As System.Windows.Forms.GroupBox, _
                                ByRef grpbForex As System.Windows.Forms.GroupBox, _
                                ByRef grpbForex2 As System.Windows.Forms.GroupBox, _
                                ByRef dgCustomDetailExtra As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgvForex As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvForex2 As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgvFormula As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgvFormula2 As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef cboValuesSetting As DrateTix.FMerge_LookUp, _
                                 ByRef chkIsSectionAcc As System.Windows.Forms.CheckBox, _
                                 ByRef sParentFinNotesSectionCode As String, _
                                 ByRef objReturn As DataTable, _
                                 ByRef sParentColumnCode As String, _
                                 ByRef sParentRowCode As String, _
                                 ByRef chkSameAsSectionAcc As System.Windows.Forms.CheckBox, _
                                 ByRef objReturn2 As DataTable, _
                                 ByRef objReturn3 As DataTable) As Boolean

        Try
            gf_Validate = True

            ' Clearing first means only the error from this run is shown, since every failure path
            ' exits after setting a single message.
            ErrorProvider.Clear()

            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, resourcesError.GetString("InvalidFilterType"))
                gf_Validate = False
                GoTo exitHere
            End If

            ' strType is the ParameterID of the chosen type row. Every later branch tests it, so a
            ' lookup returning no row gives an empty strType, which takes the stricter non-Text
            ' paths.
            Dim strType As String = IsDBStrNull(cboType.Text("ParameterID"))

            ' Any type other than Text and HiddenText needs a values (decimal place) setting.
            If Not (strType = "Text") Then
                If Not (strType = "HiddenText") Then
                    If cboValuesSetting.Text.Trim = "" Then
                        ErrorProvider.SetError(cboValuesSetting, resourcesError.GetString("InvalidDecimalPlaceType"))
                        gf_Validate = False
                        GoTo exitHere
                    End If
                End If
            End If
            If Not (strType = "Text") Then
                If Not (strType = "HiddenText") Then
                    If Not (strType = "EntityGroup") Then
                        If cboValuesSetting.Text.Trim = "" Then
                            ErrorProvider.SetError(cboValuesSetting, resourcesError.GetString("InvUserInput"))
                            gf_Validate = False
                            GoTo exitHere
                        End If
                    End If
                End If
            End If

            ' The parent cell's main category and main transaction come from its objReturn3 row.
            ' If that row is missing, both stay "0", and the group checks below then compare
            ' against cells whose codes are "0".
            Dim sParentMainCategoryCode As String = "0"
            Dim sParentMainTranxCode As String = "0"
            Dim combineRows() As DataRow
            combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code='" & sParentColumnCode & "' AND " & _
                                    "Fin_Notes_SubTranx_Code='" & sParentRowCode & "'")
            If combineRows.Length > 0 Then
                sParentMainCategoryCode = combineRows(0).Item("Fin_Notes_MainCategory_Code")
                sParentMainTranxCode = combineRows(0).Item("Fin_Notes_MainTranx_Code")
            End If

            ' Values2 and Values4 cells may only share a main category and transaction with cells
            ' of the same kind. Example: choosing Values2 fails if another sub category in the
            ' group holds Account, any Forex, any Formula, Values1, Values3 or Values4. Choosing
            ' Account fails if another holds Values2 or Values4. The first Select only checks that
            ' other sub categories exist in the group.
            If Not (strType = "Text") Then
                If Not (strType = "HiddenText") Then
                    combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code <> '" & sParentColumnCode & "' AND " & _
                    "Fin_Notes_MainCategory_Code = '" & sParentMainCategoryCode & "' AND " & _
                    "Fin_Notes_MainTranx_Code = '" & sParentMainTranxCode & "'")
                    ' The two lists differ only in their last entry. Values2 excludes Values4 and
                    ' Values4 excludes Values2, so cells of the same kind are allowed to coexist.
                    If strType = "Values2" Or strType = "Values4" Then
                        If combineRows.Length > 0 Then
                            If strType = "Values2" Then
                                combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code <> '" & sParentColumnCode & "' AND " & _
                                "Fin_Notes_MainCategory_Code = '" & sParentMainCategoryCode & "' AND " & _
                                "Fin_Notes_MainTranx_Code='" & sParentMainTranxCode & "' AND " & _
                                "Row_Values IN ('Account', 'Forex1', 'Forex2', 'Formula1', 'Formula2',                " & _
                                "'Formula3', 'Values1', 'Values3', 'Values4')")
                                If combineRows.Length > 0 Then
                                    ErrorProvider.SetError(cboType, "You are not allowed to select " & cboType.Text & " because other sub transaction consists of User Input/User Input - Min/account link/forex/total")
                                    gf_Validate = False
                                    GoTo exitHere
                                End If
                            Else
                                combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code <> '" & sParentColumnCode & "' AND " & _
                                "Fin_Notes_MainCategory_Code = '" & sParentMainCategoryCode & "' AND " & _
                                "Fin_Notes_MainTranx_Code='" & sParentMainTranxCode & "' AND " & _
                                "Row_Values IN ('Account', 'Forex1', 'Forex2', 'Formula1', 'Formula2',                " & _
                                "'Formula3', 'Values1', 'Values3', 'Values2')")
                                If combineRows.Length > 0 Then
                                    ErrorProvider.SetError(cboType, "You are not allowed to select " & cboType.Text & " because other sub transaction consists of User Input/User Input - Max/account link/forex/total")
                                    gf_Validate = False
                                    GoTo exitHere
                                End If
                            End If

                        End If
                    Else
                        ' For every other type, including EntityGroup and any unlisted type, only
                        ' Values2/Values4 neighbours in other sub categories block the choice.
                        If combineRows.Length > 0 Then
                            combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code <> '" & sParentColumnCode & "' AND " & _
                                "Fin_Notes_MainCategory_Code = '" & sParentMainCategoryCode & "' AND " & _
                                "Fin_Notes_MainTranx_Code='" & sParentMainTranxCode & "' AND " & _
                                "Row_Values IN ('Values2', 'Values4')")
                            If combineRows.Length > 0 Then
                                ErrorProvider.SetError(cboType, "You are not allowed to select " & cboType.Text & " because other sub transaction consists of User Input - Max/User Input - Min")
                                gf_Validate = False
                                GoTo exitHere
                            End If
                        End If

                    End If

                End If
            End If

            ' Every cell in one main category and transaction must share the decimal setting. The
            ' scan skips the parent cell and stops at the first other cell that has a stored row:
            ' objReturn is checked first (strValue), then objReturn2 (strValueMin). Example: the
            ' first such cell has a Formula row with UserInputSetting 2 and the user picks 0, so
            ' the setting is rejected.
            If Not (strType = "Text") Then
                If Not (strType = "HiddenText") Then
                    Dim strValue As String = ""
                    Dim strValueMin As String = ""
                    Dim combineRows2() As DataRow
                    combineRows = objReturn3.Select("Fin_Notes_MainCategory_Code='" & sParentMainCategoryCode & "' AND " & _
                                "Fin_Notes_MainTranx_Code = '" & sParentMainTranxCode & "'")
                    If combineRows.Length > 0 Then
                        For i As Integer = 0 To combineRows.Length - 1
                            ' A row is skipped only when both its codes equal the parent's, so
                            ' other sub transactions in the parent column are still compared.
                            If combineRows(i).Item("Fin_Notes_SubCategory_Code") <> sParentColumnCode Or combineRows(i).Item("Fin_Notes_SubTranx_Code") <> sParentRowCode Then
                                combineRows2 = objReturn.Select("Fin_Notes_SubCategory_Code = '" & combineRows(i).Item("Fin_Notes_SubCategory_Code") & "' AND " & _
                                "Fin_Notes_SubTranx_Code = '" & combineRows(i).Item("Fin_Notes_SubTranx_Code") & "'")
                                If combineRows2.Length > 0 Then
                                    strValue = combineRows2(0).Item("UserInputSetting")
                                    Exit For
                                Else
                                    combineRows2 = objReturn2.Select("Fin_Notes_SubCategory_Code = '" & combineRows(i).Item("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                                            "Fin_Notes_SubTranx_Code = '" & combineRows(i).Item("Fin_Notes_SubTranx_Code") & "'")
                                    If combineRows2.Length > 0 Then
                                        strValueMin = combineRows2(0).Item("UserInputSetting")
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' The chosen setting is compared as its ParameterID. When no neighbour has a
                    ' stored row, both strValue and strValueMin stay empty and any setting passes.
                    Dim strValuesSetting As String = cboValuesSetting.Text("ParameterID")
                    Dim strError As String = "You are not allowed to change Decimal Place Setting. All cells within same Main Category/Transaction must have same Decimal Place setting. You may export NTFS Template design to Excel to change Decimal Place for multiple cells."
                    If Not strValue = "" Then
                        If Not strValue = strValuesSetting Then
                            ErrorProvider.SetError(cboValuesSetting, strError)
                            gf_Validate = False
                            GoTo exitHere
                        End If
                    End If
                    If strValue = "" Then
                        If Not strValueMin = "" Then
                            If Not strValueMin = strValuesSetting Then
                                ErrorProvider.SetError(cboValuesSetting, strError)
                                gf_Validate = False
                                GoTo exitHere
                            End If
                        End If
                    End If

                End If
            End If
            ' Account-link checks apply only while the account group box is shown: forward option
            ' required, the two section flags exclusive, a section account present for
            ' SameAsSectionAcc, valid range rows, and at most one section account per sub category
            ' and section.
            If grpBoxCOA.Visible = True Then

                If cboForwardOption.Text.Trim = "" Then
                    ErrorProvider.SetError(cboForwardOption, resourcesError.GetString("InvForwardOption"))
                    gf_Validate = False
                    GoTo exitHere
                End If
                'validate the section account and same as section account
                If chkIsSectionAcc.Checked = True And chkSameAsSectionAcc.Checked = True Then
                    ' A cell cannot both be the section account and copy the section account, so
                    ' the error is placed on both check boxes.
                    ErrorProvider.SetError(chkIsSectionAcc, resourcesError.GetString("SectionAccSameAsSectionErr"))
                    ErrorProvider.SetError(chkSameAsSectionAcc, resourcesError.GetString("SectionAccSameAsSectionErr"))
                    gf_Validate = False
                    GoTo exitHere
                End If
                'check if there are sameassectionacc in other rows
                If chkSameAsSectionAcc.Checked = True Then
                    ' SameAsSectionAcc needs another sub transaction in the same sub category and
                    ' section with an Account row flagged IsSectionAcc Yes. When objReturn has no
                    ' rows at all, this check is skipped and the box passes.
                    With objReturn
                        If .Rows.Count > 0 Then
                            Dim sameSectionRows() As DataRow
                            sameSectionRows = .Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                                                    "Fin_Notes_Section_Code = '" & sParentFinNotesSectionCode & "' AND " & _
                                                    "Fin_Notes_SubTranx_Code <> '" & sParentRowCode & "' AND " & _
                                                        "ExtraType = 'Account' AND " & _
                                                        "IsSectionAcc = 'Yes'")

                            If sameSectionRows.Length = 0 Then
                                ErrorProvider.SetError(chkSameAsSectionAcc, resourcesError.GetString("SameAsSectionAccErr"))
                                gf_Validate = False
                                GoTo exitHere
                            End If
                        End If
                    End With
                End If
                ' Range rows are checked with blnCOA True, so missing codes are reported as
                ' InvalidCode. The messages are set on the grid cells themselves, not through the
                ' ErrorProvider.
                If gf_Validate(dgCustomDetailExtra, True) = False Then gf_Validate = False : GoTo exitHere
                'check if section account is selected, other section account must be disabled
                If chkIsSectionAcc.Checked = True Then
                    ' For each Account row in this sub category and section, this looks for
                    ' another sub transaction already flagged IsSectionAcc Yes. Any hit rejects
                    ' the tick, which keeps a single section account per sub category and section.
                    With objReturn
                        If .Rows.Count > 0 Then
                            Dim sectionRows() As DataRow
                            sectionRows = .Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                                                        "Fin_Notes_Section_Code = '" & sParentFinNotesSectionCode & "' AND " & _
                                                        "ExtraType = 'Account'")
                            If sectionRows.Length > 0 Then
                                For iRowIndex As Integer = 0 To sectionRows.Length - 1
                                    Dim dr() As DataRow
                                    dr = .Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                                                                            "Fin_Notes_SubTranx_Code = '" & sectionRows(iRowIndex).Item("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                                            "Fin_Notes_SubTranx_Code <> '" & sParentRowCode & "' AND " & _
                                                                            "IsSectionAcc = 'Yes'", "RowIndex")
                                    If dr.Length > 0 Then
                                        ErrorProvider.SetError(chkIsSectionAcc, resourcesError.GetString("SectionAccErr"))
                                        gf_Validate = False
                                        GoTo exitHere
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If

            End If

            If grpbFormula.Visible = True Then
                ' The free-entry formula grid needs a sub category and a sub transaction on each
                ' filled row. The helper marks the bad cells and sets one message on the grid.
                If Not gf_Validate(dgvFormula, ErrorProvider) Then gf_Validate = False : GoTo exitHere
            End If

            If grpbFormula2.Visible = True Then
                'must be at least one line is filled
                Dim iLine As Integer = 0

                With dgvFormula2
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1

                            ' Only cells whose value compares equal to True are counted. An
                            ' unticked cell holding Nothing or False is not counted, so at least
                            ' one real tick is required.
                            If .Rows(i).Cells("Select").Value = True Then
                                iLine += 1
                            End If

                        Next
                    End If
                End With

                If iLine = 0 Then
                    ErrorProvider.SetError(dgvFormula2, resourcesError.GetString("AllOrRecordBlank"))
                    gf_Validate = False
                    GoTo exitHere
                End If
            End If

            If grpbForex.Visible = True Then
                ' The free-entry forex grid uses the same SubCat/SubTranx completeness rule as the
                ' formula grid.
                If Not gf_Validate(dgvForex, ErrorProvider) Then gf_Validate = False : GoTo exitHere
            End If

            If grpbForex2.Visible = True Then
                'must be at least one line is filled
                Dim iLine As Integer = 0
                With dgvForex2
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1

                            If .Rows(i).Cells("Select").Value = True Then
                                iLine += 1
                            End If

                        Next
                    End If
                End With
                If iLine = 0 Then
                    ErrorProvider.SetError(dgvForex2, resourcesError.GetString("AllOrRecordBlank"))
                    gf_Validate = False
                    GoTo exitHere
                End If
            End If

        Catch ex As Exception

            ' Any exception is reported through the shared error handler and also fails
            ' validation, so an unexpected state never lets a save go ahead as valid.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False

        End Try

' Every failed check jumps here with gf_Validate already False. A full pass falls through with the
' True set at the start.
exitHere:

    End Function
    ''' <summary>
    ''' Checks a range grid (columns No, RangeFrom, RangeTo) by the codes held in cell Tags and
    ''' marks bad cells with ErrorText. blnCOA picks between InvalidCode and InvalidRange. Rows with
    ''' an empty No are ignored. The return value is False if any cell was marked.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgObj As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef blnCOA As Boolean) As Boolean
        Try
            'Return true if no error

            Dim i As Integer
            gf_Validate = True
            With dgObj
                If .Rows.Count > 0 Then
                    ' A single row is the whole grid, so it is checked in full. With more rows,
                    ' the last one is treated as the new-row placeholder and skipped (loop up to
                    ' Count - 2).
                    If .Rows.Count = 1 Then
                        For i = 0 To .Rows.Count - 1
                            If Not (IsDBStrNull(.Rows(i).Cells("No").Value) = "") Then
                                If IsDBStrNull(.Rows(i).Cells("RangeFrom").Tag) = "" Then
                                    If blnCOA = True Then
                                        .Rows(i).Cells("RangeFrom").ErrorText = resourcesError.GetString("InvalidCode")
                                    Else
                                        .Rows(i).Cells("RangeFrom").ErrorText = resourcesError.GetString("InvalidRange")
                                    End If
                                    gf_Validate = False
                                End If
                                If IsDBStrNull(.Rows(i).Cells("RangeTo").Tag) = "" Then
                                    If blnCOA = True Then
                                        .Rows(i).Cells("RangeTo").ErrorText = resourcesError.GetString("InvalidCode")

                                    Else
                                        .Rows(i).Cells("RangeTo").ErrorText = resourcesError.GetString("InvalidRange")

                                    End If
                                    gf_Validate = False

                                End If


                            End If


                        Next
                    End If
                    If .Rows.Count > 1 Then
                        For i = 0 To .Rows.Count - 2
                            If Not (IsDBStrNull(.Rows(i).Cells("No").Value) = "") Then
                                ' Row 0 must have both ends. Later rows may be blank, but a row
                                ' with only one end filled is marked. Example: row 2 has RangeTo
                                ' set but RangeFrom empty, so RangeFrom gets the error.
                                If i = 0 Then
                                    If IsDBStrNull(.Rows(i).Cells("RangeFrom").Tag) = "" Then
                                        If blnCOA = True Then
                                            .Rows(i).Cells("RangeFrom").ErrorText = resourcesError.GetString("InvalidCode")
                                        Else
                                            .Rows(i).Cells("RangeFrom").ErrorText = resourcesError.GetString("InvalidRange")

                                        End If
                                        gf_Validate = False

                                    End If
                                    If IsDBStrNull(.Rows(i).Cells("RangeTo").Tag) = "" Then
                                        If blnCOA = True Then
                                            .Rows(i).Cells("RangeTo").ErrorText = resourcesError.GetString("InvalidCode")

                                        Else
                                            .Rows(i).Cells("RangeTo").ErrorText = resourcesError.GetString("InvalidRange")

                                        End If
                                        gf_Validate = False

                                    End If
                                Else

                                    If Not (IsDBStrNull(.Rows(i).Cells("RangeTo").Tag) = "") Then
                                        If IsDBStrNull(.Rows(i).Cells("RangeFrom").Tag) = "" Then
                                            If blnCOA = True Then
                                                .Rows(i).Cells("RangeFrom").ErrorText = resourcesError.GetString("InvalidCode")

                                            Else
                                                .Rows(i).Cells("RangeFrom").ErrorText = resourcesError.GetString("InvalidRange")

                                            End If
                                            gf_Validate = False

                                        End If
                                    End If
                                    If Not (IsDBStrNull(.Rows(i).Cells("RangeFrom").Tag) = "") Then
                                        If IsDBStrNull(.Rows(i).Cells("RangeTo").Tag) = "" Then
                                            If blnCOA = True Then
                                                .Rows(i).Cells("RangeTo").ErrorText = resourcesError.GetString("InvalidCode")
                                            Else
                                                .Rows(i).Cells("RangeTo").ErrorText = resourcesError.GetString("InvalidRange")
                                            End If
                                            gf_Validate = False
                                        End If
                                    End If

                                End If

                            End If
                        Next

                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Same row rules as the range validator, applied to the SubCat and SubTranx Tags. Errors are
    ''' counted in iError, and one SolveErr message is put on the grid through the ErrorProvider.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgObj As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef ErrorProvider As ErrorProvider) As Boolean
        Try
            gf_Validate = True
            Dim i As Integer, iError As Integer = 0
            With dgObj
                If .Rows.Count > 0 Then

                    If .Rows.Count = 1 Then
                        For i = 0 To .Rows.Count - 1

                            If Not (IsDBStrNull(.Rows(i).Cells("No").Value) = "") Then
                                If IsDBStrNull(.Rows(i).Cells("SubCat").Tag) = "" Then
                                    .Rows(i).Cells("SubCat").ErrorText = resourcesError.GetString("InvalidcboSubCategory")
                                    iError += 1
                                End If
                                If IsDBStrNull(.Rows(i).Cells("SubTranx").Tag) = "" Then
                                    .Rows(i).Cells("SubTranx").ErrorText = resourcesError.GetString("InvalidcboSubTranx")
                                    iError += 1
                                End If

                            End If


                        Next
                    End If

                    If .Rows.Count > 1 Then


                        For i = 0 To .Rows.Count - 2

                            If Not (IsDBStrNull(.Rows(i).Cells("No").Value) = "") Then
                                If i = 0 Then

                                    If IsDBStrNull(.Rows(i).Cells("SubCat").Tag) = "" Then
                                        .Rows(i).Cells("SubCat").ErrorText = resourcesError.GetString("InvalidcboSubCategory")
                                        iError += 1
                                    End If
                                    If IsDBStrNull(.Rows(i).Cells("SubTranx").Tag) = "" Then
                                        .Rows(i).Cells("SubTranx").ErrorText = resourcesError.GetString("InvalidcboSubTranx")
                                        iError += 1
                                    End If

                                Else


                                    If Not (IsDBStrNull(.Rows(i).Cells("SubTranx").Tag) = "") Then

                                        If IsDBStrNull(.Rows(i).Cells("SubCat").Tag) = "" Then
                                            .Rows(i).Cells("SubCat").ErrorText = resourcesError.GetString("InvalidcboSubCategory")
                                            iError += 1
                                        End If

                                    End If

                                    If Not (IsDBStrNull(.Rows(i).Cells("SubCat").Tag) = "") Then
                                        If IsDBStrNull(.Rows(i).Cells("SubTranx").Tag) = "" Then
                                            .Rows(i).Cells("SubTranx").ErrorText = resourcesError.GetString("InvalidcboSubTranx")
                                            iError += 1
                                        End If
                                    End If

                                End If

                            End If
                        Next

                    End If
                End If

            End With
            ' The grid gets one summary message however many cells failed. The per-cell ErrorText
            ' values show which ones.
            If iError <> 0 Then
                ErrorProvider.SetError(dgObj, resourcesError.GetString("SolveErr"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Writes the dialog's choices into the caller's tables. Each visible group, and then the
    ''' chosen type, first clears every row of the cell from objReturn and objReturn2 and then
    ''' inserts fresh rows. A later block therefore wipes an earlier block's rows for the same cell.
    ''' The result is True unless a delete fails or an exception occurs, and nothing is written to
    ''' the database here.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef grpBoxCOA As System.Windows.Forms.GroupBox, _
                              ByRef grpbFormula As System.Windows.Forms.GroupBox, _
                              ByRef grpbFormula2 As System.Windows.Forms.GroupBox, _
                            ByRef grpbForex As System.Windows.Forms.GroupBox, _
                            ByRef grpbForex2 As System.Windows.Forms.GroupBox, _
                            ByRef sParentColumnCode As String, _
                            ByRef sParentRowCode As String, _
                            ByRef objReturn As DataTable, _
                            ByRef objReturn2 As Object, _
                            ByRef objReturn3 As Object, _
                            ByRef cboType As DrateTix.FMerge_LookUp, _
                            ByRef dgCustomDetailExtra As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef dgvForex As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef dgvForex2 As DrateTix.FMerge_DataGridViewEntry, _
                             ByRef dgvFormula As DrateTix.FMerge_DataGridViewEntry, _
                             ByRef dgvFormula2 As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef cboForwardOption As DrateTix.FMerge_LookUp, _
                            ByRef cboValuesSetting As DrateTix.FMerge_LookUp, _
                            ByRef cboNature As DrateTix.FMerge_LookUp, _
                            ByRef chkIsSectionAcc As System.Windows.Forms.CheckBox, _
                            ByRef chkSameAsSectionAcc As System.Windows.Forms.CheckBox, _
                            ByRef chkValidatedZero As System.Windows.Forms.CheckBox, _
                            ByRef chkValidatedZero2 As System.Windows.Forms.CheckBox) As Boolean

        'Return true if no error occurred
        Dim dr() As DataRow
        Dim drNew As DataRow
        Dim strType As String
        Dim iLine As Integer
        Dim combineRows() As DataRow
        Dim sParentFinNotesSectionCode As String
        Dim objDt As DataTable
        Dim objDt2 As DataTable
        Try

            gf_SaveRecord = True
            sParentFinNotesSectionCode = ""

            ' The section code is taken from the cell's objReturn3 row and copied into every
            ' objReturn row written below. It stays empty if the cell is not in objReturn3.
            combineRows = objReturn3.Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                            "Fin_Notes_SubTranx_Code='" & sParentRowCode & "'")
            If combineRows.Length > 0 Then
                sParentFinNotesSectionCode = combineRows(0).Item("Fin_Notes_Section_Code")
            End If

            If grpBoxCOA.Visible = True Then
                '--------------------------------------------------------------------
                'Insert Into Table

                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then

                    'then insert new coa detail extra to table             
                    iLine = 0
                    With dgCustomDetailExtra
                        If .Rows.Count > 0 Then
                            ' IIf returns 0 for a single-row grid, otherwise Count - 2, which
                            ' skips the placeholder row. Example: 4 rows are saved from indexes 0
                            ' to 2. The range validator uses the same bounds.
                            For iIndex As Integer = 0 To IIf(.Rows.Count = 1, .Rows.Count - 1, .Rows.Count - 2)
                                ' Only rows with both range captions are saved. RowIndex counts
                                ' the saved rows only, so it stays 1, 2, 3 with no gaps even when
                                ' blank rows are skipped.
                                If Not (IsDBStrNull(.Rows(iIndex).Cells("RangeFrom").Value) = "") And Not (IsDBStrNull(.Rows(iIndex).Cells("RangeTo").Value) = "") Then
                                    drNew = objReturn.NewRow()
                                    drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                                    drNew("Fin_Notes_SubTranx_Code") = sParentRowCode
                                    drNew("Fin_Notes_Section_Code") = sParentFinNotesSectionCode
                                    drNew("ExtraType") = cboType.Text("ParameterID")
                                    iLine = iLine + 1
                                    drNew("RowIndex") = iLine
                                    drNew("FromRange") = .Rows(iIndex).Cells("RangeFrom").Value
                                    drNew("FromCOACode") = .Rows(iIndex).Cells("RangeFrom").Tag
                                    drNew("ToRange") = .Rows(iIndex).Cells("RangeTo").Value
                                    drNew("ToCOACode") = .Rows(iIndex).Cells("RangeTo").Tag
                                    drNew("ForwardOption") = cboForwardOption.Text("ParameterID")
                                    drNew("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    If chkIsSectionAcc.Checked = True Then
                                        drNew("IsSectionAcc") = "Yes"
                                    Else
                                        drNew("IsSectionAcc") = "No"
                                    End If
                                    If chkSameAsSectionAcc.Checked = True Then
                                        drNew("SameAsSectionAcc") = "Yes"
                                    Else
                                        drNew("SameAsSectionAcc") = "No"
                                    End If
                                    If Not IsDBStrNull(cboNature.Text("ParameterID")) = "" Then
                                        drNew("Nature") = cboNature.Text("ParameterID")
                                    Else
                                        drNew("Nature") = "+"
                                    End If
                                    drNew("Fin_TransactionHeaderCode") = ""
                                    drNew("CFNature") = ""
                                    drNew("Fin_TransferSubCatCode") = ""
                                    drNew("CFTransferSubCatNature") = ""

                                    objReturn.Rows.Add(drNew)
                                End If
                            Next

                        End If
                    End With

                Else
                    gf_SaveRecord = False
                End If

                ' A new section account pushes its ranges to the cells that copy it: other sub
                ' transactions in the same sub category and section, of the same type, flagged
                ' SameAsSectionAcc Yes. Each one is cleared and rewritten with the parent's ranges
                ' but keeps its own forward option, settings, flags and nature.
                If chkIsSectionAcc.Checked = True Then
                    objDt = New DataTable
                    With objDt
                        .Columns.Add("Fin_Notes_SubCategory_Code", GetType(String))
                        .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
                        .Columns.Add("Fin_Notes_Section_Code", GetType(String))
                        .Columns.Add("ForwardOption", GetType(String))
                        .Columns.Add("UserInputSetting", GetType(String))
                        .Columns.Add("IsSectionAcc", GetType(String))
                        .Columns.Add("SameAsSectionAcc", GetType(String))
                        .Columns.Add("Nature", GetType(String))
                    End With

                    'populate all the extra into table
                    dr = objReturn.Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                                          "Fin_Notes_SubTranx_Code <> '" & sParentRowCode & "' AND " & _
                                          "Fin_Notes_Section_Code='" & sParentFinNotesSectionCode & "' AND " & _
                                           "ExtraType='" & cboType.Text("ParameterID") & "' AND " & _
                                           "SameAsSectionAcc = 'Yes'")

                    If dr.Length > 0 Then
                        For i As Integer = 0 To dr.Length - 1
                            Dim dRow As DataRow = objDt.NewRow()
                            dRow.Item("Fin_Notes_SubCategory_Code") = dr(i).Item("Fin_Notes_SubCategory_Code")
                            dRow.Item("Fin_Notes_SubTranx_Code") = dr(i).Item("Fin_Notes_SubTranx_Code")
                            dRow.Item("Fin_Notes_Section_Code") = dr(i).Item("Fin_Notes_Section_Code")
                            dRow.Item("ForwardOption") = dr(i).Item("ForwardOption")
                            dRow.Item("UserInputSetting") = dr(i).Item("UserInputSetting")
                            dRow.Item("IsSectionAcc") = dr(i).Item("IsSectionAcc")
                            dRow.Item("SameAsSectionAcc") = dr(i).Item("SameAsSectionAcc")
                            dRow.Item("Nature") = dr(i).Item("Nature")
                            objDt.Rows.Add(dRow)
                        Next
                    End If
                    Dim dvView As DataView = objDt.DefaultView
                    ' The distinct over all eight columns collapses a cell's several range rows
                    ' into one entry, as long as those rows share their settings. A cell whose
                    ' rows differ would be rewritten once per variant, and its last variant's
                    ' settings would remain.
                    objDt2 = dvView.ToTable(True, "Fin_Notes_SubCategory_Code", _
                                            "Fin_Notes_SubTranx_Code", _
                                            "Fin_Notes_Section_Code", _
                                            "ForwardOption", _
                                                    "UserInputSetting", _
                                                    "IsSectionAcc", _
                                                    "SameAsSectionAcc", _
                                                    "Nature")

                    With objDt2
                        If .Rows.Count > 0 Then
                            Dim strSubTranxCode As String
                            For i As Integer = 0 To .Rows.Count - 1
                                strSubTranxCode = .Rows(i).Item("Fin_Notes_SubTranx_Code")
                                ' The cell's rows are deleted before rewriting, so the parent's
                                ' current ranges replace the old ones instead of being added to
                                ' them. The same skip-last-row bound as the parent save applies.
                                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, strSubTranxCode, True) = True Then
                                    Dim iLine2 As Integer = 0
                                    If dgCustomDetailExtra.Rows.Count > 0 Then
                                        For iIndex As Integer = 0 To IIf(dgCustomDetailExtra.Rows.Count = 1, dgCustomDetailExtra.Rows.Count - 1, dgCustomDetailExtra.Rows.Count - 2)
                                            If Not (IsDBStrNull(dgCustomDetailExtra.Rows(iIndex).Cells("RangeFrom").Value) = "") And Not (IsDBStrNull(dgCustomDetailExtra.Rows(iIndex).Cells("RangeTo").Value) = "") Then
                                                drNew = objReturn.NewRow()
                                                drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                                                drNew("Fin_Notes_SubTranx_Code") = strSubTranxCode
                                                drNew("Fin_Notes_Section_Code") = .Rows(i).Item("Fin_Notes_Section_Code")
                                                drNew("ExtraType") = cboType.Text("ParameterID")
                                                iLine2 = iLine2 + 1
                                                drNew("RowIndex") = iLine2
                                                drNew("FromRange") = dgCustomDetailExtra.Rows(iIndex).Cells("RangeFrom").Value
                                                drNew("FromCOACode") = dgCustomDetailExtra.Rows(iIndex).Cells("RangeFrom").Tag
                                                drNew("ToRange") = dgCustomDetailExtra.Rows(iIndex).Cells("RangeTo").Value
                                                drNew("ToCOACode") = dgCustomDetailExtra.Rows(iIndex).Cells("RangeTo").Tag
                                                drNew("ForwardOption") = .Rows(i).Item("ForwardOption")
                                                drNew("UserInputSetting") = .Rows(i).Item("UserInputSetting")
                                                drNew("IsSectionAcc") = .Rows(i).Item("IsSectionAcc")
                                                drNew("SameAsSectionAcc") = .Rows(i).Item("SameAsSectionAcc")
                                                drNew("Nature") = .Rows(i).Item("Nature")
                                                drNew("Fin_TransactionHeaderCode") = ""
                                                drNew("CFNature") = ""
                                                drNew("Fin_TransferSubCatCode") = ""
                                                drNew("CFTransferSubCatNature") = ""

                                                objReturn.Rows.Add(drNew)
                                            End If
                                        Next

                                    End If
                                Else
                                    gf_SaveRecord = False
                                End If
                            Next
                        End If
                    End With
                End If

            End If

            ' The free-entry formula grid writes one objReturn2 link per row that has both
            ' captions, storing codes from the Tags and captions from the Values. FormulaNature
            ' defaults to "+" when none was picked.
            If grpbFormula.Visible = True Then
                'Delete All Multiple Information
                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then

                    'then insert new coa detail extra to table             
                    With dgvFormula
                        If .Rows.Count > 0 Then
                            For iIndex As Integer = 0 To IIf(.Rows.Count = 1, .Rows.Count - 1, .Rows.Count - 2)
                                If Not (IsDBStrNull(.Rows(iIndex).Cells("SubCat").Value) = "") And Not (IsDBStrNull(.Rows(iIndex).Cells("SubTranx").Value) = "") Then
                                    drNew = objReturn2.NewRow()
                                    drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                                    drNew("Fin_Notes_SubTranx_Code") = sParentRowCode
                                    drNew("ExtraType") = cboType.Text("ParameterID")
                                    drNew("Nature") = ""
                                    drNew("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    If chkValidatedZero.Checked = True Then
                                        drNew("ValidatedZero") = "Yes"
                                    Else
                                        drNew("ValidatedZero") = "No"
                                    End If
                                    drNew("Fin_Other_ColumnCode") = .Rows(iIndex).Cells("SubCat").Tag
                                    drNew("Fin_Other_Column") = .Rows(iIndex).Cells("SubCat").Value
                                    drNew("Fin_Other_RowCode") = .Rows(iIndex).Cells("SubTranx").Tag
                                    drNew("Fin_Other_Row") = .Rows(iIndex).Cells("SubTranx").Value
                                    If Not IsDBStrNull(.Rows(iIndex).Cells("Nature").Tag) = "" Then
                                        drNew("FormulaNature") = .Rows(iIndex).Cells("Nature").Tag
                                    Else
                                        drNew("FormulaNature") = "+"
                                    End If
                                    objReturn2.Rows.Add(drNew)
                                End If
                            Next

                        End If
                    End With
                Else
                    gf_SaveRecord = False
                End If
            End If


            If grpbFormula2.Visible = True Then
                'Delete All Multiple Information
                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then

                    'then insert new coa detail extra to table             
                    With dgvFormula2
                        If .Rows.Count > 0 Then
                            ' All rows are scanned here because the pick grid has no placeholder
                            ' row (AllowUserToAddRows is False).
                            For iIndex As Integer = 0 To .Rows.Count - 1
                                If .Rows(iIndex).Cells("Select").Value = True Then

                                    drNew = objReturn2.NewRow()
                                    drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                                    drNew("Fin_Notes_SubTranx_Code") = sParentRowCode
                                    drNew("ExtraType") = cboType.Text("ParameterID")
                                    drNew("Nature") = ""
                                    drNew("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    If chkValidatedZero2.Checked = True Then
                                        drNew("ValidatedZero") = "Yes"
                                    Else
                                        drNew("ValidatedZero") = "No"
                                    End If
                                    ' The picked code is stored on the side that varies: a sub
                                    ' category with the parent row for Formula2, or a sub
                                    ' transaction with the parent column otherwise.
                                    ' gf_IntializeFormulaDGV reads links back with exactly this
                                    ' layout when it ticks rows.
                                    If drNew("ExtraType") = "Formula2" Then
                                        drNew("Fin_Other_ColumnCode") = .Rows(iIndex).Cells("Formula").Tag
                                        drNew("Fin_Other_RowCode") = sParentRowCode
                                    Else
                                        drNew("Fin_Other_ColumnCode") = sParentColumnCode
                                        drNew("Fin_Other_RowCode") = .Rows(iIndex).Cells("Formula").Tag
                                    End If
                                    drNew("Fin_Other_Column") = ""
                                    drNew("Fin_Other_Row") = ""
                                    If Not IsDBStrNull(.Rows(iIndex).Cells("Nature").Tag) = "" Then
                                        drNew("FormulaNature") = .Rows(iIndex).Cells("Nature").Tag
                                    Else
                                        drNew("FormulaNature") = "+"
                                    End If
                                    objReturn2.Rows.Add(drNew)
                                End If
                            Next

                        End If
                    End With
                Else
                    gf_SaveRecord = False
                End If

            End If
            ' Forex links take Nature from the Nature lookup (default "+") and leave FormulaNature
            ' and ValidatedZero empty, the reverse of the formula rows.
            If grpbForex.Visible = True Then
                'Delete All Multiple Information
                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then
                    With dgvForex
                        If .Rows.Count > 0 Then
                            For iIndex As Integer = 0 To IIf(.Rows.Count = 1, .Rows.Count - 1, .Rows.Count - 2)
                                If Not (IsDBStrNull(.Rows(iIndex).Cells("SubCat").Value) = "") And Not (IsDBStrNull(.Rows(iIndex).Cells("SubTranx").Value) = "") Then
                                    drNew = objReturn2.NewRow()
                                    drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                                    drNew("Fin_Notes_SubTranx_Code") = sParentRowCode
                                    drNew("ExtraType") = cboType.Text("ParameterID")
                                    If Not (IsDBStrNull(cboNature.Text("ParameterID")) = "") Then
                                        drNew("Nature") = cboNature.Text("ParameterID")
                                    Else
                                        drNew("Nature") = "+"
                                    End If
                                    drNew("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    drNew("ValidatedZero") = ""
                                    drNew("Fin_Other_ColumnCode") = .Rows(iIndex).Cells("SubCat").Tag
                                    drNew("Fin_Other_Column") = .Rows(iIndex).Cells("SubCat").Value
                                    drNew("Fin_Other_RowCode") = .Rows(iIndex).Cells("SubTranx").Tag
                                    drNew("Fin_Other_Row") = .Rows(iIndex).Cells("SubTranx").Value
                                    drNew("FormulaNature") = ""
                                    objReturn2.Rows.Add(drNew)
                                End If
                            Next

                        End If
                    End With
                Else
                    gf_SaveRecord = False
                End If
            End If

            ' Each ticked Forex2 row becomes a link to the parent column and the ticked sub
            ' transaction, the shape that gf_IntializeForexDGV uses to re-tick it.
            If grpbForex2.Visible = True Then
                'Delete All Multiple Information
                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then

                    'then insert new coa detail extra to table             
                    With dgvForex2
                        If .Rows.Count > 0 Then
                            For iIndex As Integer = 0 To .Rows.Count - 1
                                If .Rows(iIndex).Cells("Select").Value = True Then
                                    drNew = objReturn2.NewRow()
                                    drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                                    drNew("Fin_Notes_SubTranx_Code") = sParentRowCode
                                    drNew("ExtraType") = cboType.Text("ParameterID")
                                    If Not (IsDBStrNull(cboNature.Text("ParameterID")) = "") Then
                                        drNew("Nature") = cboNature.Text("ParameterID")
                                    Else
                                        drNew("Nature") = "+"
                                    End If
                                    drNew("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    drNew("ValidatedZero") = ""
                                    drNew("Fin_Other_ColumnCode") = sParentColumnCode
                                    drNew("Fin_Other_RowCode") = .Rows(iIndex).Cells("Forex").Tag
                                    drNew("Fin_Other_Column") = ""
                                    drNew("Fin_Other_Row") = ""
                                    drNew("FormulaNature") = ""
                                    objReturn2.Rows.Add(drNew)
                                End If
                            Next

                        End If
                    End With
                Else
                    gf_SaveRecord = False
                End If

            End If

            strType = IsDBStrNull(cboType.Text("ParameterID"))

            ' Values1 and Values3 store a single objReturn row with RowIndex 1 and empty range
            ' fields. The delete first removes any rows the group blocks above wrote for this
            ' cell.
            If strType = "Values1" Or strType = "Values3" Then
                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then
                    drNew = objReturn.NewRow()
                    drNew("Fin_Notes_SubCategory_Code") = sParentColumnCode
                    drNew("Fin_Notes_SubTranx_Code") = sParentRowCode
                    drNew("Fin_Notes_Section_Code") = sParentFinNotesSectionCode
                    drNew("ExtraType") = cboType.Text("ParameterID")
                    drNew("RowIndex") = 1
                    drNew("FromRange") = ""
                    drNew("FromCOACode") = ""
                    drNew("ToRange") = ""
                    drNew("ToCOACode") = ""
                    drNew("ForwardOption") = ""
                    drNew("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                    drNew("IsSectionAcc") = ""
                    drNew("SameAsSectionAcc") = ""
                    If Not IsDBStrNull(cboNature.Text("ParameterID")) = "" Then
                        drNew("Nature") = cboNature.Text("ParameterID")
                    Else
                        drNew("Nature") = "+"
                    End If
                    drNew("Fin_TransactionHeaderCode") = ""
                    drNew("CFNature") = ""
                    drNew("Fin_TransferSubCatCode") = ""
                    drNew("CFTransferSubCatNature") = ""
                    objReturn.Rows.Add(drNew)
                Else
                    gf_SaveRecord = False
                End If
            End If

            ' Values2 and Values4 also clear the cell and then add their single row through the
            ' private overload. Here objReturn is the table passed as that overload's objReturn.
            If strType = "Values2" Or strType = "Values4" Then
                If gf_DeleteRecord(objReturn, objReturn2, sParentColumnCode, sParentRowCode, True) = True Then
                    If gf_SaveRecord(objReturn, objReturn3, sParentColumnCode, sParentRowCode, strType, cboValuesSetting, cboNature) = False Then
                        gf_SaveRecord = False
                    End If
                Else
                    gf_SaveRecord = False
                End If
            End If

        Catch ex As Exception
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Appends one value row for the cell to objReturn. ExtraType comes from sParameterID, and
    ''' RowIndex and the range fields are left empty. Nature defaults to "+". The caller must have
    ''' cleared the cell's earlier rows.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef objReturn As Object, _
                             ByRef objReturn3 As Object, _
                             ByRef sParentColumnCode As String, _
                             ByRef sParentRowCode As String, _
                             ByRef sParameterID As String, _
                             ByRef cboValuesSetting As DrateTix.FMerge_LookUp, _
                             ByRef cboNature As DrateTix.FMerge_LookUp) As Boolean
        'insert one line record into the header table
        'return true if update is successfull
        Try
            gf_SaveRecord = True
            Dim dr() As DataRow
            Dim sParentFinNotesSectionCode As String = ""

            ' The section code is looked up by sub transaction alone, so the first objReturn3 row
            ' with that code supplies it even if its sub category differs.
            dr = objReturn3.Select("Fin_Notes_SubTranx_Code='" & sParentRowCode & "'")
            If dr.Length > 0 Then sParentFinNotesSectionCode = dr(0).Item("Fin_Notes_Section_Code")

            Dim dRow2 As DataRow
            dRow2 = objReturn.NewRow()
            dRow2("Fin_Notes_SubCategory_Code") = sParentColumnCode
            dRow2("Fin_Notes_SubTranx_Code") = sParentRowCode
            dRow2("Fin_Notes_Section_Code") = sParentFinNotesSectionCode
            dRow2("ExtraType") = sParameterID
            dRow2("RowIndex") = ""
            dRow2("FromRange") = ""
            dRow2("FromCOACode") = ""
            dRow2("ToRange") = ""
            dRow2("ToCOACode") = ""
            dRow2("ForwardOption") = ""
            dRow2("UserInputSetting") = cboValuesSetting.Text("ParameterID")
            dRow2("IsSectionAcc") = ""
            dRow2("SameAsSectionAcc") = ""
            If Not IsDBStrNull(cboNature.Text("ParameterID")) = "" Then
                dRow2("Nature") = cboNature.Text("ParameterID")
            Else
                dRow2("Nature") = "+"
            End If
            dRow2("Fin_TransactionHeaderCode") = ""
            dRow2("CFNature") = ""
            dRow2("Fin_TransferSubCatCode") = ""
            dRow2("CFTransferSubCatNature") = ""
            objReturn.Rows.Add(dRow2)


        Catch ex As Exception
            gf_SaveRecord = False
        End Try

    End Function
    ''' <summary>
    ''' Removes the cell's rows from both tables. When blnAll is False, only rows of ExtraType sType
    ''' are removed. The result is False only if an exception occurs, so finding no rows still
    ''' counts as success.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef objReturn As Object, ByRef objReturn2 As Object, ByRef sParentColumnCode As String, _
                            ByVal sParentRowCode As String, ByRef blnAll As Boolean, Optional ByRef sType As String = "") As Boolean
        'delete all detail rows for the particular column and row code
        Try
            gf_DeleteRecord = True

            Dim sCriteria As String
            sCriteria = "Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                        "Fin_Notes_SubTranx_Code = '" & sParentRowCode & "'"
            ' sType matters only when blnAll is False. Every call in this class passes True, so
            ' all extra types are removed.
            If blnAll = False Then sCriteria = sCriteria & " AND ExtraType = '" & sType & "'"

            ' Tables without rows skip the Select. objReturn and objReturn2 are late-bound
            ' Objects, so anything passed without Rows or Select fails here and makes the result
            ' False.
            If objReturn.Rows.Count > 0 Then
                Dim combinedArray() As DataRow
                combinedArray = objReturn.Select(sCriteria)
                If combinedArray.Length > 0 Then
                    ' DataRow.Delete removes rows added since the last AcceptChanges and only
                    ' marks the others as Deleted. Select with a filter returns current rows only,
                    ' so the deleted rows disappear from every later lookup in this class.
                    For i As Integer = combinedArray.Length - 1 To 0 Step -1
                        combinedArray(i).Delete()
                    Next
                End If
            End If

            If objReturn2.Rows.Count > 0 Then
                Dim combinedArray() As DataRow
                combinedArray = objReturn2.Select(sCriteria)
                If combinedArray.Length > 0 Then
                    For i As Integer = combinedArray.Length - 1 To 0 Step -1
                        combinedArray(i).Delete()
                    Next
                End If
            End If

        Catch ex As Exception
            gf_DeleteRecord = False
        End Try
    End Function


End Class
