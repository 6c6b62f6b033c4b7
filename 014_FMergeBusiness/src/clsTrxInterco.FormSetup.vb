' Keeps the chart-of-account cells of a grid row in step and builds the entity-pair exclusion list
' for intercompany setup. Three lookup methods read the Tag of the first selected grid cell, fetch
' that account through clsCOA_LevelFour and fill the partner cell with the code or description.
' gf_IntializeForm either fills the entity lookup query or filters the exclusion grid by the
' entities checked in the detail grid. gf_GenerateEntityExclusion then turns the checked entities
' into every unordered pair, joins them with the pairs already in the COA exclusion grid, and
' hands the result back through the ByRef table.
Imports System.Windows.Forms
Imports DrateTix
Imports DrateTix.FMerge_GridView

Partial Public Class clsTrxInterco
    Inherits clsData

#Region "Intialize Variables"


#End Region

    ''' <summary>
    ''' Handles the journal grid, where column 0 holds the account code and column 1 its
    ''' description. Only the first selected cell is used, and its Tag must already hold the key
    ''' that gf_RetrieveRecord accepts. Both cells end up with that key in their Tag. Any exception
    ''' is caught and ignored, so the row is left as it was.
    ''' </summary>
    Public Sub gf_GetChartOfAccDescJournal(ByRef dgCOAJournal As FMerge_DataGridViewEntry, ByRef iCol As Integer)
        Try
            With dgCOAJournal
                ' A blanked cell also loses its Tag, so a later call for this cell stops at the
                ' Tag check and does not fetch the old account again.
                If IsDBStrNull(dgCOAJournal.SelectedCells.Item(0).Value) = "" Then
                    dgCOAJournal.SelectedCells.Item(0).Tag = ""
                    Exit Sub
                End If
                ' The code runs only when the Tag compares greater than the empty string. A cell
                ' whose value was typed but whose Tag was never set is left alone.
                If IsDBStrNull(.SelectedCells.Item(0).Tag) > "" Then
                    Dim dsTmp As DataSet
                    ' The same cell is fetched again by its column and row so that its Tag can be
                    ' passed as the record key.
                    Dim rTempCurrRecord As DataGridViewCell = .Item(.SelectedCells.Item(0).ColumnIndex, .SelectedCells.Item(0).RowIndex)
                    With clsCOA_LevelFour
                        dsTmp = .gf_RetrieveRecord(rTempCurrRecord.Tag, "All")
                    End With

                    ' iCol names the edited column, and the other column of the pair is filled.
                    ' Editing column 0 writes the description into column 1; editing column 1
                    ' writes COA_Code into column 0. Any other iCol changes nothing, and the
                    ' lookup result is dropped. Only row 0 of table 0 is read.
                    Select Case iCol
                        Case 0, 1
                            If iCol = 0 Then
                                ' ToString turns field values into text before they are stored.
                                ' The two sibling methods store the raw field objects instead.
                                .Item(1, .SelectedCells.Item(0).RowIndex).Tag = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(1, .SelectedCells.Item(0).RowIndex).Value = dsTmp.Tables(0).Rows(0).Item("Description").ToString
                            Else
                                .Item(0, .SelectedCells.Item(0).RowIndex).Tag = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(0, .SelectedCells.Item(0).RowIndex).Value = dsTmp.Tables(0).Rows(0).Item("COA_Code").ToString
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as the journal variant, but for grids whose code and description sit in
    ''' columns 1 and 2.
    ''' </summary>
    Public Sub gf_GetChartOfAccDescSelect(ByRef dgCOAJournal As FMerge_DataGridViewEntry, ByRef iCol As Integer)
        Try
            With dgCOAJournal
                If IsDBStrNull(dgCOAJournal.SelectedCells.Item(0).Value) = "" Then
                    dgCOAJournal.SelectedCells.Item(0).Tag = ""
                    Exit Sub
                End If
                If IsDBStrNull(.SelectedCells.Item(0).Tag) > "" Then
                    Dim dsTmp As DataSet
                    Dim rTempCurrRecord As DataGridViewCell = .Item(.SelectedCells.Item(0).ColumnIndex, .SelectedCells.Item(0).RowIndex)
                    With clsCOA_LevelFour
                        dsTmp = .gf_RetrieveRecord(rTempCurrRecord.Tag, "All")
                    End With

                    ' Editing column 1 fills the description in column 2, and editing column 2
                    ' fills COA_Code into column 1. Field values are stored as returned, without
                    ' ToString.
                    Select Case iCol
                        Case 1, 2
                            If iCol = 1 Then
                                .Item(2, .SelectedCells.Item(0).RowIndex).Tag = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code")
                                .Item(2, .SelectedCells.Item(0).RowIndex).Value = dsTmp.Tables(0).Rows(0).Item("Description")
                            Else
                                .Item(1, .SelectedCells.Item(0).RowIndex).Tag = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code")
                                .Item(1, .SelectedCells.Item(0).RowIndex).Value = dsTmp.Tables(0).Rows(0).Item("COA_Code")
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does the same work for grids whose code and description sit in columns 2 and 3.
    ''' gf_GenerateEntityExclusion reads the COA exclusion grid with this layout: Tag of column 2 as
    ''' FinCOACode, Value as AccCode, and column 3 as AccDesc.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgCOA As FMerge_DataGridViewEntry, ByRef iCol As Integer)
        Try
            With dgCOA
                If IsDBStrNull(dgCOA.SelectedCells.Item(0).Value) = "" Then
                    dgCOA.SelectedCells.Item(0).Tag = ""
                    Exit Sub
                End If
                If IsDBStrNull(.SelectedCells.Item(0).Tag) > "" Then
                    Dim dsTmp As DataSet
                    Dim rTempCurrRecord As DataGridViewCell = .Item(.SelectedCells.Item(0).ColumnIndex, .SelectedCells.Item(0).RowIndex)
                    With clsCOA_LevelFour
                        dsTmp = .gf_RetrieveRecord(rTempCurrRecord.Tag, "All")
                    End With

                    ' Editing column 2 fills the description in column 3, and editing column 3
                    ' fills COA_Code into column 2.
                    Select Case iCol
                        Case 2, 3
                            If iCol = 2 Then
                                .Item(3, .SelectedCells.Item(0).RowIndex).Tag = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code")
                                .Item(3, .SelectedCells.Item(0).RowIndex).Value = dsTmp.Tables(0).Rows(0).Item("Description")
                            Else
                                .Item(2, .SelectedCells.Item(0).RowIndex).Tag = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code")
                                .Item(2, .SelectedCells.Item(0).RowIndex).Value = dsTmp.Tables(0).Rows(0).Item("COA_Code")
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Has two modes, chosen by sType. Any value other than "Tab3" sets up the entity lookup.
    ''' "Tab3" filters dgEntityExclude, which must then be passed. Returns True on success. Returns
    ''' False if an exception is reported, or through Exit Function's default when the exclusion
    ''' retrieval fails.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboFilterEntity As FMerge_LookUp, Optional ByRef dgEntityExclude As FMerge_DataGridViewEntry = Nothing, Optional ByVal sType As String = "") As Boolean
        Dim rowCnt As Integer
        Dim colCnt As Integer
        Try
            If sType <> "Tab3" Then
                Dim strEntityCode As String = ""
                ' strEntityCode is filled by this call through ByRef and is spliced into the
                ' WhereClause below. When the call returns False, the lookup is left unconfigured.
                If Not gf_ExcludeCOAMainRetreieveRecord(dgDetailEntry, strEntityCode) Then Exit Function
                With cboFilterEntity
                    .ConnectionString = clsConnection.strConnection
                    ' Each key is a code with "|No" appended for main entities or "|Yes" for
                    ' entity references. The alias Fin_Entity_Main_Code therefore holds the same
                    ' "code|flag" form that gf_GenerateEntityExclusion later splits on "|".
                    ' GroupId limits both halves of the union.
                    .SetQuerry = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                            "  (       SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK) " & _
                            "      WHERE Group_Code='" & GroupId & "'" & _
                            "       UNION ALL" & _
                            "       SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                            "      WHERE GroupCode = '" & GroupId & "' " & _
                            "  ) SELECT * FROM tblTemp "

                    ' The string is pasted straight in front of '0', so for the IN list to parse,
                    ' strEntityCode must be empty or end with a comma. For example, "'12|No',"
                    ' gives IN ('12|No','0').
                    .WhereClause = "WHERE Fin_Entity_Main_Code IN (" & strEntityCode & "'0')" ''Add value empty and select all (value 0)
                    .OrderBy = "ORDER BY Description"
                    .ReturnValue = "Description"
                End With
            Else
                ' Clearing the current cell first keeps the row being hidden from being the
                ' current cell.
                dgEntityExclude.CurrentCell = Nothing
                dgEntityExclude.Columns("Fin_Entity_Main_Code").Visible = False
                ' Every row is hidden before the loop below shows only the rows that match a
                ' checked detail entity.
                For rowCnt = 0 To dgEntityExclude.RowCount - 1
                    dgEntityExclude.Rows(rowCnt).Visible = False 'First hide all
                Next

                With dgEntityExclude
                    ' The outer index runs over dgEntityExclude's row count but reads the same
                    ' index from dgDetailEntry. dgDetailEntry therefore needs at least as many
                    ' rows.
                    For rowCnt = 0 To .RowCount - 1
                        If dgDetailEntry.Rows(rowCnt).Cells("select").Value = True Then
                            ' colCnt is a row index into dgEntityExclude. A row matches only when
                            ' both Fin_Entity_Main_Code and EntityReference are equal, because the
                            ' same code can occur once as a main entity and once as a reference.
                            For colCnt = 0 To .RowCount - 1
                                If (.Rows(colCnt).Cells("Fin_Entity_Main_Code").Value = dgDetailEntry.Rows(rowCnt).Cells("Fin_Entity_Main_Code").Value) _
                                        And (.Rows(colCnt).Cells("EntityReference").Value = dgDetailEntry.Rows(rowCnt).Cells("EntityReference").Value) Then
                                    .Rows(colCnt).Visible = True
                                End If
                            Next
                        Else
                            ' For a detail entity that is not checked, matching exclusion rows
                            ' stay hidden and their Select box is cleared. A stale tick there
                            ' would otherwise be collected by gf_GenerateEntityExclusion.
                            For colCnt = 0 To .RowCount - 1
                                If (.Rows(colCnt).Cells("Fin_Entity_Main_Code").Value = dgDetailEntry.Rows(rowCnt).Cells("Fin_Entity_Main_Code").Value) _
                                    And (.Rows(colCnt).Cells("EntityReference").Value = dgDetailEntry.Rows(rowCnt).Cells("EntityReference").Value) Then
                                    .Rows(colCnt).Cells("Select").Value = False 'First unchecked everything
                                End If
                            Next
                        End If
                    Next
                End With
            End If
            Return True
        Catch ex As Exception
            ' The error is passed to the shared handler rather than thrown, and the caller sees
            ' only the False result.
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dtCOAExcludeTemp from two sources: the rows already in dgCOAExclude, and one row
    ''' for each pair of entities checked in dgEntityExclude. chkOverWrite decides which copy
    ''' survives when a pair exists in both. The grid is emptied at the end, and the result is left
    ''' only in the ByRef table.
    ''' </summary>
    Public Function gf_GenerateEntityExclusion(ByRef dgEntityExclude As FMerge_DataGridViewEntry, ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef chkOverWrite As CheckBox, ByRef dtCOAExcludeTemp As DataTable) As Boolean
        Try
            Dim dtEntityMain As New DataTable
            Dim dtEntityExclude As New DataTable
            Dim dsTemp As New DataSet

            ' Holds one row per checked entity in dgEntityExclude.
            With dtEntityMain
                .Columns.Add("EntityCode", GetType(System.String))
                .Columns.Add("EntityDesc", GetType(System.String))
                .Columns.Add("EntityReference", GetType(System.String))
            End With

            ' Both the generated pairs and the grid rows use this schema. "II" columns describe
            ' the second entity of a pair. The pair rows leave FinCOACode, AccCode and AccDesc
            ' empty.
            With dtEntityExclude
                .Columns.Add("EntityCode", GetType(System.String))
                .Columns.Add("EntityCodeII", GetType(System.String))
                .Columns.Add("EntityDesc", GetType(System.String))
                .Columns.Add("EntityDescII", GetType(System.String))
                .Columns.Add("FinCOACode", GetType(System.String))
                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))
                .Columns.Add("EntityReference", GetType(System.String))
                .Columns.Add("EntityReferenceII", GetType(System.String))
            End With

            ' Copy takes the columns of the still-empty table, so the caller's table is replaced
            ' by a new, empty table with the same schema.
            dtCOAExcludeTemp = dtEntityExclude.Copy

            With dgEntityExclude
                If .RowCount > 0 Then
                    For intRow = 0 To .RowCount - 1
                        ' Only rows whose Select box is checked are taken. gf_IntializeForm in
                        ' Tab3 mode clears this box for entities that are not checked in the
                        ' detail grid.
                        If .Rows(intRow).Cells("Select").Value = True Then
                            Dim rRow As DataRow
                            rRow = dtEntityMain.NewRow
                            rRow.Item("EntityCode") = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                            rRow.Item("EntityDesc") = .Rows(intRow).Cells("Description").Value
                            rRow.Item("EntityReference") = .Rows(intRow).Cells("EntityReference").Value
                            dtEntityMain.Rows.Add(rRow)
                        End If
                    Next
                End If
            End With

            With dtEntityMain
                Dim strEntityCode, strEntityDesc, strEntityRef As String
                Dim strEntityCodeII, strEntityDescII, strEntityRefII As String

                If .Rows.Count > 0 Then
                    For intRow = 0 To .Rows.Count - 1
                        strEntityCode = CStr(.Rows(intRow).Item("EntityCode"))
                        strEntityDesc = CStr(.Rows(intRow).Item("EntityDesc"))
                        strEntityRef = CStr(.Rows(intRow).Item("EntityReference"))
                        ' The inner loop starts at intRow, so each pair is added only once, in one
                        ' order, and an entity is not paired with itself. Checking A, B and C gives (A,B),
                        ' (A,C) and (B,C), which is n(n-1)/2 = 3 rows. Codes are compared together
                        ' with their EntityReference.
                        For intRowInside = intRow To .Rows.Count - 1
                            strEntityCodeII = CStr(.Rows(intRowInside).Item("EntityCode"))
                            strEntityDescII = CStr(.Rows(intRowInside).Item("EntityDesc"))
                            strEntityRefII = CStr(.Rows(intRowInside).Item("EntityReference"))
                            If strEntityCode <> strEntityCodeII OrElse strEntityRef <> strEntityRefII Then
                                Dim rRow As DataRow
                                rRow = dtEntityExclude.NewRow
                                rRow.Item("EntityCode") = strEntityCode
                                rRow.Item("EntityCodeII") = strEntityCodeII
                                rRow.Item("EntityDesc") = strEntityDesc
                                rRow.Item("EntityDescII") = strEntityDescII
                                rRow.Item("EntityReference") = strEntityRef
                                rRow.Item("EntityReferenceII") = strEntityRefII
                                dtEntityExclude.Rows.Add(rRow)
                            End If

                        Next
                    Next
                End If
            End With

            ' Copies the rows already in the grid into dtCOAExcludeTemp. These rows carry an
            ' account, unlike the generated pairs.
            With dgCOAExclude
                If .RowCount > 0 Then
                    For intRow = 0 To .RowCount - 1
                        ' Rows with no value in column 0, such as a blank new row, are skipped.
                        If Not (.Rows(intRow).Cells(0).Value = Nothing) Then
                            Dim rRowComponent As DataRow
                            rRowComponent = dtCOAExcludeTemp.NewRow
                            ' Each entity cell's Tag holds "code|flag". Part 0 goes to EntityCode
                            ' and part 1 to EntityReference, so "12|No" gives code 12 and
                            ' reference "No".
                            Dim strArrEntityCode() As String = Split(Trim(IsDBStrNull(.Rows(intRow).Cells(0).Tag)), "|")
                            Dim strArrEntityCodeII() As String = Split(Trim(IsDBStrNull(.Rows(intRow).Cells(1).Tag)), "|")

                            If strArrEntityCode.Length > 0 Then rRowComponent("EntityCode") = IsDBStrNull(strArrEntityCode(0))
                            If strArrEntityCodeII.Length > 0 Then rRowComponent("EntityCodeII") = IsDBStrNull(strArrEntityCodeII(0))
                            rRowComponent("EntityDesc") = .Rows(intRow).Cells(0).Value
                            rRowComponent("EntityDescII") = .Rows(intRow).Cells(1).Value
                            ' The account key comes from the Tag of column 2 and the visible code
                            ' from its Value. This is the layout gf_GetChartOfAccDesc writes.
                            rRowComponent("FinCOACode") = .Rows(intRow).Cells(2).Tag
                            rRowComponent("AccCode") = .Rows(intRow).Cells(2).Value
                            rRowComponent("AccDesc") = .Rows(intRow).Cells(3).Value
                            If strArrEntityCode.Length > 0 Then rRowComponent("EntityReference") = IsDBStrNull(strArrEntityCode(1))
                            If strArrEntityCodeII.Length > 0 Then rRowComponent("EntityReferenceII") = IsDBStrNull(strArrEntityCodeII(1))
                            dtCOAExcludeTemp.Rows.Add(rRowComponent)
                        End If
                    Next
                End If
            End With

            With dtEntityExclude
                ' With overwrite on, each generated pair wipes out the grid rows for the same two
                ' entities, in either order. After the merge, only a blank pair row without an
                ' account is left for them.
                If chkOverWrite.Checked = True Then
                    For intRow = 0 To .Rows.Count - 1
                        Dim strEntityCode As String = CStr(.Rows(intRow).Item("EntityCode"))
                        Dim strEntityCodeII As String = CStr(.Rows(intRow).Item("EntityCodeII"))
                        Dim strEntityRef As String = CStr(.Rows(intRow).Item("EntityReference"))
                        Dim strEntityRefII As String = CStr(.Rows(intRow).Item("EntityReferenceII"))

                        ' Entity codes go into the filter unquoted, and references quoted. The
                        ' values come from the checked grid rows and the split Tags.
                        Dim rRow() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & strEntityCode & _
                                                                        " AND EntityCodeII = " & _
                                                                        strEntityCodeII & _
                                                                        " AND EntityReference = '" & _
                                                                        strEntityRef & "'" & _
                                                                        " AND EntityReferenceII = '" & _
                                                                        strEntityRefII & "'")

                        If rRow.Length > 0 Then
                            ' These rows were added with Rows.Add and are never accepted, so
                            ' Delete removes them from the table outright and they do not stay as
                            ' deleted rows. The loop runs backwards over a snapshot array, so no
                            ' match is skipped.
                            For cntRRow As Integer = rRow.Length - 1 To 0 Step -1
                                rRow(cntRRow).Delete()
                            Next
                        End If
                        ' The same pair stored in the reverse order, (B,A) for generated (A,B),
                        ' counts as the same exclusion and is removed too.
                        Dim rRowII() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & _
                                                                        strEntityCodeII & _
                                                                        " AND EntityCodeII = " & _
                                                                        strEntityCode & _
                                                                        " AND EntityReference = '" & _
                                                                        strEntityRefII & "'" & _
                                                                        " AND EntityReferenceII = '" & _
                                                                        strEntityRef & "'")

                        If rRowII.Length > 0 Then
                            For cntRRow As Integer = rRowII.Length - 1 To 0 Step -1
                                rRowII(cntRRow).Delete()
                            Next
                        End If
                    Next
                Else
                    ' With overwrite off, the grid rows win, and a generated pair that already has
                    ' a grid row is dropped from dtEntityExclude. The loop runs from the last row
                    ' because each Delete removes an added row and shifts the indexes of the rows
                    ' after it.
                    For intRow = .Rows.Count - 1 To 0 Step -1
                        Dim strEntityCode As String = CStr(.Rows(intRow).Item("EntityCode"))
                        Dim strEntityCodeII As String = CStr(.Rows(intRow).Item("EntityCodeII"))
                        Dim strEntityRef As String = CStr(.Rows(intRow).Item("EntityReference"))
                        Dim strEntityRefII As String = CStr(.Rows(intRow).Item("EntityReferenceII"))

                        Dim rRow() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & strEntityCode & _
                                                                        " AND EntityCodeII = " & _
                                                                        strEntityCodeII & _
                                                                        " AND EntityReference = '" & _
                                                                        strEntityRef & "'" & _
                                                                        " AND EntityReferenceII = '" & _
                                                                        strEntityRefII & "'")

                        If rRow.Length > 0 Then
                            For cntRRow As Integer = rRow.Length - 1 To 0 Step -1
                                ' The generated pair is selected again on each pass. A pair that
                                ' an earlier pass already removed yields an empty array, so
                                ' nothing more is deleted.
                                Dim sfff() As DataRow = .Select("EntityCode = " & strEntityCode & _
                                                                " AND EntityCodeII = " & _
                                                                strEntityCodeII & _
                                                                " AND EntityReference='" & _
                                                                strEntityRef & "'" & _
                                                                " AND EntityReferenceII = '" & _
                                                                strEntityRefII & "'")

                                ' The guard compares the grid match count with the pair matches.
                                ' For example, with two grid matches and one pair row, cntRRow 1
                                ' is skipped and cntRRow 0 deletes the single pair row.
                                If cntRRow < sfff.Length Then sfff(cntRRow).Delete()
                            Next
                        End If

                        ' Finds grid rows that store the pair with the two entities swapped. If
                        ' the pair was already removed above, the inner Select finds nothing.
                        Dim rRowII() As DataRow = dtCOAExcludeTemp.Select("EntityCodeII = " & strEntityCode & _
                                                                        " AND EntityCode = " & _
                                                                        strEntityCodeII & _
                                                                        " AND EntityReferenceII = '" & _
                                                                        strEntityRef & "'" & _
                                                                        " AND EntityReference = '" & _
                                                                        strEntityRefII & "'")

                        If rRowII.Length > 0 Then
                            For cntRRow As Integer = rRowII.Length - 1 To 0 Step -1
                                Dim sfff() As DataRow = .Select("EntityCode = " & strEntityCode & _
                                                                " AND EntityCodeII = " & _
                                                                strEntityCodeII & _
                                                                " AND EntityReference = '" & _
                                                                strEntityRef & "'" & _
                                                                " AND EntityReferenceII = '" & _
                                                                strEntityRefII & "'")

                                If cntRRow < sfff.Length Then sfff(cntRRow).Delete()
                            Next
                        End If
                    Next
                End If
            End With
            ' The two tables share one schema and have no primary key, so Merge appends the
            ' remaining generated pairs after the grid rows.
            dtCOAExcludeTemp.Merge(dtEntityExclude)
            dgCOAExclude.Refresh()
            ' The grid is emptied after its rows have been copied, and dtCOAExcludeTemp now holds
            ' the combined list for the caller.
            dgCOAExclude.Rows.Clear()
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function


End Class
