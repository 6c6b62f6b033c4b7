' Removes grid rows tied to an entity, reference or inventory code, looks up an investing
' percentage and its non-controlling remainder through a stored procedure, counts ticked rows,
' blocks deletion of a setup code still used by detail tables, and builds entity pairs for account
' exclusion. Several grids keep a composite "code|reference" string in the Tag of their first two
' cells, which the deletion and generation routines split on the pipe. The exclusion builder first
' rebuilds dtCOAExcludeTemp from the current exclusion grid. It then merges newly generated pairs
' into it according to the overwrite checkbox and clears the grid. gf_ValidateDeleteRecord relies
' on gf_ValidateDeleteRecordDetail for each table it checks.
Imports FMergeBusiness.clsData
Imports DrateTix
Imports MelbeTor
Imports System.Data.SqlClient
Imports GraphLibrary
Imports System.Windows.Forms.Control
Imports System.Windows.Forms
Imports FMergeBusiness
Imports VB = Microsoft.VisualBasic


Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits FMergeBusiness.clsData


#Region "Local Function - Developer"
    ''' <summary>
    ''' Removes every row where either side's Tag, split on "|" into code and reference, matches
    ''' both sEntity and sEntityReference. Example: cell 0 Tag "12|R1" with sEntity "12" and
    ''' sEntityReference "R1" removes the row even if cell 1 names a different entity.
    ''' </summary>
    Public Function gf_DataGridEntityDeletion(ByRef dgdataGridView As FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntityReference As String) As Boolean

        ' Any exception ends the scan silently, and rows already removed stay removed.
        Try

            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    ' Walking from the last row to the first keeps the remaining indices valid
                    ' after RemoveAt shifts later rows up. A forward loop would skip the row that
                    ' follows each removal.
                    For iLoopIndex = .RowCount - 1 To 0 Step -1
                        Dim sStringSplit() As String
                        Dim sStringSplit1() As String
                        ' Both tags must be non-empty, so a row with only one side filled in is
                        ' never removed here.
                        If clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(0).Tag) <> "" And clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(1).Tag) <> "" Then
                            sStringSplit = Split(Trim(.Rows(iLoopIndex).Cells(0).Tag), "|")
                            sStringSplit1 = Split(Trim(.Rows(iLoopIndex).Cells(1).Tag), "|")
                            If sStringSplit.Length > 0 Then
                                If sStringSplit1.Length > 0 Then
                                    If (sStringSplit(0) = sEntity And sStringSplit(1) = sEntityReference) Or (sStringSplit1(0) = sEntity And sStringSplit1(1) = sEntityReference) Then
                                        dgdataGridView.Rows.RemoveAt(iLoopIndex)
                                    End If
                                End If
                            End If

                        End If

                    Next
                End If
            End With
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Uses the same reverse-order removal, but the entity is compared with the whole Tag of cell 0
    ''' or cell 1. The reference is read from the displayed value of the named column for that side:
    ''' sEntReferenceCol1Name goes with cell 0 and sEntReferenceCol2Name with cell 1.
    ''' </summary>
    Private Function gf_DataGridEntityDelete(ByRef dgdataGridView As FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntReferenceCol1Name As String, ByRef sEntReferenceCol2Name As String, ByRef sEntityReference As String) As Boolean

        Try

            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    For iLoopIndex = .RowCount - 1 To 0 Step -1
                        If (clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(0).Tag) = sEntity And clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(sEntReferenceCol1Name).Value) = sEntityReference) Or (clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(1).Tag) = sEntity And clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(sEntReferenceCol2Name).Value) = sEntityReference) Then
                            dgdataGridView.Rows.RemoveAt(iLoopIndex)
                        End If
                    Next
                End If

            End With
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Single-sided version. A row goes only when the cell 0 Tag, passed through IsDBNumberNothing,
    ''' equals sEntity and the named reference column's value equals sEntityReference.
    ''' </summary>
    Private Function gf_DataGridEntityDeleteEntity(ByRef dgdataGridView As FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntityReferenceColName As String, ByRef sEntityReference As String) As Boolean

        Try

            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    For iLoopIndex = .RowCount - 1 To 0 Step -1
                        If clsExtended.IsDBNumberNothing(.Rows(iLoopIndex).Cells(0).Tag) = sEntity _
                            And clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(sEntityReferenceColName).Value) = sEntityReference Then
                            dgdataGridView.Rows.RemoveAt(iLoopIndex)
                        End If
                    Next
                End If

            End With
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Removes rows whose cell 2 or cell 3 Tag, passed through IsDBNumberNothing, equals
    ''' sInventoryCode. It also iterates backwards, so removals don't shift rows not yet visited.
    ''' </summary>
    Private Function gf_DataGridEntityDeleteInventory(ByRef dgdataGridView As FMerge_DataGridViewEntry, ByRef sInventoryCode As String) As Boolean

        Try

            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    For iLoopIndex = .RowCount - 1 To 0 Step -1
                        If clsExtended.IsDBNumberNothing(.Rows(iLoopIndex).Cells(2).Tag) = sInventoryCode _
                            Or clsExtended.IsDBNumberNothing(.Rows(iLoopIndex).Cells(3).Tag) = sInventoryCode Then
                            dgdataGridView.Rows.RemoveAt(iLoopIndex)
                        End If
                    Next
                End If

            End With
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Fills the Percentage and NCI columns of row iRowIndex of objDataTable from the stored
    ''' procedure's output parameter. The lookup is for selling entity sEntityCode against the
    ''' company chosen in cboInvestingCo, within the class-level GroupId and sPeriodCode.
    ''' </summary>
    Public Sub gs_RetrievePercentageElimination(ByRef sEntityCode As String, ByRef cboInvestingCo As FMerge_LookUp _
                                                , ByRef objDataTable As DataTable, ByRef iRowIndex As Int32)

        Try
            'Initializing Database Table
            Dim sSQL As String
            Dim sqlParam1 As SqlParameter
            Dim sqlParam2 As SqlParameter
            Dim sqlParam3 As SqlParameter
            Dim sqlParam4 As SqlParameter
            Dim sqlParam5 As SqlParameter
            ' With no investing company chosen there is nothing to look up, so the row keeps
            ' whatever it held.
            If cboInvestingCo.Text.Trim() = "" Then
                Exit Sub
            End If

            sSQL = "Finproc_Trx_Hierachy_Relationship_AdvInterco"
            'Setup Parammeter
            sqlParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam2 = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            sqlParam3 = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            sqlParam4 = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            ' The result comes back as text of up to 20 characters, so an empty string can signal
            ' that no value was found.
            sqlParam5 = New SqlParameter("@PercentageResult", SqlDbType.NVarChar, 20)
            sqlParam1.Value = GroupId
            sqlParam2.Value = sEntityCode
            sqlParam3.Value = sPeriodCode
            sqlParam4.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            ' InputOutput with an initial empty string means the value stays "" unless the
            ' procedure assigns it, which selects the else branch below.
            sqlParam5.Direction = ParameterDirection.InputOutput
            sqlParam5.Value = ""

            ' The output is read from sqlParam5 after the call returns.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, _
                                                    New SqlParameter() {sqlParam1, sqlParam2, sqlParam3, sqlParam4, sqlParam5})

            With objDataTable.Rows(iRowIndex)
                If sqlParam5.Value <> "" Then
                    .Item("Percentage") = clsExtended.IsDBNumberNull(sqlParam5.Value)
                    ' NCI is the remainder of 100 percent. A returned "80" gives (1 - 80/100) *
                    ' 100 = 20.
                    .Item("NCI") = (1 - clsExtended.IsDBNumberNull(sqlParam5.Value) / 100) * 100
                Else
                    ' Both columns are blanked rather than zeroed when no percentage came back, so
                    ' a value from an earlier lookup does not remain in the row.
                    .Item("Percentage") = ""
                    .Item("NCI") = ""
                End If
            End With

        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Counts rows whose Select cell is ticked. Returns 0 for an empty grid or if anything outside
    ''' the per-row check throws.
    ''' </summary>
    Public Function gf_CheckStockDefaultSelectedCount(ByRef dgCOASelect As FMerge_DataGridViewEntry) As Int32
        Try
            Dim iCount As Int32 = 0
            Dim row As DataGridViewRow
            With dgCOASelect
                If .Rows.Count > 0 Then
                    For iIndexLoop = 0 To .Rows.Count - 1
                        row = .Rows(iIndexLoop)

                        ' A Select value that CBool cannot convert is skipped instead of aborting
                        ' the whole count.
                        Try
                            If CBool(row.Cells("Select").Value) = True Then
                                iCount = iCount + 1
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
            End With
            Return iCount
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns True when sFinCode is referenced by neither detail table, meaning the record may be
    ''' deleted. An empty code is treated as deletable without querying.
    ''' </summary>
    Public Function gf_ValidateDeleteRecord(ByRef sFinCode As String) As Boolean
        Try
            gf_ValidateDeleteRecord = True
            If sFinCode = "" Then Exit Function
            Dim dsRecord As DataSet
            Dim sSQL As String
            dsRecord = New DataSet
            ' Single quotes are doubled so a code containing an apostrophe still forms a valid
            ' string literal.
            sSQL = "SELECT * FROM Trx_AdvInterCo_Detail_Default_Main WITH (NOLOCK) WHERE Fin_AdvInterco_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsRecord = clsConnection.gf_ExecuteDataset(sSQL)
            ' The two tables are checked in order. A hit in the first shows the message and skips
            ' the second query, so the user sees the message at most once.
            If Not gf_ValidateDeleteRecordDetail(dsRecord) Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            sSQL = "SELECT * FROM Trx_AdvInterCo_UP_ET_Default_Details WITH (NOLOCK) WHERE Fin_AdvInterco_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsRecord.Dispose()
            dsRecord = clsConnection.gf_ExecuteDataset(sSQL)
            If Not gf_ValidateDeleteRecordDetail(dsRecord) Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            Exit Function
        Catch ex As Exception
            ' A failed query counts as not deletable, and the error is reported through the shared
            ' handler.
            gf_ValidateDeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns False and shows the "LevelThreeFour" message when the first table of the dataset has
    ''' any row. A dataset with no tables, or an empty first table, passes.
    ''' </summary>
    Private Function gf_ValidateDeleteRecordDetail(ByRef lDataset As DataSet) As Boolean
        Try
            gf_ValidateDeleteRecordDetail = True
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                            gf_ValidateDeleteRecordDetail = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
            gf_ValidateDeleteRecordDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Builds pairs from the entities ticked in dgEntityExclude and combines them with the pairs
    ''' already listed in dgCOAExclude into dtCOAExcludeTemp, then empties dgCOAExclude.
    ''' chkOverWrite decides whether a generated pair replaces an existing one or is dropped in its
    ''' favour.
    ''' </summary>
    Public Function gf_GenerateEntityExclusion(ByRef dgEntityExclude As FMerge_DataGridViewEntry, ByRef dgCOAExclude As FMerge_DataGridViewEntry, _
                                                        ByRef chkOverWrite As System.Windows.Forms.CheckBox, ByRef dtCOAExcludeTemp As Data.DataTable) As Boolean

        Try

            ' dtGenerated holds one row per ticked entity. dtCOAExcludeCloneGenerated holds the
            ' generated pairs in the same nine columns as dtCOAExcludeTemp, so the two can be
            ' merged at the end.
            Dim dtGenerated As New DataTable
            Dim dtCOAExcludeCloneGenerated As New DataTable
            Dim dsTemp2 As New DataSet
            With dtGenerated
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("EntityDesc", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
            End With

            With dtCOAExcludeCloneGenerated
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("EntityCodeII", GetType(String))
                .Columns.Add("EntityDesc", GetType(String))
                .Columns.Add("EntityDescII", GetType(String))
                .Columns.Add("FinCOACode", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("EntityReferenceII", GetType(String))
            End With

            ' Because the parameter is ByRef, the caller's table is replaced by an empty copy of
            ' this schema, discarding whatever it held before.
            dtCOAExcludeTemp = dtCOAExcludeCloneGenerated.Copy

            'Retrieving selected Entity
            With dgEntityExclude
                If .RowCount > 0 Then
                    For iLoopIndex As Integer = 0 To .RowCount - 1
                        ' Each ticked row contributes its code, description and reference to
                        ' dtGenerated.
                        If .Rows(iLoopIndex).Cells("Select").Value = True Then
                            Dim drGenerate As DataRow
                            drGenerate = dtGenerated.NewRow
                            drGenerate("EntityCode") = .Rows(iLoopIndex).Cells("Fin_Entity_Main_Code").Value
                            drGenerate("EntityDesc") = .Rows(iLoopIndex).Cells("Description").Value
                            drGenerate("EntityReference") = .Rows(iLoopIndex).Cells("EntityReference").Value
                            dtGenerated.Rows.Add(drGenerate)
                        End If
                    Next
                End If
            End With

            'Generate one way
            With dtGenerated
                If .Rows.Count > 0 Then
                    Dim sEntityCode1, sEntityDesc1, sEntityReference1 As String
                    Dim sEntityCode2, sEntityDesc2, sEntityReference2 As String
                    For j As Integer = 0 To .Rows.Count - 1
                        sEntityCode1 = .Rows(j)("EntityCode")
                        sEntityDesc1 = .Rows(j)("EntityDesc")
                        sEntityReference1 = .Rows(j)("EntityReference")
                        ' Starting the inner loop at j pairs each entity only with itself and
                        ' those after it, so each unordered pair appears once, in grid order.
                        ' Example: ticked A, B, C produce (A,B), (A,C), (B,C).
                        For iLoopIndex As Integer = j To .Rows.Count - 1
                            sEntityCode2 = .Rows(iLoopIndex)("EntityCode")
                            sEntityDesc2 = .Rows(iLoopIndex)("EntityDesc")
                            sEntityReference2 = .Rows(iLoopIndex)("EntityReference")
                            ' Self pairs are skipped. Code and reference are compared together,
                            ' so an entity and a reference entity with the same code are paired.
                            If sEntityCode1 <> sEntityCode2 OrElse sEntityReference1 <> sEntityReference2 Then
                                Dim drGenerate As DataRow
                                drGenerate = dtCOAExcludeCloneGenerated.NewRow
                                drGenerate("EntityCode") = sEntityCode1
                                drGenerate("EntityCodeII") = sEntityCode2
                                drGenerate("EntityDesc") = sEntityDesc1
                                drGenerate("EntityDescII") = sEntityDesc2
                                drGenerate("EntityReference") = sEntityReference1
                                drGenerate("EntityReferenceII") = sEntityReference2
                                dtCOAExcludeCloneGenerated.Rows.Add(drGenerate)
                            End If
                        Next
                    Next
                End If
            End With

            'insert Template Default from coaexcludetemp
            With dgCOAExclude
                If .RowCount > 0 Then
                    For iLoopIndex As Integer = 0 To .RowCount - 1
                        ' Rows with no value in the first cell are not carried over into
                        ' dtCOAExcludeTemp.
                        If Not (.Rows(iLoopIndex).Cells(0).Value = Nothing) Then
                            Dim drGenerate As DataRow
                            drGenerate = dtCOAExcludeTemp.NewRow
                            Dim sStringSplit() As String
                            Dim sStringSplit1() As String
                            ' Each side's Tag is "code|reference". Element 0 fills the code
                            ' column, and element 1 fills the reference column further down.
                            sStringSplit = Split(Trim(clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(0).Tag)), "|")
                            sStringSplit1 = Split(Trim(clsExtended.IsDBStrNull(.Rows(iLoopIndex).Cells(1).Tag)), "|")
                            If sStringSplit.Length > 0 Then
                                drGenerate("EntityCode") = clsExtended.IsDBStrNull(sStringSplit(0))
                            End If
                            If sStringSplit1.Length > 0 Then
                                drGenerate("EntityCodeII") = clsExtended.IsDBStrNull(sStringSplit1(0))
                            End If
                            drGenerate.Item("EntityDesc") = dgCOAExclude.Rows(iLoopIndex).Cells(0).Value
                            drGenerate.Item("EntityDescII") = dgCOAExclude.Rows(iLoopIndex).Cells(1).Value
                            ' The account cell keeps the chart-of-account code in its Tag and the
                            ' account code shown to the user in its Value.
                            drGenerate.Item("FinCOACode") = dgCOAExclude.Rows(iLoopIndex).Cells(2).Tag
                            drGenerate.Item("AccCode") = dgCOAExclude.Rows(iLoopIndex).Cells(2).Value
                            drGenerate.Item("AccDesc") = dgCOAExclude.Rows(iLoopIndex).Cells(3).Value
                            If sStringSplit.Length > 0 Then
                                drGenerate("EntityReference") = clsExtended.IsDBStrNull(sStringSplit(1))
                            End If
                            If sStringSplit1.Length > 0 Then
                                drGenerate("EntityReferenceII") = clsExtended.IsDBStrNull(sStringSplit1(1))
                            End If
                            dtCOAExcludeTemp.Rows.Add(drGenerate)
                        End If
                    Next
                End If
            End With

            'Check Over Write / Clear
            With dtCOAExcludeCloneGenerated
                ' In overwrite mode, any existing row matching a generated pair in either
                ' direction is deleted from dtCOAExcludeTemp, so after the merge only the
                ' generated version remains. Example: existing (B,A) and generated (A,B) leave
                ' just (A,B).
                If chkOverWrite.Checked = True Then
                    For iLoopIndex As Integer = 0 To .Rows.Count - 1
                        Dim sEntityCode1, sEntityCode2, sEntityReference1, sEntityReference2 As String
                        sEntityCode1 = .Rows(iLoopIndex)("EntityCode")
                        sEntityCode2 = .Rows(iLoopIndex)("EntityCodeII")
                        sEntityReference1 = .Rows(iLoopIndex)("EntityReference")
                        sEntityReference2 = .Rows(iLoopIndex)("EntityReferenceII")
                        ' Codes are written into the filter unquoted and references quoted. Rows
                        ' added through Rows.Add are in the Added state, so Delete removes them
                        ' from the table outright.
                        Dim DeleteRow() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & sEntityCode1 & " AND " & "EntityCodeII = " & sEntityCode2 & " AND " & "EntityReference = " & "'" & sEntityReference1 & "'" & " AND " & "EntityReferenceII = " & "'" & sEntityReference2 & "'")
                        If DeleteRow.Length > 0 Then
                            For i As Integer = DeleteRow.Length - 1 To 0 Step -1
                                DeleteRow(i).Delete()
                            Next
                        End If

                        Dim DeleteRow_Reverse() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & sEntityCode2 & " AND " & "EntityCodeII = " & sEntityCode1 & " AND " & "EntityReference = " & "'" & sEntityReference2 & "'" & " AND " & "EntityReferenceII = " & "'" & sEntityReference1 & "'")
                        If DeleteRow_Reverse.Length > 0 Then
                            For i As Integer = DeleteRow_Reverse.Length - 1 To 0 Step -1
                                DeleteRow_Reverse(i).Delete()
                            Next
                        End If

                    Next
                Else
                    ' Without overwrite, each generated pair already present in dtCOAExcludeTemp,
                    ' in either direction, is deleted from the generated table instead. The loop
                    ' runs backwards because deleting an Added row takes it out of .Rows at once.
                    For iLoopIndex As Integer = .Rows.Count - 1 To 0 Step -1
                        Dim sEntityCode1, sEntityCode2, sEntityReference1, sEntityReference2 As String
                        sEntityCode1 = .Rows(iLoopIndex)("EntityCode")
                        sEntityCode2 = .Rows(iLoopIndex)("EntityCodeII")
                        sEntityReference1 = .Rows(iLoopIndex)("EntityReference")
                        sEntityReference2 = .Rows(iLoopIndex)("EntityReferenceII")
                        Dim DeleteRow() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & sEntityCode1 & " AND " & "EntityCodeII = " & sEntityCode2 & " AND " & "EntityReference = " & "'" & sEntityReference1 & "'" & " AND " & "EntityReferenceII = " & "'" & sEntityReference2 & "'")
                        If DeleteRow.Length > 0 Then
                            For i As Integer = DeleteRow.Length - 1 To 0 Step -1
                                ' The filter is re-run on each pass because the previous Delete
                                ' has already removed a row. The index guard stops once fewer
                                ' generated matches remain than existing ones.
                                Dim DeleteRowClone() As DataRow = .Select("EntityCode = " & sEntityCode1 & " AND " & "EntityCodeII = " & sEntityCode2 & " AND " & "EntityReference=" & "'" & sEntityReference1 & "'" & " AND " & "EntityReferenceII = " & "'" & sEntityReference2 & "'")
                                If i < DeleteRowClone.Length Then DeleteRowClone(i).Delete()
                            Next
                        End If
                        Dim DeleteRow_Reverse() As DataRow = dtCOAExcludeTemp.Select("EntityCodeII = " & sEntityCode1 & " AND " & "EntityCode = " & sEntityCode2 & " AND " & "EntityReferenceII = " & "'" & sEntityReference1 & "'" & " AND " & "EntityReference = " & "'" & sEntityReference2 & "'")
                        If DeleteRow_Reverse.Length > 0 Then
                            For i As Integer = DeleteRow_Reverse.Length - 1 To 0 Step -1
                                ' A reverse match in the existing table still removes the
                                ' generated pair in its forward orientation, so an existing (B,A)
                                ' suppresses a generated (A,B).
                                Dim DeleteRowClone_Reverse() As DataRow = .Select("EntityCode = " & sEntityCode1 & " AND " & "EntityCodeII = " & sEntityCode2 & " AND " & "EntityReference = " & "'" & sEntityReference1 & "'" & " AND " & "EntityReferenceII = " & "'" & sEntityReference2 & "'")
                                If i < DeleteRowClone_Reverse.Length Then DeleteRowClone_Reverse(i).Delete()
                            Next
                        End If
                    Next
                End If
            End With

            'Populate The Clone To COAExcludeTemp
            dtCOAExcludeTemp.Merge(dtCOAExcludeCloneGenerated)


            Call dgCOAExclude.Refresh()
            ' The grid is emptied, and dtCOAExcludeTemp, returned through the ByRef parameter, now
            ' holds the combined list of existing and generated pairs.
            dgCOAExclude.Rows.Clear()
        Catch ex As Exception
        End Try
    End Function

#End Region
End Class
