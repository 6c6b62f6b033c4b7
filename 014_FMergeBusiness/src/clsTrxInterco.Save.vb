' Saves an intercompany setup record and its child rows in one database transaction, using two
' staging tables that exist only for that save. gf_SaveRecord first copies the two
' chart-of-account DataTables and creates a staging table for each, with every column as
' NVARCHAR(150) plus an integer GroupCode. It bulk-copies the rows into each table and registers
' each table name in M_TableSequence. It then opens a transaction, runs the main insert or update
' procedure, and passes the resulting code to a fixed chain of detail savers. A failing step rolls
' back, and every exit drops both staging tables and removes their M_TableSequence rows through
' private helpers that swallow their own errors.
Imports System.Windows.Forms

Partial Public Class clsTrxInterco
    Inherits clsData
    ''' <summary>
    ''' Returns True only when staging, the audit row, the main procedure and all seven detail
    ''' savers succeed. An empty sInterCoCode means insert. Otherwise the existing record is deleted
    ''' and then rebuilt by the update procedure and the same detail savers. Failures before
    ''' gf_BeginTrans only clean up staging. Failures after it also roll back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sInterCoCode As String, ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                  ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, _
                                  ByRef txtAggregate As TextBox, ByRef numPercentage As DrateTix.FMerge_NumberBox, _
                                  ByRef ChkSegment As CheckBox, _
                                  ByRef ChkReminder As CheckBox, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef txtTracehold As DrateTix.FMerge_NumberBox, _
                                  ByRef ChkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp _
                                  , ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry _
                                  , ByRef dtCOA As DataTable, ByRef dtCOAContra As DataTable, ByRef sFormName As String, ByRef txtRemarks As DrateTix.FMerge_TextBox _
                                  , ByRef chkRevenueEntitySegment As CheckBox) As Boolean
        Dim sTempDBTableName As String = ""
        Dim sTempLedgerCOADBTableName As String = ""
        Dim bResult As Boolean = True
        Dim dtTempCOA As DataTable
        Dim dtTempCOAContra As DataTable
        Dim i As Integer
        Dim pInputIntercoCode As SqlClient.SqlParameter
        Dim pInputIntercoDesc As SqlClient.SqlParameter
        Dim pInputGroupCode As SqlClient.SqlParameter
        Dim pInputSubGroupCode As SqlClient.SqlParameter
        Dim pInputEntityCode As SqlClient.SqlParameter
        Dim pInputPercentage As SqlClient.SqlParameter
        Dim pInputAggregateEntityCode As SqlClient.SqlParameter
        Dim pInputAggregateCode As SqlClient.SqlParameter
        Dim pInputAggregateGroupCode As SqlClient.SqlParameter
        Dim pInputReminder As SqlClient.SqlParameter
        Dim pInputSegment As SqlClient.SqlParameter
        Dim pInputAutoReversal As SqlClient.SqlParameter
        Dim pInputRemarks As SqlClient.SqlParameter
        Dim pInputRevenueEntitySegment As SqlClient.SqlParameter
        Dim pInputTracehold As SqlClient.SqlParameter
        Dim pInputReclassType As SqlClient.SqlParameter
        Dim pInputAllocateOfSegment As SqlClient.SqlParameter
        Dim pInputAllocateSegmentVariance As SqlClient.SqlParameter
        Dim pOutputIntercoCode As SqlClient.SqlParameter
        Dim sMode As String = ""
        Dim sOldDesc As String = ""
        Dim sNewDesc As String = ""
        Dim sProcedure As String

        Dim sSQL As String
        Try
            ' The result starts as True, and each failure path sets it to False before leaving.
            gf_SaveRecord = True

            ' Each name is built from the company code and the current time down to the
            ' millisecond, with unpadded parts. For example, company 7 at 9:05:03.040 gives a name
            ' ending in "_9_5_3_40".
            sTempDBTableName = "Trx_" & gCompanyCode & "_COA_" & _
            Now.Year & "_" & Now.Month & "_" & Now.Day & "_" & _
            Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond
            sTempLedgerCOADBTableName = "Trx_" & gCompanyCode & "_LedgerCOA_" & _
            Now.Year & "_" & Now.Month & "_" & Now.Day & "_" & _
            Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond
            'Copy dtCOA to dtTempCOA
            dtTempCOA = dtCOA.Copy
            dtTempCOAContra = dtCOAContra.Copy

            ' The statement lists every source column as text, so columns A and B give "CREATE
            ' TABLE name(A NVARCHAR(150), B NVARCHAR(150), GroupCode INT)".
            sSQL = "CREATE TABLE " & sTempDBTableName & "("
            With dtTempCOA
                For i = 0 To .Columns.Count - 1
                    sSQL = sSQL & .Columns(i).ColumnName
                    sSQL = sSQL & " NVARCHAR(150), "
                Next i
                sSQL = sSQL & "GroupCode INT)"
                ' GroupCode is added to the copy only after the column loop. This keeps it out of
                ' the loop and makes the DataTable's last column line up with the table's trailing
                ' GroupCode column. The new column holds no values.
                .Columns.Add("GroupCode", GetType(Integer))
            End With

            gf_ExecuteDataset(sSQL)

            ' When this bulk copy fails, the ledger staging table is never created, and the method
            ' exits at the bResult check below.
            If Not pclsCommon.gf_BulkCopy(sTempDBTableName, dtTempCOA) Then
                gf_SaveRecord = False
                bResult = False
            End If

            ' Registration runs whether or not the copy succeeded, and the failure exit deletes
            ' the row by name either way.
            gf_InsertMTableSequence(sTempDBTableName)

            ' The ledger staging table is built the same way as the first one, from dtCOAContra.
            If bResult Then
                sSQL = "CREATE TABLE " & sTempLedgerCOADBTableName & "("
                With dtTempCOAContra
                    For i = 0 To .Columns.Count - 1
                        sSQL = sSQL & .Columns(i).ColumnName
                        sSQL = sSQL & " NVARCHAR(150), "
                    Next i
                    sSQL = sSQL & "GroupCode INT)"
                    .Columns.Add("GroupCode", GetType(Integer))
                End With

                gf_ExecuteDataset(sSQL)

                If Not pclsCommon.gf_BulkCopy(sTempLedgerCOADBTableName, dtTempCOAContra) Then
                    gf_SaveRecord = False
                    bResult = False
                End If

            End If
            ' This name is registered even when its table was never created. Cleanup drops and
            ' unregisters both names regardless.
            gf_InsertMTableSequence(sTempLedgerCOADBTableName)

            ' A staging failure exits before the transaction begins, so there is nothing to roll
            ' back. Only the staging tables and their sequence rows are removed.
            If Not bResult Then
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If


            ' Each parameter object is created once and filled below. @Fin_IntercoCodeReturn
            ' carries the code that every detail saver is keyed on.
            pInputIntercoCode = New SqlClient.SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            pInputIntercoDesc = New SqlClient.SqlParameter("@Fin_IntercoDescription", SqlDbType.NVarChar, 100)
            pInputGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pInputSubGroupCode = New SqlClient.SqlParameter("@Fin_SubGroupCode", SqlDbType.Int)
            pInputEntityCode = New SqlClient.SqlParameter("@Fin_EntityCode", SqlDbType.Int)
            pInputPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Float)
            pInputAggregateEntityCode = New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pInputAggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            pInputAggregateGroupCode = New SqlClient.SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            pInputReminder = New SqlClient.SqlParameter("@CheckReminder", SqlDbType.Bit)
            pInputSegment = New SqlClient.SqlParameter("@CheckSegment", SqlDbType.Bit)
            pInputAutoReversal = New SqlClient.SqlParameter("@CheckAutoReversal", SqlDbType.Bit)
            pInputTracehold = New SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            pInputReclassType = New SqlClient.SqlParameter("@reclassType", SqlDbType.Int)
            pInputAllocateOfSegment = New SqlClient.SqlParameter("@AllocateOfSegment", SqlDbType.Int)
            pInputAllocateSegmentVariance = New SqlClient.SqlParameter("@AllocateSegmentVariance", SqlDbType.Int)
            pInputRemarks = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            pInputRevenueEntitySegment = New SqlClient.SqlParameter("@RevenueEntitySegment", SqlDbType.Bit)
            pOutputIntercoCode = New SqlClient.SqlParameter("@Fin_IntercoCodeReturn", SqlDbType.Int)

            ' Everything from here to gf_CommitTrans is one unit. Each failure branch below calls
            ' gf_RollbackTrans before cleaning up staging.
            Call gf_BeginTrans()

            ' Only the insert path sets the return parameter to Output, so the insert procedure
            ' fills in the new code. The input code is sent as 0.
            If sInterCoCode = "" Then
                sProcedure = "Finproc_Trx_Interco_MainInsert"
                pOutputIntercoCode.Direction = ParameterDirection.Output
                pOutputIntercoCode.Value = ""

                pInputIntercoCode.Value = 0
                sMode = "Insert"
            Else
                ' The stored description is fetched first so the audit row can record a change.
                ' For example, "Old" edited to "New" gives: Description has been change from "Old"
                ' to "New". If the description is unchanged, sNewDesc stays empty.
                sOldDesc = gf_RetrieveRecord(sInterCoCode)
                If sOldDesc <> txtIntercoDesc.Text Then
                    sNewDesc = "Description has been change from " & Chr(34) & sOldDesc & Chr(34) & " to " & Chr(34) & txtIntercoDesc.Text & Chr(34)
                End If

                sProcedure = "Finproc_Trx_Interco_MainUpdate"
                ' On update, the return parameter keeps its default input direction and carries
                ' the existing code. The detail savers therefore reuse the same code.
                pOutputIntercoCode.Value = sInterCoCode

                ' The old record is deleted after the transaction has started and before anything
                ' is rewritten. If the delete fails, nothing new is written, and the method rolls
                ' back and cleans up staging.
                If Not gf_DeleteRecord(sInterCoCode, False, sFormName) Then
                    gf_SaveRecord = False
                    Call gf_RollbackTrans()
                    gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                    gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                    Exit Function
                End If

                sMode = "Update"

            End If

            pInputIntercoDesc.Value = txtIntercoDesc.Text
            pInputGroupCode.Value = gCompanyCode
            pInputSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            pInputEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            pInputPercentage.Value = numPercentage.Text
            pInputTracehold.Value = txtTracehold.Text
            ' @reclassType is an Int, so the checkbox is mapped to 1 or 0. The Bit parameters
            ' further down take the Boolean Checked value directly.
            If chkReclassType.Checked = True Then
                pInputReclassType.Value = 1
            Else
                pInputReclassType.Value = 0
            End If

            ' The aggregate selection goes into exactly one of the two aggregate parameters, and
            ' the other gets 0. For example, a checked chkIsGroup with code 12 gives
            ' AggregateEntityCode 0 and AggregateGroupCode 12. Unchecked, it gives 12 and 0.
            If chkIsGroup.Checked Then
                pInputAggregateEntityCode.Value = 0
                pInputAggregateGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                pInputAggregateEntityCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                pInputAggregateGroupCode.Value = 0
            End If

            pInputAggregateCode.Value = txtAggregate.Text
            pInputSegment.Value = ChkSegment.Checked
            pInputReminder.Value = ChkReminder.Checked
            pInputAutoReversal.Value = ChkAutoReversal.Checked
            pInputAllocateOfSegment.Value = cboAllocateSegment.Text("ParameterID")
            pInputAllocateSegmentVariance.Value = IsDBNumberNull(cboSegmentAllocateVariance.Text("Fin_Entity_Main_Code"))
            pInputRemarks.Value = txtRemarks.Text
            pInputRevenueEntitySegment.Value = chkRevenueEntitySegment.Checked

            ' The audit row is written inside the transaction, before the main procedure runs. It
            ' records the description, the change text and the mode "Insert" or "Update". A
            ' failure here undoes the earlier delete on the update path.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", pInputIntercoDesc.Value, "", "", "", "", "", "", "", sNewDesc, sMode, True, "") Then
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_SaveRecord = False
                Exit Function

            End If

            ' After this call, pOutputIntercoCode.Value holds the code that all later steps use.
            ' On insert it is the code returned by the procedure; on update it is the existing
            ' code. An exception from this call goes to the Catch block.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, pInputIntercoCode, pInputIntercoDesc, _
            pInputGroupCode, pInputSubGroupCode, pInputEntityCode, pInputPercentage, _
            pInputAggregateEntityCode, pInputAggregateCode, pInputAggregateGroupCode, _
            pInputSegment, pInputReminder, pInputAutoReversal, pInputTracehold, pInputReclassType, pInputAllocateOfSegment, _
            pInputAllocateSegmentVariance, pInputRemarks, pInputRevenueEntitySegment, pOutputIntercoCode)

            ' The detail savers run in a fixed order. Each one reports its own error and returns
            ' False, and this method then rolls back and removes the staging tables.
            If Not gf_SaveDetailEntry(pOutputIntercoCode.Value, dgDetailEntry) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            If Not gf_SaveCOADefault(pOutputIntercoCode.Value, dgCOASelect) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            If Not gf_SaveControlLedger(pOutputIntercoCode.Value, dgCOALedger) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            If Not gf_SaveCOAExclude(pOutputIntercoCode.Value, dgCOAExclude) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            ' gf_SaveCOA receives the caller's original dtCOA, without GroupCode, together with
            ' the staging table filled earlier.
            If Not gf_SaveCOA(pOutputIntercoCode.Value, dtCOA, sTempDBTableName) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            ' gf_SaveLedgerCOA takes dtCOAContra and the ledger staging table in the same way.
            If Not gf_SaveLedgerCOA(pOutputIntercoCode.Value, dtCOAContra, sTempLedgerCOADBTableName) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            If Not gf_SaveExtra(pOutputIntercoCode.Value, dgCOAJournal) Then
                gf_SaveRecord = False
                Call gf_RollbackTrans()
                gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
                gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
                Exit Function
            End If

            ' The commit happens only after every saver has succeeded. The staging tables are
            ' dropped afterwards, outside the transaction.
            Call gf_CommitTrans()

            gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
            gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)


        Catch ex As Exception
            ' Any exception is reported first, then rolled back. Dropping tables that were never
            ' created is harmless, because the drop helpers swallow their own errors.
            gclsError.gf_ErrorHandler(ex, True)
            Call gf_RollbackTrans()
            gf_DropBulkTable(sTempDBTableName, sTempLedgerCOADBTableName)
            gf_DeleteMTableSequence(sTempDBTableName, sTempLedgerCOADBTableName)
            gf_SaveRecord = False

        End Try
    End Function
    ''' <summary>
    ''' Drops both staging tables, one after the other. A failure on the first name does not stop
    ''' the second, because gf_DropTable swallows its own errors. Callers ignore the return value.
    ''' </summary>
    Private Function gf_DropBulkTable(ByRef sTempCOADBTableName As String, ByRef sTempLedgerCOADBTableName As String) As Boolean
        Try
            gf_DropTable(sTempCOADBTableName)
            gf_DropTable(sTempLedgerCOADBTableName)

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' An empty name is skipped. The inner Try swallows a failed DROP, for example when the ledger
    ''' table was never created, so cleanup always continues.
    ''' </summary>
    Private Function gf_DropTable(ByRef sTableName As String) As Boolean
        Dim sSQL As String
        Try
            If sTableName <> "" Then
                sSQL = "DROP TABLE " & sTableName
                Try

                    gf_ExecuteDataset(sSQL)
                Catch ex As Exception

                End Try

            End If


        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Records the staging table name in M_TableSequence with the fixed Fin_UpdateSeq value
    ''' '999998'. Errors are ignored, and the returned DataSet is not used.
    ''' </summary>
    Private Function gf_InsertMTableSequence(ByRef sTempDBTableName As String) As Boolean
        Dim sSQL As String
        Dim dstTemp As DataSet

        Try
            sSQL = "INSERT INTO M_TableSequence(Fin_TableName, Fin_UpdateSeq)VALUES('" & sTempDBTableName & "', '999998')"

            dstTemp = gf_ExecuteDataset(sSQL)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Removes the M_TableSequence rows for both staging names. Each name is handled independently.
    ''' </summary>
    Private Function gf_DeleteMTableSequence(ByRef sTempCOADBTableName As String, ByRef sTempLedgerCOADBTableName As String) As Boolean
        Try
            gf_DeleteMTableSequenceDetail(sTempCOADBTableName)
            gf_DeleteMTableSequenceDetail(sTempLedgerCOADBTableName)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Deletes every M_TableSequence row whose Fin_TableName matches the name. An empty name does
    ''' nothing, and errors are swallowed.
    ''' </summary>
    Public Function gf_DeleteMTableSequenceDetail(ByRef sTableName As String) As Boolean
        Dim sSQL As String
        Dim dstTemp As DataSet

        Try
            If sTableName <> "" Then
                sSQL = "DELETE FROM M_TableSequence WHERE Fin_TableName = '" & sTableName & "'"
                dstTemp = gf_ExecuteDataset(sSQL)
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Calls Finproc_Trx_Interco_DetailInsert once for each ticked row in the entity grid, reusing
    ''' the same three parameter objects with new values per row. An empty grid, or one with nothing
    ''' ticked, makes no calls and returns True. Any exception is reported and returns False.
    ''' </summary>
    Private Function gf_SaveDetailEntry(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim i As Integer
        Dim pInputIntercoCode As SqlClient.SqlParameter
        Dim pInputEntityCode As SqlClient.SqlParameter
        Dim pInputEntityReferenceCode As SqlClient.SqlParameter
        Try
            gf_SaveDetailEntry = True
            sProcedure = "Finproc_Trx_Interco_DetailInsert"

            pInputIntercoCode = New SqlClient.SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            pInputEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            pInputEntityReferenceCode = New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The Select cell's value is used directly as the condition, so only rows
                        ' whose checkbox is set are saved.
                        If .Rows(i).Cells("Select").Value Then
                            pInputIntercoCode.Value = sFinCode

                            ' The row's code goes into exactly one parameter. For example, code 15
                            ' with EntityReference "No" sends EntityCode 15 and
                            ' EntityReferenceCode 0. Any other EntityReference text sends 0 and
                            ' 15.
                            If .Rows(i).Cells("EntityReference").Value = "No" Then
                                pInputEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                pInputEntityReferenceCode.Value = 0
                            Else
                                pInputEntityCode.Value = 0
                                pInputEntityReferenceCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            End If

                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, pInputIntercoCode, pInputEntityCode, pInputEntityReferenceCode)
                        End If
                    Next i
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveDetailEntry = False
        End Try
    End Function

    ''' <summary>
    ''' Calls Finproc_Trx_Interco_Detail_COA_DefaultInsert once for each row where both the Entity
    ''' tag and the AccountCode tag are non-empty. The account code comes from the AccountCode tag.
    ''' Exceptions are reported and return False.
    ''' </summary>
    Private Function gf_SaveCOADefault(ByRef sFinCode As String, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim i As Integer
        Dim sCode() As String
        Dim pInputIntercoCode As SqlClient.SqlParameter
        Dim pInputCOACode As SqlClient.SqlParameter
        Dim pInputEntityCode As SqlClient.SqlParameter
        Dim pInputEntityReferenceCode As SqlClient.SqlParameter
        Try
            gf_SaveCOADefault = True
            sProcedure = "Finproc_Trx_Interco_Detail_COA_DefaultInsert"

            pInputIntercoCode = New SqlClient.SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            pInputCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            pInputEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            pInputEntityReferenceCode = New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            With dgCOASelect
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("Entity").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("AccountCode").Tag) <> "" Then
                            ' The Entity tag holds "code|flag". For example, "15|No" sends
                            ' EntityCode 15 and EntityReferenceCode 0, while "15|Yes" sends 0 and
                            ' 15.
                            sCode = Split(Trim(.Rows(i).Cells("Entity").Tag), "|")
                            If sCode.Length > 0 Then
                                pInputIntercoCode.Value = sFinCode
                                pInputCOACode.Value = .Rows(i).Cells("AccountCode").Tag
                                If sCode(1) = "No" Then
                                    pInputEntityCode.Value = sCode(0)
                                    pInputEntityReferenceCode.Value = 0
                                Else
                                    pInputEntityCode.Value = 0
                                    pInputEntityReferenceCode.Value = sCode(0)
                                End If

                                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, pInputIntercoCode, _
                                pInputCOACode, pInputEntityCode, pInputEntityReferenceCode)
                            End If

                        End If
                    Next i
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveCOADefault = False
        End Try
    End Function
    ''' <summary>
    ''' Calls Finproc_Trx_Interco_Detail_ControlLedgerInsert once for each row with a non-empty
    ''' AccCode tag, passing that tag as the account code. Other rows are skipped. An empty grid
    ''' returns True without any calls, and exceptions are reported and return False.
    ''' </summary>
    Private Function gf_SaveControlLedger(ByRef sFinCode As String, ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim i As Integer
        Dim pInputIntercoCode As SqlClient.SqlParameter
        Dim pInputCOACode As SqlClient.SqlParameter

        Try
            gf_SaveControlLedger = True
            sProcedure = "Finproc_Trx_Interco_Detail_ControlLedgerInsert"

            pInputIntercoCode = New SqlClient.SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            pInputCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            With dgCOALedger
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("AccCode").Tag) <> "" Then
                            pInputIntercoCode.Value = sFinCode
                            pInputCOACode.Value = .Rows(i).Cells("AccCode").Tag
                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, pInputIntercoCode, _
                                pInputCOACode)
                        End If

                    Next i
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveControlLedger = False
        End Try
    End Function


End Class
