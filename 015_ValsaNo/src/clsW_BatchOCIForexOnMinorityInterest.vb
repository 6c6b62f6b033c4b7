' Builds and drives a batch grid of entity and holding-company pairs, then validates and stores
' the user's selection under a batch name. gf_dgvInitialize loads the pairs from a stored
' procedure, rebuilds the grid columns and sets up the batch lookup; gf_RetrieveRecord reloads a
' saved batch by calling it again and then ticking and showing only the stored pairs. gf_Validate
' checks the batch name, aggregate code, selection, required cells and duplicate pairs.
' gf_SaveRecord then deletes and re-inserts the batch's rows inside one transaction. All of these
' methods address the grid columns by the positions and names that gf_DgvLookupColumn also relies
' on.
Option Explicit On

Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.VisualBasic.CompilerServices

Public Class clsW_BatchOCIForexOnMinorityInterest
    Inherits clsData


    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_SaveRecord, where a result of 1 from gf_RetrieveDeleteRecord decides whether
    ''' a "Delete" audit entry is written before the batch rows are removed.
    ''' </summary>
    Dim pclsW_OCIMinorityShareofProfit As New clsW_OCIMinorityShareofProfit

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Runs Finproc_M_Entity_FormulaBasedInsert for the current group, binds its first table to the
    ''' grid and reshapes the columns by position. The fixed indices 1 and 3 assume the procedure
    ''' returns the entity code, entity name, investing code and holding company name as its first
    ''' four columns. The same positions are read later by name through the Name values assigned
    ''' here. The batch lookup is also configured so saved batches can be picked.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean

        Dim dsResult As DataSet
        Dim prmGroupId, prmBatchType, prmPeriodCd As SqlClient.SqlParameter
        Dim strQuery As String

        Try
            strQuery = "Finproc_M_Entity_FormulaBasedInsert"
            prmGroupId = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmBatchType = New SqlClient.SqlParameter("@BatchType", SqlDbType.Int)
            prmPeriodCd = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmGroupId.Value = clsData.GroupId
            prmBatchType.Value = 1
            prmPeriodCd.Value = 0
            dsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strQuery, prmGroupId, prmBatchType, prmPeriodCd)

            With dgvDetails
                .Columns.Clear()
                ' Columns are cleared first so that the columns generated from table 0 follow that
                ' table's order, which the index-based RemoveAt and Insert calls below depend on.
                .DataSource = dsResult.Tables(0)
                .Refresh()
                .Columns("EntityCode").Visible = False
                .Columns("InvestingCode").Visible = False


                ' Removing the bound entity-name column drops its data from the grid, so the row
                ' loop below copies the name into Value and the code into Tag of the new lookup
                ' cell.
                .Columns.RemoveAt(1)
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = ("Entity")
                ' The Tag is passed by gf_DgvLookupColumn as the lookup key for this column.
                .Columns.Item(1).Tag = "Fin_Entity_Main_Code"
                ' Widths scale with header length: "Entity" is 6 characters, giving 90, while
                ' "Holding Company" at 15 characters times 30 gives 450.
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 15
                .Columns.Item(1).Name = "Entity"


                .Columns.RemoveAt(3)
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(3).HeaderText = ("Holding Company")
                .Columns.Item(3).Tag = "Fin_Entity_Main_Code"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 30
                .Columns.Item(3).Name = "InvestingCompany"


                ' This column and the ones after it are inserted rather than replaced, so each
                ' insert shifts the remaining bound columns one place to the right.
                ' gf_RetrieveRecord hides this column by its index 4.
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(4).HeaderText = ("% of Shareholding")
                .Columns.Item(4).Tag = "Fin_Percentage_Code"
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 15
                .Columns.Item(4).Name = "ShareholdingPercentage"


                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(5).HeaderText = ("Sub Category")
                .Columns.Item(5).Tag = "Fin_OtherSubCategoryCode"
                .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 20
                .Columns.Item(5).Name = "SubCategory"

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns.Item(6).HeaderText = "Progress"
                .Columns.Item(6).Name = "Progress"
                .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 16
                .Columns.Item(6).ReadOnly = True

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns.Item(7).HeaderText = "Status"
                .Columns.Item(7).Name = "Status"
                .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 20
                .Columns.Item(7).ReadOnly = True

                ' The "Select" check box drives validation, saving and retrieval, and all three
                ' read it by name rather than by position.
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns.Item(8).HeaderText = "Select"
                .Columns.Item(8).Width = Len(.Columns.Item(8).HeaderText) * 10
                .Columns.Item(8).Name = "Select"
                .Columns.Item(8).ReadOnly = False

                ' Grid rows match the bound table's rows one for one and in order. Item(0) and
                ' Item(2) are the codes, stored in the cell Tags and later sent as @EntityCode and
                ' @InvestingCo. Item(1) and Item(3) are the display names.
                For intCnt As Integer = 0 To dsResult.Tables(0).Rows.Count - 1
                    .Rows(intCnt).Cells(1).Value = dsResult.Tables(0).Rows(intCnt).Item(1)
                    .Rows(intCnt).Cells(1).Tag = dsResult.Tables(0).Rows(intCnt).Item(0)

                    .Rows(intCnt).Cells(3).Value = dsResult.Tables(0).Rows(intCnt).Item(3)
                    .Rows(intCnt).Cells(3).Tag = dsResult.Tables(0).Rows(intCnt).Item(2)

                Next

                .RowHeadersVisible = False

            End With


            'Retrieve Batch Transaction
            With cboBatch
                ' The lookup lists distinct batch names saved for this group with W_Type
                ' 'W_BatchOCIForexOnMinorityInterest'. gf_SaveRecord stores W_Type from sFormName,
                ' so a saved batch appears here only when the form passes that same string.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = ("SELECT DISTINCT BatchName AS Description FROM Trx_OtherIncome_Default WITH (NOLOCK) ")
                .WhereClause = ("WHERE GroupCode='" & clsData.GroupId & "' AND W_Type='W_BatchOCIForexOnMinorityInterest' ")
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure for the batch name, entity
    ''' formula, aggregate code, empty selection or duplicate pair. Blank required cells in ticked
    ''' rows are instead all marked through ErrorText, and checking continues. With sType "Save"
    ''' only the batch name is checked, with "Process" only the formula count, and with any other
    ''' value neither.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtAggregateCode As DrateTix.FMerge_TextBox, ByRef sFormName As String, Optional ByVal sType As String = "Save") As Boolean

        Dim intCount, intCount2 As Integer
        Dim dsResult As DataSet
        Dim dtResult As DataTable
        Dim strQuery As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function

                End If
            End If

            If sType = "Process" Then
                ' Counts the M_Entity_Formula rows for the group; a count of zero shows a message
                ' and blocks processing.
                strQuery = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"

                dsResult = clsConnection.gf_ExecuteDataset(strQuery)
                With dsResult
                    If .Tables.Count > 0 Then
                        dtResult = dsResult.Tables(0)
                        If dtResult.Rows.Count > 0 Then
                            If dtResult.Rows(0).Item(0) = 0 Then
                                gclsError.gf_ErrorHandler("InvalidEntityFormula", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                        dtResult = Nothing
                    End If
                    dsResult = Nothing
                End With
            End If

            If txtAggregateCode.Text = "" Then
                ErrorProvider.SetError(txtAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                gf_Validate = False
                Exit Function
            End If

            'validate if not one group is selected
            intCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' The loop exits on the first ticked row, so intCount only ever ends as 0 or 1
                    ' and serves as a flag.
                    For intCnt As Integer = 0 To .Rows.Count - 1
                        If CBool(.Rows(intCnt).Cells("Select").Value) = True Then
                            intCount = intCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' Collects one code pair per ticked row, taken from the cell Tags rather than the
            ' displayed text, so the duplicate check compares codes.
            Dim dtDuplicate As New DataTable
            Dim dcEntity As DataColumn
            Dim dcInvCompany As DataColumn

            dcEntity = dtDuplicate.Columns.Add("Entity", GetType(Integer))
            dcInvCompany = dtDuplicate.Columns.Add("InvestingCompany", GetType(Integer))
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCnt As Integer = 0 To .Rows.Count - 1
                        If CBool(.Rows(intCnt).Cells("Select").Value) = True Then
                            If .Rows(intCnt).Cells("Entity").Value = "" Then
                                .Rows(intCnt).Cells("Entity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                gf_Validate = False
                            Else : .Rows(intCnt).Cells("Entity").ErrorText = ""
                            End If

                            If .Rows(intCnt).Cells("InvestingCompany").Value = "" Then
                                .Rows(intCnt).Cells("InvestingCompany").ErrorText = clsError.resourcesError.GetString("InvalidcboInvest")
                                gf_Validate = False
                            Else : .Rows(intCnt).Cells("InvestingCompany").ErrorText = ""
                            End If

                            ' Sub category is required because its Tag is saved as @TempCol1 by
                            ' gf_SaveRecord.
                            If .Rows(intCnt).Cells("SubCategory").Value = "" Then
                                .Rows(intCnt).Cells("SubCategory").ErrorText = clsError.resourcesError.GetString("InvalidcboSubCategory")
                                gf_Validate = False
                            Else : .Rows(intCnt).Cells("SubCategory").ErrorText = ""
                            End If

                            dtDuplicate.Rows.Add(New Object() {clsExtended.IsDBNumberNull(.Rows(intCnt).Cells("Entity").Tag), _
                                                               clsExtended.IsDBNumberNull(.Rows(intCnt).Cells("InvestingCompany").Tag)})
                        End If
                    Next
                End If
            End With

            If dtDuplicate.Rows.Count > 0 Then
                For intCnt As Integer = 0 To dtDuplicate.Rows.Count - 1
                    ' Each row's filter also matches the row itself, so a count above 1 means
                    ' another ticked row has the same pair. For example, with ticked pairs (5,9),
                    ' (5,9) and (7,9), the first row counts 2 and validation stops.
                    intCount2 = dtDuplicate.Compute("COUNT(Entity)", _
                                                    "Entity='" & dtDuplicate.Rows(intCnt).Item(0) & "' " & _
                                                    "AND InvestingCompany='" & dtDuplicate.Rows(intCnt).Item(1) & "' ")

                    If intCount2 > 1 Then
                        gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                        Exit Function
                    End If

                Next

            End If

            gf_Validate = gf_Validate

        Catch ex As Exception
            ' Any exception makes the result False without a message.
            gf_Validate = False
            gf_Validate = gf_Validate
        End Try

    End Function


    ''' <summary>
    ''' Replaces a batch within one transaction. It may write a "Delete" audit entry and then
    ''' deletes every row for the group, batch name and W_Type. If any row is ticked, it writes one
    ''' "Insert" audit entry and inserts one row per ticked grid row. It returns True only after the
    ''' commit. An audit failure rolls back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strBatchName As String, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean

        Dim strQuery As String
        Dim intResult, intBatchCount As Integer
        Dim prmGroup, prmEntity, prmBatchName, prmW_Type, prmInvestingCo, prmSubGroupCode, prmShareHoldingPercent, prmIsGroup, prmAggregateCode As SqlClient.SqlParameter
        Dim prmTempCol1, prmTempCol2, prmTempCol3 As SqlClient.SqlParameter

        Try
            prmGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmInvestingCo = New SqlClient.SqlParameter("@InvestingCo", SqlDbType.Int)
            prmSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmShareHoldingPercent = New SqlClient.SqlParameter("@ShareholdingPercentage", SqlDbType.Decimal)
            prmBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmW_Type = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            prmIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            prmAggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 255)

            prmTempCol1 = New SqlClient.SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            prmTempCol2 = New SqlClient.SqlParameter("@TempCol2", SqlDbType.NVarChar)
            prmTempCol3 = New SqlClient.SqlParameter("@TempCol3", SqlDbType.NVarChar)
            strQuery = "Finproc_Trx_OtherIncome_DefaultDelete"
            ' The transaction starts before any write, and every later exit path either commits or
            ' rolls back.
            clsConnection.gf_BeginTrans()

            prmGroup.Value = clsData.GroupId
            prmBatchName.Value = strBatchName
            prmW_Type.Value = sFormName
            prmAggregateCode.Value = txtAggregate.Text

            If pclsW_OCIMinorityShareofProfit.gf_RetrieveDeleteRecord(strBatchName, sFormName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ' The delete runs whether or not any row is ticked, so saving with nothing selected
            ' commits an empty batch.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuery, prmGroup, prmBatchName, prmW_Type)

            prmTempCol2.Value = ""
            prmTempCol3.Value = ""

            ' Every inserted row gets a shareholding of 100 and IsGroup 0, whatever the
            ' shareholding column holds.
            prmShareHoldingPercent.Value = 100
            prmIsGroup.Value = 0
            intBatchCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCnt As Integer = 0 To .Rows.Count - 1
                        ' This pass only decides whether any insert happens at all; it stops at
                        ' the first ticked row.
                        If .Rows(intCnt).Cells("Select").Value = True Then
                            intBatchCount = intBatchCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intBatchCount <> 0 Then
                ' The "Insert" audit entry is written once per save, not once per row.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                strQuery = "Finproc_Trx_OtherIncome_DefaultInsert"

                With dgvDetail
                    If .Rows.Count > 0 Then

                        For intCnt As Integer = 0 To .Rows.Count - 1
                            With .Rows(intCnt)
                                If CBool(.Cells("Select").Value) = True Then
                                    ' The parameter objects are shared across iterations. Only the
                                    ' entity, investing company, sub-group and TempCol1 values
                                    ' change for each ticked row.
                                    prmEntity.Value = .Cells("Entity").Tag
                                    prmInvestingCo.Value = .Cells("InvestingCompany").Tag
                                    prmSubGroupCode.Value = 0
                                    ' The sub category code is saved as TempCol1, and
                                    ' gf_RetrieveRecord reads TempCol1 back into this cell's Tag.
                                    prmTempCol1.Value = .Cells("SubCategory").Tag
                                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuery, prmGroup, prmEntity, prmInvestingCo, prmSubGroupCode, prmShareHoldingPercent, prmBatchName, prmW_Type, prmIsGroup, prmAggregateCode, prmTempCol1, prmTempCol2, prmTempCol3)
                                End If
                            End With
                        Next

                    End If
                End With

            End If

            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' Any exception rolls back the transaction begun above and reports the error, so the
            ' function returns False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Loads the stored rows for the group, the batch text and W_Type. When bIsValidatedData is
    ''' True, it only reports whether any stored rows exist. Otherwise, when rows exist, it rebuilds
    ''' the grid and clears both check boxes. It then sets bBatchValidate for the caller, ticks each
    ''' grid pair found in the stored rows and restores its sub category, batch name and aggregate
    ''' code. When no rows exist, it exits and leaves the grid as it was.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef sFormName As String, ByRef chkAll As CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim dsCheck As DataSet
        Dim dtCheck As DataTable
        Dim strQuery As String
        Dim prmGroup, prmBatchName, PrmW_Type As SqlClient.SqlParameter

        Try
            dtCheck = New DataTable
            prmGroup = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            prmBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            PrmW_Type = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            strQuery = "Finproc_Trx_OtherIncome_DefaultSelect"

            prmGroup.Value = clsData.GroupId
            prmBatchName.Value = cboBatch.Text
            PrmW_Type.Value = sFormName
            dsCheck = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strQuery, prmGroup, prmBatchName, PrmW_Type)

            If bIsValidatedData = True Then

                If dsCheck.Tables(0).Rows.Count > 0 Then Return True
                Return False

            Else

                If dsCheck.Tables(0).Rows.Count > 0 Then

                    dtCheck = dsCheck.Tables(0)
                    ' Rebuilding the grid discards any ticks and edits the user made before the
                    ' stored batch is applied.
                    gf_dgvInitialize(dgvDetail, cboBatch)
                    ' Hide shareholding percentage
                    dgvDetail.Columns(4).Visible = False
                    If Not chkShowAll Is Nothing Then
                        chkShowAll.Checked = False
                    End If
                    chkAll.Checked = False
                    ' bBatchValidate is passed by reference and tells the caller a stored batch
                    ' was loaded.
                    bBatchValidate = True

                Else : Exit Function

                End If

                Dim drCheck() As DataRow

                If dgvDetail.Rows.Count > 0 Then
                    If dsCheck.Tables(0).Rows.Count > 0 Then
                        For intCnt As Integer = 0 To dgvDetail.Rows.Count - 1
                            ' Matches on the codes held in the Tags; for example, Tags 12 and 40
                            ' give the filter "EntityCode=12 AND InvestingCo=40", and only the
                            ' first matching row is used.
                            drCheck = dtCheck.Select("EntityCode=" & dgvDetail.Rows(intCnt).Cells("Entity").Tag & " AND " & _
                                                               "InvestingCo=" & dgvDetail.Rows(intCnt).Cells("InvestingCompany").Tag & "")
                            If drCheck.Length > 0 Then
                                dgvDetail.Rows(intCnt).Cells("Select").Value = True
                                dgvDetail.Rows(intCnt).Cells("SubCategory").Tag = clsExtended.IsDBStrNull(drCheck(0).Item("TempCol1").ToString())
                                dgvDetail.Rows(intCnt).Cells("SubCategory").Value = clsExtended.IsDBStrNull(drCheck(0).Item("SubCategory").ToString())
                                ' The batch name and aggregate code are reassigned for each
                                ' matched row, so the last match sets them.
                                cboBatch.Text = clsExtended.IsDBStrNull(drCheck(0).Item("BatchName").ToString())
                                txtAggregate.Text = clsExtended.IsDBStrNull(drCheck(0).Item("AggregateCode").ToString())
                            End If
                        Next
                    End If
                End If

                ' Rows without a stored match are hidden rather than removed, so they remain in
                ' the grid but out of view.
                If dsCheck.Tables(0).Rows.Count > 0 Then
                    For intCnt As Integer = 0 To dgvDetail.RowCount - 1
                        If dgvDetail.Rows(intCnt).Cells("Select").Value = False Then
                            dgvDetail.Rows(intCnt).Visible = False
                        Else : dgvDetail.Rows(intCnt).Visible = True
                        End If
                    Next
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Maps the clicked grid column to a lookup query: ClickColumn minus 1 gives 0 for the entity
    ''' column, 2 for the holding company column and 4 for the sub category column. Any other
    ''' column, including the shareholding column, gets no lookup. The column Tag is the lookup key,
    ''' strOrderBy carries the WHERE and ordering tail, and strReturnValue names the displayed
    ''' column. Exceptions are ignored.
    ''' </summary>
    Public Sub gf_DgvLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef ClickRow As Integer)

        Dim strQuery, strOrderBy, strReturnValue As String

        Try
            strOrderBy = ""
            Select Case ClickColumn - 1
                Case 0
                    strQuery = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description As [Entity]" & _
                               "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                               "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code "
                    ' GROUP BY collapses repeated history rows to one row per entity code for the
                    ' group.
                    strOrderBy = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                 "GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description " & _
                                 "ORDER BY M_Entity_Main.Description"
                    strReturnValue = "Entity"

                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strQuery, strOrderBy, strReturnValue, "", "", "", True)

                Case 2
                    strQuery = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description As [Group] " & _
                               "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                               "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                    ' Only entity details flagged IsGroup are offered as holding companies.
                    strOrderBy = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                 "AND IsGroup='True' "
                    strReturnValue = "Group"

                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strQuery, strOrderBy, strReturnValue, "", "", "", True)

                Case 4
                    strQuery = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode As [Code], Description " & _
                               "FROM Trx_OtherSubCategory WITH (NOLOCK)  "
                    strOrderBy = "WHERE GroupCode = '" & clsData.intGroupId & "'"
                    strReturnValue = "Description"

                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strQuery, strOrderBy, strReturnValue, "", "", "", True)
            End Select

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Returns True as soon as any row has a shareholding or sub category value, or is ticked. An
    ''' empty grid or an exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim intCnt As Integer
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        With .Rows(intCnt)
                            If (clsExtended.IsDBStrNull(.Cells("ShareholdingPercentage").Value) <> "" Or _
                                clsExtended.IsDBStrNull(.Cells("SubCategory").Value) <> "") Or _
                                .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_ValidateCopy = False
        End Try

    End Function


    ''' <summary>
    ''' A True blnIsSave checks save permission, and False checks delete permission. Both checks use
    ''' the form key "OCIWizardBatch" and the current user group. An exception reports the error and
    ''' denies access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then

                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("OCIWizardBatch", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("OCIWizardBatch", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks process permission for the same form key and user group; an exception reports the
    ''' error and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("OCIWizardBatch", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
