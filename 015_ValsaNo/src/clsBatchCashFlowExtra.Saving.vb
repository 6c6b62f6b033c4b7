' Saves one batch cash-flow extra import as a header row plus six sets of detail rows, and checks
' whether the user's group may save or delete on the batch entry form. gf_SaveRecord opens a
' transaction and writes an audit entry. It then runs either the insert or the update header
' procedure and passes the resulting header code to six private helpers in a fixed order. Each
' helper walks its DataTable and runs one stored procedure per row, reporting failure through its
' Boolean result and sErrorMsg. The caller rolls everything back on the first failure and commits
' only when all six succeed.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix
Imports Microsoft.Office.Interop

Partial Public Class clsBatchCashFlowExtra
    Inherits clsData

#Region "Save Record"

    ''' <summary>
    ''' Returns True only after every step succeeds and the transaction is committed. An empty
    ''' sFinCode means a new record. Any other value is treated as the code of an existing header,
    ''' which is rewritten. The six DataTables must carry the column names that the helpers read, or
    ''' the first missing column raises an exception and the whole save is rolled back.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                         ByRef dtblMvGroup As DataTable, ByRef dtblMvEntity As DataTable, _
                                         ByRef dtblTrfGroup As DataTable, ByRef dtblTrfEntity As DataTable, ByRef sErrorMsg As String, _
                                            ByRef dtblManualGroup As DataTable, ByRef dtblManualEntity As DataTable) As Boolean

        Dim LoginId As SqlParameter
        Dim GroupCode, EntityCode, FinPeriodCode, ReturnCode As SqlParameter
        Dim AddNewMode, Created, sql, sEntityNew, sPeriodNew, sEntityOld, sPeriodOld As String
        Dim sFinYear, sFinPeriod As String
        Try
            ' Both strings start empty so that a new record writes a blank change note and the
            ' update branch can test Created <> "" when joining the entity and period notes.
            AddNewMode = ""
            Created = ""
            sEntityNew = ""
            sPeriodNew = ""
            sEntityOld = ""
            sPeriodOld = ""
            ' The parameters are built before the mode is known because both stored procedures
            ' take the same four inputs. Only ReturnCode differs between insert and update.
            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            EntityCode = New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            FinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ReturnCode = New SqlParameter("@Fin_CashFlow_Extra_Import_ReturnCode", SqlDbType.Int)

            ' The transaction starts before any database work, including the lookup and delete in
            ' update mode, so one rollback undoes the audit row, the header and any detail rows
            ' already written.
            gf_BeginTrans()
            If sFinCode = "" Then ' Add New Mode
                'Add New Mode
                sql = "Finproc_Trx_CashFlow_Extra_Import_MainInsert"

                ' In insert mode ReturnCode is an output parameter, so the insert procedure can
                ' hand back the new header code. Its value after the call is what the detail
                ' helpers receive. The empty string is overwritten at once, leaving 0 as the value
                ' sent in.
                ReturnCode.Direction = ParameterDirection.Output
                ReturnCode.Value = ""
                ReturnCode.Value = 0
                AddNewMode = "Insert"
            Else 'Update Mode
                ' gf_RetrieveRecord fills the old and new entity and period strings through its
                ' ByRef arguments. The codes are compared with the lookups, while the descriptive
                ' values are used in the change note.
                pclsTrxCashFlowExtraEntry.gf_RetrieveRecord(sFinCode, sEntityOld, sEntityNew, sPeriodOld, sPeriodNew)
                ' A note is added only when the stored entity code differs from the code now
                ' selected. The message quotes the retrieved name and the lookup's display text,
                ' not the codes.
                If sEntityOld <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    Created = "Entity has been change from " & ControlChars.Quote & sEntityNew & ControlChars.Quote & " to " & ControlChars.Quote & cboEntity.Text & ControlChars.Quote
                End If
                If sPeriodOld <> cboPeriod.Text("Fin_Period_Code") Then
                    ' When both entity and period changed, a line break joins the two notes. For
                    ' example, Created becomes the entity sentence, then CrLf, then the period
                    ' sentence. When only the period changed, no leading break is added.
                    If Created <> "" Then
                        Created = Created & ControlChars.CrLf
                    End If
                    Created = Created & "Transaction period has been change from " & ControlChars.Quote & sPeriodNew & ControlChars.Quote & " to " & ControlChars.Quote & cboPeriod.Text & ControlChars.Quote
                End If
                sql = "Finproc_Trx_CashFlow_Extra_Import_MainUpdate"
                ' In update mode ReturnCode is replaced by an input parameter carrying the
                ' existing header code. Every detail row is then written against the same code
                ' that was passed in.
                ReturnCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
                ReturnCode.Value = sFinCode
                ' The existing detail records are cleared through gf_DeleteRecord before the six
                ' helpers re-insert from the tables. If that call fails, the function rolls back
                ' and leaves with its default result of False, without setting sErrorMsg.
                If Not pclsTrxCashFlowExtraEntry.gf_DeleteRecord(sFinCode, False, "Trx_CashFlow_Extra_Entry") Then
                    gf_RollbackTrans()
                    Exit Function
                End If
                AddNewMode = "Update"

            End If

            ' These values are assigned after the branch, so both the insert and update procedures
            ' receive the same group, entity, period and login.
            GroupCode.Value = GroupId
            EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            LoginId.Value = clsData.LoginId

            sFinYear = ""
            sFinPeriod = ""
            ' The financial year and period strings are derived from the selected period code
            ' through the ByRef outputs. They are needed only as fields of the audit entry that
            ' follows.
            clsExtended.gs_RetrieveFinancialYearNPeriod(FinPeriodCode.Value, sFinYear, sFinPeriod)

            ' The audit entry is written before the header procedure runs. It records the entity
            ' text, the year and period, the change note (blank for a new record) and the mode
            ' word "Insert" or "Update".
            If Not clsExtended.gf_AuditTrialInsert("Trx_CashFlow_Extra_Entry", "", "", "", "", "", "", "", cboEntity.Text, "", _
                                                       "", sFinYear, sFinPeriod, Created, AddNewMode, True, "") Then
                gf_RollbackTrans()
                Return False
            End If
            ' The parameter order here matches the order of the six helper calls below. ReturnCode
            ' is the only parameter whose value is read back afterwards.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, GroupCode, EntityCode, _
                                     FinPeriodCode, LoginId, ReturnCode)

            ' The six detail sets are saved in a fixed order: movement group, movement entity,
            ' transfer group, transfer entity, manual forex group, manual forex entity. The first
            ' failure rolls back and exits, so later tables are not attempted. sErrorMsg holds the
            ' helper's exception message.
            If Not pf_SaveMovementGroup(ReturnCode.Value, dtblMvGroup, sErrorMsg) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If
            If Not pf_SaveMovementEntity(ReturnCode.Value, dtblMvEntity, sErrorMsg) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveTrfGroup(ReturnCode.Value, dtblTrfGroup, sErrorMsg) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveTrfEntity(ReturnCode.Value, dtblTrfEntity, sErrorMsg) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveManualForexGroup(ReturnCode.Value, dtblManualGroup, sErrorMsg) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveManualForexEntity(ReturnCode.Value, dtblManualEntity, sErrorMsg) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            ' The commit is reached only when the audit, the header and all six helpers have
            ' succeeded.
            gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' Any exception raised in this method rolls back the whole batch and passes its
            ' message to the caller through sErrorMsg.
            gf_SaveRecord = False
            gf_RollbackTrans()
            sErrorMsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one movement-group row per DataTable row, each linked to the header code in
    ''' sFinCode. It reads the columns Fin_SubCategoryCode, Fin_TransactionHeaderCode and Amount.
    ''' </summary>
    Private Function pf_SaveMovementGroup(ByRef sFinCode As String, ByRef dtblMvGroup As DataTable, ByRef sErrorMsg As String) As Boolean
        Dim sql As String
        Dim Fin_CashFlow_Extra_Import_Code As SqlParameter
        Dim Fin_SubCategoryCode As SqlParameter
        Dim Fin_TransactionHeaderCode As SqlParameter
        Dim Amount As SqlParameter

        Try

            Dim i As Integer
            Dim xTable As DataTable

            ' The result is set to True first and changed only in the Catch block. An empty table
            ' therefore returns True with nothing inserted.
            pf_SaveMovementGroup = True

            sql = "Finproc_Trx_CashFlow_Extra_Import_Mv_GroupInsert"

            ' The parameter objects are created once and reused on every row. Each iteration
            ' overwrites their values before the procedure call.
            Fin_CashFlow_Extra_Import_Code = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            Fin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Fin_TransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            Amount = New SqlParameter("@Amount", SqlDbType.Decimal)

            xTable = dtblMvGroup
            ' With zero rows the loop is skipped entirely. Rows are sent in table order, index 0
            ' first.
            If xTable.Rows.Count > 0 Then
                For i = 0 To xTable.Rows.Count - 1
                    Fin_CashFlow_Extra_Import_Code.Value = sFinCode
                    Fin_SubCategoryCode.Value = xTable.Rows(i).Item("Fin_SubCategoryCode")
                    Fin_TransactionHeaderCode.Value = xTable.Rows(i).Item("Fin_TransactionHeaderCode")
                    Amount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Amount"))

                    ' One stored-procedure call is made per row. If row 3 of 5 throws, rows 0 to 2
                    ' are already written inside the open transaction, and the caller's rollback
                    ' removes them.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, Fin_CashFlow_Extra_Import_Code, Fin_SubCategoryCode, _
                                              Fin_TransactionHeaderCode, Amount)


                Next
            End If
            xTable = Nothing
        Catch ex As Exception
            ' Any exception stops the loop, makes the result False and copies the message out.
            ' Rolling back is left to gf_SaveRecord.
            pf_SaveMovementGroup = False
            sErrorMsg = ex.Message
        End Try
    End Function

    Private Function pf_SaveMovementEntity(ByRef sFinCode As String, ByRef dtblMvEntity As DataTable, ByRef sErrorMsg As String) As Boolean
        Dim sql As String
        Dim Fin_CashFlow_Extra_Import_Code As SqlParameter
        Dim Fin_SubCategoryCode As SqlParameter
        Dim Fin_TransactionHeaderCode As SqlParameter
        Dim Amount As SqlParameter
        Dim ExchangeRate As SqlParameter
        Dim LocalAmount As SqlParameter
        Dim EquityRate As SqlParameter
        Dim ManualRate, ManualEquityRate As SqlParameter

        Try

            Dim i As Integer
            Dim xTable As DataTable
            Dim blnManualRate, blnManualEquityRate As Boolean

            pf_SaveMovementEntity = True

            sql = "Finproc_Trx_CashFlow_Extra_Import_Mv_EntityInsert"

            Fin_CashFlow_Extra_Import_Code = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            Fin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Fin_TransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            ExchangeRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            ' ManualRate and ManualEquityRate are bit parameters. Their values come from text
            ' columns converted to Boolean in the loop.
            ManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            LocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            EquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)

            ManualEquityRate = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)

            xTable = dtblMvEntity
            If xTable.Rows.Count > 0 Then
                For i = 0 To xTable.Rows.Count - 1
                    Fin_CashFlow_Extra_Import_Code.Value = sFinCode
                    Fin_SubCategoryCode.Value = xTable.Rows(i).Item("Fin_SubCategoryCode")
                    Fin_TransactionHeaderCode.Value = xTable.Rows(i).Item("Fin_TransactionHeaderCode")
                    Amount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Amount"))
                    ExchangeRate.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Rate"))
                    blnManualRate = False
                    ' Only the exact text "No" gives False. Any other value, such as "Yes", gives
                    ' True and is sent as a set bit.
                    If xTable.Rows(i).Item("ManualRate") = "No" Then
                        blnManualRate = False
                    Else
                        blnManualRate = True
                    End If

                    ManualRate.Value = blnManualRate
                    LocalAmount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("LocalAmt"))
                    EquityRate.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("EquityRate"))

                    blnManualEquityRate = False
                    ' ManualEquityRate uses the same rule as ManualRate, read from its own column,
                    ' so the two flags can differ on the same row.
                    If xTable.Rows(i).Item("ManualEquityRate") = "No" Then
                        blnManualEquityRate = False
                    Else
                        blnManualEquityRate = True
                    End If

                    ManualEquityRate.Value = blnManualEquityRate

                    ' Nine parameters are passed per row, in the order the entity insert procedure
                    ' lists them.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, Fin_CashFlow_Extra_Import_Code, Fin_SubCategoryCode, _
                                              Fin_TransactionHeaderCode, Amount, ExchangeRate, ManualRate, _
                                              LocalAmount, EquityRate, ManualEquityRate)


                Next
            End If
            xTable = Nothing
        Catch ex As Exception
            pf_SaveMovementEntity = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Inserts one transfer-group row per DataTable row. Each row is identified by a debit and a
    ''' credit chart-of-accounts code instead of a sub-category and transaction header.
    ''' </summary>
    Private Function pf_SaveTrfGroup(ByRef sFinCode As String, ByRef dtblTrfGroup As DataTable, ByRef sErrorMsg As String) As Boolean
        Dim sql As String
        Dim Fin_CashFlow_Extra_Import_Code As SqlParameter
        Dim DrFin_COA_Code As SqlParameter
        Dim CrFin_COA_Code As SqlParameter
        Dim Amount As SqlParameter

        Try

            Dim i As Integer
            Dim xTable As DataTable

            pf_SaveTrfGroup = True

            sql = "Finproc_Trx_CashFlow_Extra_Import_Trf_GroupInsert"

            Fin_CashFlow_Extra_Import_Code = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            DrFin_COA_Code = New SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            CrFin_COA_Code = New SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            Amount = New SqlParameter("@Amount", SqlDbType.Decimal)

            xTable = dtblTrfGroup
            If xTable.Rows.Count > 0 Then
                For i = 0 To xTable.Rows.Count - 1
                    Fin_CashFlow_Extra_Import_Code.Value = sFinCode
                    ' The debit and credit codes are passed from the row as they stand, typed as
                    ' Int, and each row's amount is paired with that account pair.
                    DrFin_COA_Code.Value = xTable.Rows(i).Item("DrFin_COA_Code")
                    CrFin_COA_Code.Value = xTable.Rows(i).Item("CrFin_COA_Code")
                    Amount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Amount"))

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, Fin_CashFlow_Extra_Import_Code, DrFin_COA_Code, _
                                              CrFin_COA_Code, Amount)


                Next
            End If
            xTable = Nothing
        Catch ex As Exception
            pf_SaveTrfGroup = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Inserts one transfer-entity row per DataTable row. It combines the debit and credit account
    ''' columns of the transfer-group save with the rate, local amount and manual flag columns of
    ''' the movement-entity save.
    ''' </summary>
    Private Function pf_SaveTrfEntity(ByRef sFinCode As String, ByRef dtblTrfEntity As DataTable, ByRef sErrorMsg As String) As Boolean
        Dim sql As String
        Dim Fin_CashFlow_Extra_Import_Code As SqlParameter
        Dim DrFin_COA_Code As SqlParameter
        Dim CrFin_COA_Code As SqlParameter
        Dim Amount As SqlParameter
        Dim ExchangeRate As SqlParameter
        Dim LocalAmount As SqlParameter
        Dim EquityRate As SqlParameter
        Dim ManualRate, ManualEquityRate As SqlParameter

        Try

            Dim i As Integer
            Dim xTable As DataTable
            Dim blnManualRate, blnManualEquityRate As Boolean

            pf_SaveTrfEntity = True

            sql = "Finproc_Trx_CashFlow_Extra_Import_Trf_EntityInsert"

            Fin_CashFlow_Extra_Import_Code = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            DrFin_COA_Code = New SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            CrFin_COA_Code = New SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            ExchangeRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            ManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            LocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            EquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)

            ManualEquityRate = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)

            xTable = dtblTrfEntity
            If xTable.Rows.Count > 0 Then
                For i = 0 To xTable.Rows.Count - 1
                    Fin_CashFlow_Extra_Import_Code.Value = sFinCode
                    DrFin_COA_Code.Value = xTable.Rows(i).Item("DrFin_COA_Code")
                    CrFin_COA_Code.Value = xTable.Rows(i).Item("CrFin_COA_Code")
                    Amount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Amount"))
                    ExchangeRate.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Rate"))
                    blnManualRate = False
                    ' As in the movement-entity save, a ManualRate cell reading exactly "No" is
                    ' sent as False, and anything else as True.
                    If xTable.Rows(i).Item("ManualRate") = "No" Then
                        blnManualRate = False
                    Else
                        blnManualRate = True
                    End If

                    ManualRate.Value = blnManualRate
                    LocalAmount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("LocalAmt"))
                    EquityRate.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("EquityRate"))
                    blnManualEquityRate = False
                    ' ManualEquityRate follows the same "No"-only rule, independent of the
                    ' ManualRate column.
                    If xTable.Rows(i).Item("ManualEquityRate") = "No" Then
                        blnManualEquityRate = False
                    Else
                        blnManualEquityRate = True
                    End If

                    ManualEquityRate.Value = blnManualEquityRate


                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, Fin_CashFlow_Extra_Import_Code, DrFin_COA_Code, _
                                              CrFin_COA_Code, Amount, ExchangeRate, ManualRate, _
                                              LocalAmount, EquityRate, ManualEquityRate)

                Next
            End If
            xTable = Nothing
        Catch ex As Exception
            pf_SaveTrfEntity = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Inserts one manual-forex group row per DataTable row. It sends the sub-category, the amount,
    ''' the local amount and two posting flags. No transaction header or rate columns are used.
    ''' </summary>
    Private Function pf_SaveManualForexGroup(ByRef sFinCode As String, ByRef dtblManualGroup As DataTable, ByRef sErrorMsg As String) As Boolean
        Dim sql As String
        Dim Fin_CashFlow_Extra_Import_Code As SqlParameter
        Dim Fin_SubCategoryCode As SqlParameter
        Dim Amount As SqlParameter
        Dim LocalAmount As SqlParameter
        Dim EffectPostingOne, EffectPostingTwo As SqlParameter

        Try

            Dim i As Integer
            Dim xTable As DataTable

            pf_SaveManualForexGroup = True

            sql = "Finproc_Trx_CashFlow_Extra_Import_ManualForex_GroupInsert"

            Fin_CashFlow_Extra_Import_Code = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            Fin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            EffectPostingOne = New SqlParameter("@EffectPostingOne", SqlDbType.Bit)
            LocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            EffectPostingTwo = New SqlParameter("@EffectPostingTwo", SqlDbType.Bit)

            xTable = dtblManualGroup
            If xTable.Rows.Count > 0 Then
                For i = 0 To xTable.Rows.Count - 1
                    Fin_CashFlow_Extra_Import_Code.Value = sFinCode
                    Fin_SubCategoryCode.Value = xTable.Rows(i).Item("Fin_SubCategoryCode")
                    Amount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Amount"))

                    ' The flags are written straight onto the bit parameters. Exactly "No" gives
                    ' False and any other text gives True. The value is reassigned on every row,
                    ' so no earlier row's flag carries over.
                    If xTable.Rows(i).Item("EffectPostingOne") = "No" Then
                        EffectPostingOne.Value = False
                    Else
                        EffectPostingOne.Value = True
                    End If

                    LocalAmount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("LocalAmt"))

                    If xTable.Rows(i).Item("EffectPostingTwo") = "No" Then
                        EffectPostingTwo.Value = False
                    Else
                        EffectPostingTwo.Value = True
                    End If

                    ' The parameter order places EffectPostingOne between Amount and LocalAmount,
                    ' matching how the group insert procedure receives them.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, Fin_CashFlow_Extra_Import_Code, Fin_SubCategoryCode, _
                                              Amount, EffectPostingOne, LocalAmount, EffectPostingTwo)


                Next
            End If
            xTable = Nothing
        Catch ex As Exception
            pf_SaveManualForexGroup = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Inserts one manual-forex entity row per DataTable row. It has the same columns and flag
    ''' rules as the manual-forex group save, but uses the entity insert procedure.
    ''' </summary>
    Private Function pf_SaveManualForexEntity(ByRef sFinCode As String, ByRef dtblManualEntity As DataTable, ByRef sErrorMsg As String) As Boolean
        Dim sql As String
        Dim Fin_CashFlow_Extra_Import_Code As SqlParameter
        Dim Fin_SubCategoryCode As SqlParameter
        Dim Amount As SqlParameter
        Dim LocalAmount As SqlParameter
        Dim EffectPostingOne, EffectPostingTwo As SqlParameter

        Try

            Dim i As Integer
            Dim xTable As DataTable

            pf_SaveManualForexEntity = True

            sql = "Finproc_Trx_CashFlow_Extra_Import_ManualForex_EntityInsert"

            Fin_CashFlow_Extra_Import_Code = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            Fin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            EffectPostingOne = New SqlParameter("@EffectPostingOne", SqlDbType.Bit)
            LocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            EffectPostingTwo = New SqlParameter("@EffectPostingTwo", SqlDbType.Bit)

            xTable = dtblManualEntity
            If xTable.Rows.Count > 0 Then
                For i = 0 To xTable.Rows.Count - 1
                    Fin_CashFlow_Extra_Import_Code.Value = sFinCode
                    Fin_SubCategoryCode.Value = xTable.Rows(i).Item("Fin_SubCategoryCode")
                    Amount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("Amount"))

                    ' EffectPostingOne is False only for exactly "No". EffectPostingTwo below
                    ' follows the same rule from its own column.
                    If xTable.Rows(i).Item("EffectPostingOne") = "No" Then
                        EffectPostingOne.Value = False
                    Else
                        EffectPostingOne.Value = True
                    End If

                    LocalAmount.Value = clsExtended.IsDBNumberNull(xTable.Rows(i).Item("LocalAmt"))

                    If xTable.Rows(i).Item("EffectPostingTwo") = "No" Then
                        EffectPostingTwo.Value = False
                    Else
                        EffectPostingTwo.Value = True
                    End If

                    ' As in the other helpers, a failure on any row leaves earlier rows pending in
                    ' the caller's transaction until the caller rolls back.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, Fin_CashFlow_Extra_Import_Code, Fin_SubCategoryCode, _
                                              Amount, EffectPostingOne, LocalAmount, EffectPostingTwo)


                Next
            End If
            xTable = Nothing
        Catch ex As Exception
            pf_SaveManualForexEntity = False
            sErrorMsg = ex.Message
        End Try
    End Function

#End Region

#Region "Validation User Security"
    ''' <summary>
    ''' When blnIsSave is True, this asks clsData whether the current user group may save on form
    ''' "CFDataEntryBatch". Otherwise it asks about delete permission on the same form. The result
    ''' of that check is returned directly.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            Dim sFormName, sUserGroupId As String

            ' The result starts as True but is always replaced by the permission check. It stays
            ' False only if an exception is raised.
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                sFormName = "CFDataEntryBatch"
                ' UserGroupId is copied to a local before the check and copied back afterwards.
                ' Any value the check leaves in the local is kept on the class.
                sUserGroupId = UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sFormName, sUserGroupId)
                UserGroupId = sUserGroupId
            Else
                sUserGroupId = UserGroupId
                sFormName = "CFDataEntryBatch"
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sFormName, sUserGroupId)

                UserGroupId = sUserGroupId
            End If

        Catch ex As Exception
            ' Errors are passed to the shared error handler, and the method then reports the
            ' action as not allowed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region


End Class
