' Builds a one-row foreign-exchange journal preview for an associate from stored-procedure
' balances. It also manages named OCI associate batches in Trx_OCI_AssoJV_Batch_Main: it lays out
' a grid of entity and investing-company pairs, and it saves, reloads and checks batches.
' gf_dgvInitialize must run before gf_SaveRecord and gf_RetrieveRecord, because both read grid
' cells by the column names ("Entity", "InvestingCompany", "Percentage", "Remark", "Select") and
' by the Tags it sets. gf_SaveRecord calls gf_RetrieveDeleteRecord inside its transaction to
' decide whether to write a delete audit entry. It then replaces the batch with the currently
' selected rows. The security functions check save, delete and process rights against the
' "OCIWizardBatch" form name.
Option Explicit On
Imports System.Windows.Forms
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports FMergeControl
Public Class clsOCIAssociateForex
    ''' <summary>
    ''' Helper whose gf_RetrieveRecord(2, ...) supplies the category and sub-category descriptions
    ''' and codes for the journal row built in gf_Generate_Journal.
    ''' </summary>
    Dim pclsW_OCIMinorityShareofProfit As clsW_OCIMinorityShareofProfit

    Public Sub New()
        ' Created here so gf_Generate_Journal can use the helper without checking for Nothing.
        pclsW_OCIMinorityShareofProfit = New clsW_OCIMinorityShareofProfit
    End Sub

    ''' <summary>
    ''' Clears dgResult and fetches exchanged-forex movement rows for the chosen group, entity and
    ''' period. It takes the debit-minus-credit balance of the exchange-difference account, and adds
    ''' at most one grid row, only when that balance is non-zero and the helper returns a category
    ''' row. Errors go to the shared error handler instead of the caller.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry, ByRef numPercentageText As FMerge_NumberBox, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef txtCurRate As FMerge_NumberBox) As Boolean
        Dim dsData As DataSet
        Dim dsMovementCurH As DataSet
        Dim dbValMovementEx As Double
        Dim dbValMovement As Double
        Dim dbValMovementCur As Double
        Dim dbPercentage As Double
        Dim pFinGroup As SqlClient.SqlParameter
        Dim pFinEntity As SqlClient.SqlParameter
        Dim pFinFromPeriod As SqlClient.SqlParameter
        Dim pPercentage As SqlClient.SqlParameter
        Dim pFinInvestmentCode As SqlClient.SqlParameter
        Dim pInvestingCompany As SqlClient.SqlParameter
        Dim intCnt As Integer
        Dim ObjRow As DataGridViewRow

        Try
            dbValMovementEx = 0
            dbValMovementCur = 0
            dbValMovement = 0
            dgResult.Rows.Clear()
            ' The percentage typed by the user is passed through unchanged to the stored procedure
            ' as a decimal.
            dbPercentage = clsExtended.IsDBNumberNull(numPercentageText.Text)

            pFinGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            pFinEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            pFinFromPeriod = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            pPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
            pFinInvestmentCode = New SqlClient.SqlParameter("@FinInvestmentCode", SqlDbType.Int)
            pInvestingCompany = New SqlClient.SqlParameter("@InvestingCompany", SqlDbType.Int)

            pFinGroup.Value = clsData.GroupId
            pFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            pFinFromPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            pPercentage.Value = dbPercentage
            ' Investment code is fixed at 0 for this call; the investing company comes from
            ' cboGroup's entity code, not from cboEntity.
            pFinInvestmentCode.Value = 0
            pInvestingCompany.Value = cboGroup.Text("Fin_Entity_Main_Code")

            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_ExchangedForex_Associate", pFinGroup, pFinEntity, pFinFromPeriod, pPercentage, pFinInvestmentCode, pInvestingCompany)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                ' Each row whose account code equals clsData.gExDiff overwrites
                                ' the value instead of adding to it, so if several rows match, the
                                ' last one wins. Example: debit 500 and credit 200 give 300.
                                If .Rows(intCnt).Item("Fin_COA_Code") = clsData.gExDiff Then
                                    dbValMovementEx = clsExtended.IsDBNumberNull(.Rows(intCnt).Item("TotalBalanceDebit")) - clsExtended.IsDBNumberNull(.Rows(intCnt).Item("TotalBalanceCredit"))
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' The conversion factor is fixed at 1, so the converted column always equals the
            ' exchanged column; this matches the rate of "1" written to txtCurRate at the end.
            dbValMovementCur = dbValMovementEx * 1
            dsMovementCurH = New DataSet
            pclsW_OCIMinorityShareofProfit.gf_RetrieveRecord(2, dsMovementCurH)
            With dsMovementCurH
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A zero movement adds no row, and because the grid was cleared at the
                            ' start it stays empty.
                            If dbValMovementCur <> 0 Then
                                dgResult.Rows.Add(1)
                                ' Rows.Add appends, so the new row is the last one, at RowCount -
                                ' 1.
                                ObjRow = dgResult.Rows(dgResult.RowCount - 1)
                                ObjRow.Cells(0).Value = .Rows(0).Item("MainDesc")
                                ' Cells show descriptions as Value and carry the matching category
                                ' codes in Tag; cell 2 is left blank in both.
                                ObjRow.Cells(0).Tag = .Rows(0).Item("Fin_OtherCategoryCode")
                                ObjRow.Cells(1).Value = .Rows(0).Item("Description")
                                ObjRow.Cells(1).Tag = .Rows(0).Item("Fin_OtherSubCategoryCode")
                                ObjRow.Cells(2).Value = ""
                                ObjRow.Cells(2).Tag = ""
                                ObjRow.Cells(3).Value = clsExtended.FormatNumber(dbValMovementEx, True)
                                ObjRow.Cells(4).Value = clsExtended.FormatNumber(dbValMovementCur, False)
                                ' dbValMovement is never changed after its initial 0, so columns 5
                                ' and 6, like 7 to 9, always show a formatted zero.
                                ObjRow.Cells(5).Value = clsExtended.FormatNumber(dbValMovement, False)
                                ObjRow.Cells(6).Value = clsExtended.FormatNumber(dbValMovement, False)
                                ObjRow.Cells(7).Value = clsExtended.FormatNumber(0, False)
                                ObjRow.Cells(8).Value = clsExtended.FormatNumber(0, False)
                                ObjRow.Cells(9).Value = clsExtended.FormatNumber(0, False)
                            End If
                        End If
                    End With
                End If
            End With
            ' Runs whether or not a row was added, but is skipped if an exception is raised
            ' earlier in the Try block.
            txtCurRate.Text = "1"
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgvDetails from Finproc_M_Entity_FormulaBasedInsert, called with batch type 2 and
    ''' the selected period. Two bound columns are swapped for lookup columns and seven unbound
    ''' columns are inserted after them. cboBatch is then set up to list the existing batch names
    ''' for the current group.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef sBatchFormName As String) As Boolean
        Dim dsResult As DataSet
        Dim spGroupCode, spFinBatchType, spFinPeriodCode As SqlClient.SqlParameter
        Dim Procedure As String
        Dim intCount As Integer

        Procedure = "Finproc_M_Entity_FormulaBasedInsert"

        spGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        spFinBatchType = New SqlClient.SqlParameter("@BatchType", SqlDbType.Int)
        spFinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

        spGroupCode.Value = clsData.GroupId
        spFinBatchType.Value = 2
        spFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

        dsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, Procedure, spGroupCode, spFinBatchType, spFinPeriodCode)

        With dgvDetails
            ' Clearing first removes the columns from any earlier call before the new DataSource
            ' generates columns from the result table.
            .Columns.Clear()
            .DataSource = dsResult.Tables(0)
            .Refresh()
            .Columns.Item("EntityCode").Visible = False
            .Columns.Item("InvestingCode").Visible = False

            ' The bound column at index 1 is replaced with an unbound lookup column at the same
            ' position. Its cells start empty, which is why the loop below copies the values and
            ' codes in by hand.
            .Columns.RemoveAt(1)
            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Entity"
            .Columns(1).Tag = "Fin_Entity_Main_Code"
            ' Widths scale with header length, e.g. "Entity" is 6 characters × 25 = 150.
            .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
            .Columns(1).Name = "Entity"

            ' Index 3 is the fourth result-table column, because the remove-then-insert at index 1
            ' kept the column count unchanged.
            .Columns.removeat(3)
            .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(3).HeaderText = "Investing Company"
            .Columns(3).Tag = "Fin_Entity_Main_Code"
            .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
            .Columns(3).Name = "InvestingCompany"
            ' Name "InvestingCompany" and the Tags set below are what gf_SaveRecord and
            ' gf_RetrieveRecord look up.
            .Columns(3).ReadOnly = True

            .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(4).HeaderText = "Cost of Investment"
            .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
            .Columns(4).Name = "CostInvestment"
            .Columns(4).ReadOnly = True
            .Columns(4).Visible = False

            ' The percentage column is the only editable column here apart from Remark and Select,
            ' and gf_SaveRecord sends its value straight to the detail insert.
            .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(5).HeaderText = "% of Shareholding"
            .Columns(5).Width = Len(.Columns(5).HeaderText) * 12
            .Columns(5).Tag = "Type"
            .Columns(5).Name = "Percentage"
            .Columns(5).ReadOnly = False

            .Columns.Insert(6, New DataGridViewTextBoxColumn)
            .Columns(6).HeaderText = "Remark"
            .Columns(6).Name = "Remark"
            .Columns(6).Width = Len(.Columns(6).HeaderText) * 25

            .Columns.Insert(7, New FMerge_DataGridViewEntry.ProgressColumn)
            .Columns(7).HeaderText = "Progress"
            .Columns(7).Name = "Progress"
            .Columns(7).Width = Len(.Columns(7).HeaderText) * 16
            .Columns(7).ReadOnly = True

            .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(8).HeaderText = "Status"
            .Columns(8).Name = "Status"
            .Columns(8).Width = Len(.Columns(8).HeaderText) * 16
            .Columns(8).ReadOnly = True

            ' gf_SaveRecord and gf_RetrieveRecord treat the "Select" column as the flag for rows
            ' that belong to the batch.
            .Columns.Insert(9, New DataGridViewCheckBoxColumn)
            .Columns(9).HeaderText = "Select"
            .Columns(9).Width = Len(.Columns(9).HeaderText) * 10
            .Columns(9).Name = "Select"
            .Columns(9).ReadOnly = False

            ' Assumes grid row i lines up with table row i. Value takes item 1 or 3 and Tag takes
            ' item 0 or 2, so the Tags hold the codes later used as EntityCode and InvestingCo.
            For intCount = 0 To dsResult.Tables(0).Rows.Count - 1
                .Rows(intCount).Cells(1).Value = dsResult.Tables(0).Rows(intCount).Item(1)
                .Rows(intCount).Cells(1).Tag = dsResult.Tables(0).Rows(intCount).Item(0)
                .Rows(intCount).Cells(3).Value = dsResult.Tables(0).Rows(intCount).Item(3)
                .Rows(intCount).Cells(3).Tag = dsResult.Tables(0).Rows(intCount).Item(2)
            Next

            .RowHeadersVisible = False
            .AddNumberBox(True, 12, 0)

        End With

        With cboBatch
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_OCI_AssoJV_Batch_Main WITH (NOLOCK) "
            ' The group id is concatenated into the filter, so the lookup lists only distinct
            ' batch names saved for the current group.
            .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "'"
            .ReturnValue = "Description"
        End With

    End Function

    ''' <summary>
    ''' Replaces a batch in one transaction. It writes a delete audit entry if the batch exists and
    ''' deletes the batch by group and name. If any row is selected, it writes an insert audit
    ''' entry, inserts the main record and one detail per selected row, then commits. With nothing
    ''' selected the batch is deleted and not recreated.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtAggregate As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim spGroupCode, Spbatchname, spBatchType, spAggregateCode, spLoginId, spFin_OCIAssoJV_Batch_ReturnCode As SqlClient.SqlParameter
        Dim spFin_OCIAssoJV_Batch_MainCode As SqlClient.SqlParameter
        Dim spEntityCode, spInvesting, spPercentage, spRemarks As SqlClient.SqlParameter
        Dim Procedure As String
        Dim i As Integer
        Dim intTotalNoSelected As Integer

        Try
            spGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Spbatchname = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            spBatchType = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            spAggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            spLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            spFin_OCIAssoJV_Batch_ReturnCode = New SqlClient.SqlParameter("@Fin_OCIAssoJV_Batch_ReturnCode", SqlDbType.Int)

            Procedure = "Finproc_Trx_OCI_AssoJV_Batch_Delete"

            clsConnection.gf_BeginTrans()

            spGroupCode.Value = clsData.GroupId
            Spbatchname.Value = strBatchName

            ' Runs inside the open transaction; an exception from it is rethrown and reaches the
            ' Catch below, which rolls back.
            If Me.gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs whether or not the batch existed, with only group code and batch
            ' name as arguments.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, Procedure, spGroupCode, Spbatchname)

            intTotalNoSelected = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            intTotalNoSelected = intTotalNoSelected + 1
                            ' Exit For stops at the first ticked row, so the counter is only ever
                            ' 0 or 1 and works as a flag.
                            Exit For
                        End If
                    Next
                End If
            End With

            If intTotalNoSelected <> 0 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                Procedure = "Finproc_Trx_OCI_AssoJV_Batch_MainInsert"

                spBatchType.Value = "W_OCIAssociateForex"
                spAggregateCode.Value = Trim(txtAggregate.Text)
                spLoginId.Value = clsData.LoginId

                ' The main insert returns the new batch code through this output parameter, and
                ' the detail rows are linked to it below.
                spFin_OCIAssoJV_Batch_ReturnCode.Direction = ParameterDirection.Output

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, Procedure, spGroupCode, Spbatchname, spBatchType, spAggregateCode, spLoginId, spFin_OCIAssoJV_Batch_ReturnCode)

                ' These parameter objects are created once and reused for every detail call, with
                ' only their values changed on each row.
                spFin_OCIAssoJV_Batch_MainCode = New SqlClient.SqlParameter("@Fin_OCIAssoJV_Batch_Code", SqlDbType.Int)
                spEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                spInvesting = New SqlClient.SqlParameter("@InvestingCo", SqlDbType.Int)
                spPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
                spRemarks = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

                Procedure = "Finproc_Trx_OCI_AssoJV_Batch_DetailInsert"
                ' Read after the main insert has executed, so it holds the code that procedure
                ' returned.
                spFin_OCIAssoJV_Batch_MainCode.Value = spFin_OCIAssoJV_Batch_ReturnCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                ' Entity and investing codes come from the cell Tags set in
                                ' gf_dgvInitialize, not from the displayed text.
                                spEntityCode.Value = dgvDetail.Rows(i).Cells("Entity").Tag
                                spInvesting.Value = dgvDetail.Rows(i).Cells("InvestingCompany").Tag
                                spPercentage.Value = dgvDetail.Rows(i).Cells("Percentage").Value
                                spRemarks.Value = Trim(clsExtended.IsDBStrNull(dgvDetail.Rows(i).Cells("Remark").Value))

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, Procedure, spFin_OCIAssoJV_Batch_MainCode, spEntityCode, spInvesting, spPercentage, spRemarks)
                            End If
                        Next
                    End If
                End With
            End If
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any failure, including a failed detail insert, undoes the delete as well, so the
            ' earlier batch is kept.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when a W_OCIAssociateForex batch with this name exists for the current group, and
    ''' 0 otherwise. Any failure is passed on to the caller, so gf_SaveRecord rolls back rather
    ''' than deleting without a delete audit entry.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim sQuery As String
        Dim dsResult As DataSet
        Dim intNoOfBatch As Integer

        Try
            Dim strBatchName As String

            dsResult = New DataSet()
            gf_RetrieveDeleteRecord = 0

            ' Single quotes are doubled so the name stays inside the SQL string literal, e.g. Q1'A
            ' becomes Q1''A.
            strBatchName = sBatchName.Replace("'", "''")
            sQuery = "SELECT COUNT(*) as NoOfBatch FROM Trx_OCI_AssoJV_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & strBatchName & "' AND " & _
                     "      W_Type = 'W_OCIAssociateForex'"

            dsResult = clsConnection.gf_ExecuteDataset(sQuery)
            If dsResult.Tables.Count > 0 Then
                With dsResult
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any positive count maps to 1; for example, two matching batches
                            ' still return 1.
                            intNoOfBatch = .Rows(0).Item("NoOfBatch")

                            If intNoOfBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End With
            End If
        Catch ex As Exception
            ' Rethrown rather than handled, so the caller's transaction logic sees the failure.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch. With bIsValidatedData True it only reports whether rows
    ''' exist. Otherwise it sets bBatchValidate to show whether the batch was found and unticks
    ''' chkAll and chkShowAll when it was. It then fills percentage, remark and Select for matching
    ''' grid rows and hides the unselected ones.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef chkAll As CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim dsData As DataSet
        Dim dtData As DataTable
        Dim ipGroupCode, ipBatchName As SqlClient.SqlParameter
        Dim sProcedureName As String
        Dim drGroupTotalRow As DataRow()
        Dim i As Integer
        Dim intCount As Integer

        Try
            dtData = New DataTable
            ipGroupCode = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            ipBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sProcedureName = "Finproc_Trx_OCI_AssoJV_Batch_Select"

            ipGroupCode.Value = clsData.GroupId
            ' The batch name is taken from the combo's current text, so a typed name is looked up
            ' as well as a picked one.
            ipBatchName.Value = cboBatch.Text
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, ipGroupCode, ipBatchName)

            If bIsValidatedData = True Then
                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End With
            Else
                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtData = dsData.Tables(0)

                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            ' bBatchValidate is ByRef, so the caller learns whether the batch was
                            ' found; the optional checkbox is touched only when one is passed in.
                            bBatchValidate = True
                        Else
                            If bBatchValidate Then
                                bBatchValidate = False
                            End If
                        End If
                    Else
                        If bBatchValidate Then
                            bBatchValidate = False
                        End If
                    End If
                End With

                With dgvDetail
                    If .Rows.Count > 0 Then
                        If dsData.Tables(0).Rows.Count > 0 Then
                            ' Combo text and aggregate code are reset from the first returned row.
                            cboBatch.Text = dsData.Tables(0).Rows(0)("BatchName")
                            txtAggregate.Text = Trim(clsExtended.IsDBStrNull(dsData.Tables(0).Rows(0)("AggregateCode")))

                            For i = 0 To .Rows.Count - 1
                                ' The filter uses the integer codes held in the row Tags, e.g.
                                ' "EntityCode=12 AND InvestingCo=7"; only the first matching row
                                ' is used.
                                drGroupTotalRow = dtData.Select("EntityCode=" & dgvDetail.Rows(i).Cells("Entity").Tag & " AND " & _
                                                                "InvestingCo=" & dgvDetail.Rows(i).Cells("InvestingCompany").Tag & "")
                                If drGroupTotalRow.Length > 0 Then
                                    .Rows(i).Cells("Percentage").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(drGroupTotalRow(0)("Percentage")))
                                    .Rows(i).Cells("Remark").Value = Trim(clsExtended.IsDBStrNull(drGroupTotalRow(0)("Remarks")))
                                    .Rows(i).Cells("Select").Value = True
                                Else
                                    ' Grid rows with no saved detail are unticked, so after
                                    ' loading the ticks reflect exactly the stored batch.
                                    .Rows(i).Cells("Select").Value = False
                                End If
                            Next
                        End If
                    End If
                End With

                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ' Rows are hidden only when the batch has rows; otherwise row
                            ' visibility is left as it was.
                            For intCount = 0 To dgvDetail.RowCount - 1
                                If dgvDetail.Rows(intCount).Cells("Select").Value = False Then
                                    dgvDetail.Rows(intCount).Visible = False
                                Else
                                    dgvDetail.Rows(intCount).Visible = True
                                End If
                            Next
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            ' Errors are reported through the shared handler and not passed to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave chooses between the save-right and delete-right check for the "OCIWizardBatch"
    ''' form. The user group id is copied into a local and stored back into clsData after the check,
    ''' and any error returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim strFormName As String
        Dim strUserGroupId As String

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                strFormName = "OCIWizardBatch"
                strUserGroupId = clsData.UserGroupId
                ' Whatever the local holds after this call is written back to clsData.UserGroupId
                ' on the next line.
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(strFormName, strUserGroupId)
                clsData.UserGroupId = strUserGroupId
            Else
                strFormName = "OCIWizardBatch"
                strUserGroupId = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(strFormName, strUserGroupId)
                clsData.UserGroupId = strUserGroupId
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as gf_ValidateUserSecurities, but checks the process right, for running the
    ''' batch rather than saving or deleting it.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim strFormName As String
        Dim strUserGroupId As String

        Try
            gf_ValidateBatchProcessUserSecurities = True

            strFormName = "OCIWizardBatch"
            strUserGroupId = clsData.UserGroupId
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(strFormName, strUserGroupId)
            clsData.UserGroupId = strUserGroupId
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' An error is reported and treated as no permission.
            Return False
        End Try
    End Function

End Class
