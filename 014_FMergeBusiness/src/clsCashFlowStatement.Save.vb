' Saves one cash-flow statement entry and its detail rows inside a single database transaction.
' gf_SaveRecord inserts when no code is given. Otherwise it first reads the stored record through
' gf_RetrieveRecord to build change remarks, deletes that record, and writes it again through the
' update procedure. After an audit-trail row and the main row are written, five detail savers run
' in a fixed order, all keyed by the code held in the main procedure's last parameter. The
' transaction commits only when every step succeeds, and any failure or exception rolls it back.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsCashFlowStatement
    Inherits clsData

    ''' <summary>
    ''' Returns True only after a commit. An early exit, such as a failed delete in update mode,
    ''' leaves the result at its default of False. The ByRef controls are only read, and sFinCode
    ''' decides the mode: empty means insert, anything else means update of that code.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, ByRef dgvTransferInOut As FMerge_DataGridViewEntry, ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, ByRef cboTransactionDesc As FMerge_LookUp, ByRef txtAmount As FMerge_NumberBox, ByRef dgvMiAcqDisp As FMerge_DataGridViewEntry, ByRef chkEditCFForexDifference As CheckBox, ByRef txtCashFlowForex As FMerge_NumberBox, ByRef sFormName As String) As Boolean
        Dim dsData As DataSet
        Dim cmdSQLParam_FinPeriodCode As SqlParameter
        Dim cmdSQLParam_GroupCode As SqlParameter
        Dim cmdSQLParam_EntityCode As SqlParameter
        Dim cmdSQLParam_SubGroupCode As SqlParameter
        Dim cmdSQLParam_SubCategoryCode As SqlParameter
        Dim cmdSQLParam_CashFlowForexEdit As SqlParameter
        Dim cmdSQLParam_CashFlowForexDifference As SqlParameter
        Dim cmdSQLParam_UserId As SqlParameter
        Dim cmdSQLParam_DoNotAllowNTFSTransfer As SqlParameter
        ' Serves as an output parameter that receives the new code in insert mode. In update mode
        ' it is replaced by an input parameter carrying the existing code. Either way its Value is
        ' what keys every detail row.
        Dim cmdSQLParam_FinCodeReturn As SqlParameter
        Dim strStoreProcedure As String
        Dim strUpdateMode As String
        Dim strRemarks As String
        ' These locals receive the stored record's previous values in update mode and feed only
        ' the change remarks. They start empty so that in insert mode, or when no stored row is
        ' found, the comparisons have a defined value.
        Dim strOldFinPeriodCode As String
        Dim strOldPeriodLabel As String
        Dim strOldCategoryLabel As String
        Dim strOldCategoryCode As String
        Dim strOldSubCategoryCode As String
        Dim strOldSubCategoryLabel As String
        Dim strOldSubGroupCode As String
        Dim strOldSubGroupLabel As String
        Dim strOldEntityCode As String
        Dim strOldEntityLabel As String
        Dim strSQL As String
        Dim strSubCategoryLabel As String
        Dim strSubCategory As String
        Dim strSubGroupCode As String
        Dim strEntityCode As String
        Dim sYear As String
        Dim sPeriod As String

        Try
            strUpdateMode = ""
            strRemarks = ""
            strOldFinPeriodCode = ""
            strOldPeriodLabel = ""
            strOldCategoryLabel = ""
            strOldCategoryCode = ""
            strOldSubCategoryCode = ""
            strOldSubCategoryLabel = ""
            strOldSubGroupCode = ""
            strOldSubGroupLabel = ""
            strOldEntityCode = ""
            strOldEntityLabel = ""
            strSubCategoryLabel = ""
            dsData = New DataSet

            'Call procedure to insert data to M_CashFlow_Main
            cmdSQLParam_FinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmdSQLParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmdSQLParam_SubGroupCode = New SqlParameter("@SubGroup_Code", SqlDbType.Int)
            cmdSQLParam_EntityCode = New SqlParameter("@Entity_Code", SqlDbType.NVarChar)
            cmdSQLParam_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar)
            cmdSQLParam_CashFlowForexEdit = New SqlParameter("@CashFlowForexEdit", SqlDbType.Bit)
            cmdSQLParam_CashFlowForexDifference = New SqlParameter("@CashFlowForexDifference", SqlDbType.Float)
            cmdSQLParam_UserId = New SqlParameter("@LoginId", SqlDbType.Int)
            cmdSQLParam_DoNotAllowNTFSTransfer = New SqlParameter("@DoNotAllowNTFSTransfer", SqlDbType.Bit)
            cmdSQLParam_FinCodeReturn = New SqlParameter("@Fin_CashFlowCodeReturn", SqlDbType.Int)

            ' The sub-category code is read once here and reused for the label lookup, for the
            ' change comparison and for the procedure parameter.
            strSubCategory = cboSubCategory.Text("Fin_SubCategoryCode")
            ' Looks up the main-category description for the chosen sub-category, scoped to the
            ' current company. Single quotes are doubled before concatenation. The result is used
            ' only as the audit-trail label.
            strSQL = "SELECT A.Description " & _
                        "FROM M_CashFlow_MainCategory A WITH (NOLOCK) " & _
                                "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) " & _
                                "ON      A.Fin_MainCategoryCode = B.Fin_MainCategoryCode" & _
                        " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_SubCategoryCode = '" & Replace(strSubCategory, "'", "''") & "'"

            ' If no table or row comes back, strSubCategoryLabel stays empty and the save goes on;
            ' the label only affects the audit entry. This lookup runs before the transaction
            ' starts.
            dsData = gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strSubCategoryLabel = .Rows(0).Item("Description")
                        End If
                    End With
                End If
            End With

            ' Every write from here on, including the delete in update mode, belongs to this
            ' transaction. Each failure path below must end in gf_RollbackTrans or gf_CommitTrans.
            gf_BeginTrans()
            ' An empty code means a new record, so the insert procedure is used and the new code
            ' comes back through the output parameter.
            If sFinCode = "" Then
                strStoreProcedure = "Finproc_Trx_CashFlow_MainInsert"
                cmdSQLParam_FinCodeReturn.Direction = ParameterDirection.Output
                cmdSQLParam_FinCodeReturn.Value = ""
                cmdSQLParam_FinCodeReturn.Value = 0
                strUpdateMode = "Insert"
            Else
                ' The old values must be read before gf_DeleteRecord further down removes the
                ' stored record, or the remarks would have nothing to compare against. Any values
                ' the lookup leaves unset stay as the empty strings assigned above.
                Call gf_RetrieveRecord(sFinCode, strOldFinPeriodCode, strOldPeriodLabel, strOldCategoryLabel, strOldCategoryCode, strOldSubCategoryCode, strOldSubCategoryLabel, strOldSubGroupCode, strOldSubGroupLabel, strOldEntityCode, strOldEntityLabel)

                ' Compares the stored period code with the selected one as strings. For example,
                ' stored "12" against selected "13" adds a remark naming the old period label and
                ' the combo's displayed text.
                If strOldFinPeriodCode <> cboPeriod.Text("Fin_Period_Code") Then
                    strRemarks = "Transaction period has been change from """ & strOldPeriodLabel & """ to """ & cboPeriod.Text & """"
                End If

                ' Each remark after the first is placed on a new line, so a change of both period
                ' and sub-category gives two lines.
                If strOldSubCategoryCode <> strSubCategory Then
                    If strRemarks <> "" Then
                        strRemarks = strRemarks & vbNewLine
                    End If
                    strRemarks = strRemarks & "Cash flow sub-category has been change from """ & strOldSubCategoryLabel & """ to """ & cboSubCategory.Text & """"
                End If

                'kalau salah satu code subgroup dan entity asal berbeza dgn code sub group dan entity baru
                '(nota : utk kes asal tak de data pun, ia tak ambik kira sebagai perubahan data)
                strSubGroupCode = "0"
                ' Both sides use "0" for "none". The stored query turns a NULL code into 0, and an
                ' empty combo leaves "0" here, so a record with no sub group saved again with an
                ' empty combo compares equal.
                strEntityCode = "0"

                If cboGroup.Text.Trim <> "" Then
                    strSubGroupCode = cboGroup.Text("FIn_Entity_Main_Code")
                End If

                If cboEntity.Text.Trim <> "" Then
                    strEntityCode = cboEntity.Text("FIn_Entity_Main_Code")
                End If

                ' Example: with stored sub group label "A", no stored entity, and "B" chosen in
                ' cboGroup, the remark becomes: Sub group "A" has change to sub group "B". Labels
                ' are appended only when non-empty, so a side with no label contributes no text.
                If strSubGroupCode <> strOldSubGroupCode Or strEntityCode <> strOldEntityCode Then
                    If strRemarks <> "" Then
                        strRemarks = strRemarks & vbNewLine
                    End If
                    If strOldSubGroupLabel <> "" Then
                        strRemarks = strRemarks & "Sub group """ & strOldSubGroupLabel & """ has change to "
                    End If
                    If strOldEntityLabel <> "" Then
                        strRemarks = strRemarks & "Entity """ & strOldEntityLabel & """ has change to "
                    End If

                    If cboGroup.Text.Trim <> "" Then
                        strRemarks = strRemarks & "sub group """ & cboGroup.Text.Trim & """"
                    End If

                    If cboEntity.Text.Trim <> "" Then
                        strRemarks = strRemarks & "entity """ & cboEntity.Text.Trim & """"
                    End If

                End If

                ' The update procedure takes the existing code as a plain input. A new parameter
                ' object replaces the output one, so later detail rows are keyed by sFinCode.
                strStoreProcedure = "Finproc_Trx_CashFlow_MainUpdate"
                cmdSQLParam_FinCodeReturn = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
                cmdSQLParam_FinCodeReturn.Value = sFinCode

                ' The existing record is deleted inside the transaction and then written again by
                ' the update procedure and the detail savers. If the delete fails, the rollback
                ' restores it and the function returns False.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    Call gf_RollbackTrans()
                    Exit Try
                End If

                strUpdateMode = "Update"
            End If

            ' The main-row parameters are filled from the controls at save time. The group code
            ' comes from gCompanyCode rather than from a control.
            cmdSQLParam_FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            cmdSQLParam_GroupCode.Value = gCompanyCode
            cmdSQLParam_SubGroupCode.Value = cboGroup.Text("FIn_Entity_Main_Code")
            cmdSQLParam_EntityCode.Value = cboEntity.Text("FIn_Entity_Main_Code")
            cmdSQLParam_SubCategoryCode.Value = strSubCategory
            cmdSQLParam_CashFlowForexEdit.Value = chkEditCFForexDifference.Checked
            ' The forex difference is sent only when the edit box is ticked. Otherwise 0 is sent,
            ' whatever txtCashFlowForex holds.
            If chkEditCFForexDifference.Checked = True Then
                cmdSQLParam_CashFlowForexDifference.Value = IsDBNumberNull(txtCashFlowForex.Text)
            Else
                cmdSQLParam_CashFlowForexDifference.Value = 0
            End If
            cmdSQLParam_UserId.Value = gLoginId
            ' This flag is passed as True on every save from this method.
            cmdSQLParam_DoNotAllowNTFSTransfer.Value = True

            sYear = ""
            sPeriod = ""
            ' Splits the chosen period code into year and period text, which are used only in the
            ' audit-trail entry below.
            gs_RetrieveFinancialYearNPeriod(cmdSQLParam_FinPeriodCode.Value, sYear, sPeriod)
            ' The audit entry is written before the main row, inside the same transaction. If it
            ' fails, nothing from this save remains, because the rollback also undoes the delete
            ' from update mode.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", cboGroup.Text.Trim, cboEntity.Text.Trim, strSubCategoryLabel, cboSubCategory.Text.Trim, sYear, sPeriod, strRemarks, strUpdateMode, True, "") = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            ' Runs the insert or update procedure chosen above. Its return value is not checked,
            ' so an error here only stops the save if it raises an exception, which the Catch
            ' handles with a rollback.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, cmdSQLParam_FinPeriodCode, cmdSQLParam_GroupCode, cmdSQLParam_SubGroupCode, cmdSQLParam_EntityCode, cmdSQLParam_SubCategoryCode, cmdSQLParam_CashFlowForexEdit, cmdSQLParam_CashFlowForexDifference, cmdSQLParam_UserId, cmdSQLParam_DoNotAllowNTFSTransfer, cmdSQLParam_FinCodeReturn)

            ' The detail savers run in order: movement, transfer, income/expenditure,
            ' acquisition/disposal, then increase/decrease. The first one that returns False stops
            ' the chain and rolls back, which also undoes rows already written by earlier savers.
            ' Commit happens only when all five return True.
            If pf_SaveMovementDetail(cmdSQLParam_FinCodeReturn.Value, dgvCashFlowMovement) = True Then
                If pf_SaveTransferDetail(cmdSQLParam_FinCodeReturn.Value, dgvTransferInOut) = True Then
                    If pf_SaveIncomeExpenditureDetail(cmdSQLParam_FinCodeReturn.Value, dgvNonCashIncome) = True Then
                        If pf_SaveMIAcqDispDetail(cmdSQLParam_FinCodeReturn.Value, dgvMiAcqDisp) = True Then
                            If pf_SaveIncreaseDecreaseDetail(cmdSQLParam_FinCodeReturn.Value, cboTransactionDesc, txtAmount) = True Then
                                Call gf_CommitTrans()
                                gf_SaveRecord = True
                            Else
                                gf_SaveRecord = False
                                Call gf_RollbackTrans()
                            End If
                        Else
                            gf_SaveRecord = False
                            Call gf_RollbackTrans()
                        End If
                    Else
                        gf_SaveRecord = False
                        Call gf_RollbackTrans()
                    End If
                Else
                    gf_SaveRecord = False
                    Call gf_RollbackTrans()
                End If
            Else
                gf_SaveRecord = False
                Call gf_RollbackTrans()
            End If

        Catch ex As Exception
            ' Any exception from the steps above lands here. The transaction is rolled back, the
            ' error is passed to the shared handler, and the result is False.
            gf_SaveRecord = False
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Inserts one movement row per grid row whose first cell is non-empty. It returns True unless
    ''' an exception occurs, in which case it reports the error and returns False so the caller
    ''' rolls back. An empty grid inserts nothing and still returns True.
    ''' </summary>
    Private Function pf_SaveMovementDetail(ByRef sFinCode As String, ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry) As Boolean
        Dim strStoreProcedure As String
        Dim cmdSQLParam_FinCode As SqlParameter
        Dim cmdSQLParam_RefCode1 As SqlParameter
        Dim cmdSQLParam_Amount As SqlParameter
        Dim cmdSQLParam_Forex_Rate As SqlParameter
        Dim cmdSQLParam_Forex_Amount As SqlParameter
        Dim iCounter As Integer

        Try
            pf_SaveMovementDetail = True

            strStoreProcedure = "Finproc_Trx_CashFlow_Details_MovementInsert"
            cmdSQLParam_FinCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            cmdSQLParam_RefCode1 = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            cmdSQLParam_Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            cmdSQLParam_Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            cmdSQLParam_Forex_Amount = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            With dgvCashFlowMovement
                If .Rows.Count > 0 Then
                    For iCounter = 0 To .Rows.Count - 1
                        ' A row with an empty first cell, such as the trailing new-entry row, is
                        ' skipped. Cells(1).Tag supplies the reference code and Cells(2) the
                        ' amount.
                        If CStr(.Rows(iCounter).Cells(0).Value) <> "" Then
                            cmdSQLParam_FinCode.Value = sFinCode
                            cmdSQLParam_RefCode1.Value = .Rows(iCounter).Cells(1).Tag
                            cmdSQLParam_Amount.Value = IsDBNumberNull(.Rows(iCounter).Cells(2).Value)
                            ' Forex rate and amount are always written as 0 for these rows.
                            cmdSQLParam_Forex_Rate.Value = 0
                            cmdSQLParam_Forex_Amount.Value = 0

                            ' The same parameter objects are refilled and passed for each row, so
                            ' each call sends only the current row's values.
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, cmdSQLParam_FinCode, cmdSQLParam_RefCode1, cmdSQLParam_Amount, cmdSQLParam_Forex_Rate, cmdSQLParam_Forex_Amount)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveMovementDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as the movement saver, but for the transfer grid. Here the reference code in
    ''' Cells(1).Tag is passed as a chart-of-accounts code to the transfer insert procedure.
    ''' </summary>
    Private Function pf_SaveTransferDetail(ByRef sFinCode As String, ByRef dgvTransferInOut As FMerge_DataGridViewEntry) As Boolean
        Dim strStoreProcedure As String
        Dim cmdSQLParam_FinCode As SqlParameter
        Dim cmdSQLParam_RefCode1 As SqlParameter
        Dim cmdSQLParam_Amount As SqlParameter
        Dim cmdSQLParam_Forex_Rate As SqlParameter
        Dim cmdSQLParam_Forex_Amount As SqlParameter
        Dim iCounter As Integer

        Try
            pf_SaveTransferDetail = True

            strStoreProcedure = "Finproc_Trx_CashFlow_Details_TransferInsert"
            cmdSQLParam_FinCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            cmdSQLParam_RefCode1 = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            cmdSQLParam_Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            cmdSQLParam_Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            cmdSQLParam_Forex_Amount = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            With dgvTransferInOut
                If .Rows.Count > 0 Then
                    For iCounter = 0 To .Rows.Count - 1
                        ' Rows with an empty first cell are skipped. Rows written before an
                        ' exception are removed by the caller's rollback, not here.
                        If CStr(.Rows(iCounter).Cells(0).Value) <> "" Then
                            cmdSQLParam_FinCode.Value = sFinCode
                            cmdSQLParam_RefCode1.Value = .Rows(iCounter).Cells(1).Tag
                            cmdSQLParam_Amount.Value = IsDBNumberNull(.Rows(iCounter).Cells(2).Value)
                            cmdSQLParam_Forex_Rate.Value = 0
                            cmdSQLParam_Forex_Amount.Value = 0

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, cmdSQLParam_FinCode, cmdSQLParam_RefCode1, cmdSQLParam_Amount, cmdSQLParam_Forex_Rate, cmdSQLParam_Forex_Amount)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveTransferDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Same row loop for the non-cash income/expenditure grid. Each kept row sends its Cells(1).Tag
    ''' as the chart-of-accounts code and its Cells(2) as the amount.
    ''' </summary>
    Private Function pf_SaveIncomeExpenditureDetail(ByRef sFinCode As String, ByRef dgvNonCashIncome As FMerge_DataGridViewEntry) As Boolean
        Dim strStoreProcedure As String
        Dim cmdSQLParam_FinCode As SqlParameter
        Dim cmdSQLParam_RefCode1 As SqlParameter
        Dim cmdSQLParam_Amount As SqlParameter
        Dim cmdSQLParam_Forex_Rate As SqlParameter
        Dim cmdSQLParam_Forex_Amount As SqlParameter
        Dim iCounter As Integer

        Try
            pf_SaveIncomeExpenditureDetail = True

            strStoreProcedure = "Finproc_Trx_CashFlow_Details_IncomeExpenditureInsert"
            cmdSQLParam_FinCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            cmdSQLParam_RefCode1 = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            cmdSQLParam_Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            cmdSQLParam_Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            cmdSQLParam_Forex_Amount = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            With dgvNonCashIncome
                If .Rows.Count > 0 Then
                    For iCounter = 0 To .Rows.Count - 1
                        If CStr(.Rows(iCounter).Cells(0).Value) <> "" Then
                            cmdSQLParam_FinCode.Value = sFinCode
                            cmdSQLParam_RefCode1.Value = .Rows(iCounter).Cells(1).Tag
                            cmdSQLParam_Amount.Value = IsDBNumberNull(.Rows(iCounter).Cells(2).Value)
                            cmdSQLParam_Forex_Rate.Value = 0
                            cmdSQLParam_Forex_Amount.Value = 0

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, cmdSQLParam_FinCode, cmdSQLParam_RefCode1, cmdSQLParam_Amount, cmdSQLParam_Forex_Rate, cmdSQLParam_Forex_Amount)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveIncomeExpenditureDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Same row loop for the acquisition/disposal grid. The reference code from Cells(1).Tag is
    ''' sent as the cash-flow extra code.
    ''' </summary>
    Private Function pf_SaveMIAcqDispDetail(ByRef sFinCode As String, ByRef dgvMiAcqDisp As FMerge_DataGridViewEntry) As Boolean
        Dim strStoreProcedure As String
        Dim cmdSQLParam_FinCode As SqlParameter
        Dim cmdSQLParam_RefCode1 As SqlParameter
        Dim cmdSQLParam_Amount As SqlParameter
        Dim cmdSQLParam_Forex_Rate As SqlParameter
        Dim cmdSQLParam_Forex_Amount As SqlParameter
        Dim iCounter As Integer

        Try
            pf_SaveMIAcqDispDetail = True

            strStoreProcedure = "Finproc_Trx_CashFlow_Details_MIAcqDispInsert"
            cmdSQLParam_FinCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            cmdSQLParam_RefCode1 = New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            cmdSQLParam_Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            cmdSQLParam_Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            cmdSQLParam_Forex_Amount = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            With dgvMiAcqDisp
                If .Rows.Count > 0 Then
                    For iCounter = 0 To .Rows.Count - 1
                        If CStr(.Rows(iCounter).Cells(0).Value) <> "" Then
                            cmdSQLParam_FinCode.Value = sFinCode
                            cmdSQLParam_RefCode1.Value = .Rows(iCounter).Cells(1).Tag
                            cmdSQLParam_Amount.Value = IsDBNumberNull(.Rows(iCounter).Cells(2).Value)
                            cmdSQLParam_Forex_Rate.Value = 0
                            cmdSQLParam_Forex_Amount.Value = 0
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, cmdSQLParam_FinCode, cmdSQLParam_RefCode1, cmdSQLParam_Amount, cmdSQLParam_Forex_Rate, cmdSQLParam_Forex_Amount)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveMIAcqDispDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Writes exactly one increase/decrease row from the transaction-description lookup and the
    ''' amount box, with no check for empty input. Unlike the other savers it is Public. It is the
    ''' last step before the caller commits.
    ''' </summary>
    Public Function pf_SaveIncreaseDecreaseDetail(ByRef sFinCode As String, ByRef cboTransactionDesc As FMerge_LookUp, ByRef txtAmount As FMerge_NumberBox) As Boolean
        Dim strStoreProcedure As String
        Dim cmdSQLParam_FinCode As SqlParameter
        Dim cmdSQLParam_RefCode1 As SqlParameter
        Dim cmdSQLParam_Amount As SqlParameter
        Dim cmdSQLParam_Forex_Rate As SqlParameter
        Dim cmdSQLParam_Forex_Amount As SqlParameter

        Try
            pf_SaveIncreaseDecreaseDetail = True

            strStoreProcedure = "Finproc_Trx_CashFlow_Details_IncreaseDecreaseInsert"
            cmdSQLParam_FinCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            cmdSQLParam_RefCode1 = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            cmdSQLParam_Amount = New SqlParameter("@Amount", SqlDbType.Decimal)
            cmdSQLParam_Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            cmdSQLParam_Forex_Amount = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            cmdSQLParam_FinCode.Value = sFinCode
            ' The transaction-header code is taken from the lookup's Fin_TransactionHeaderCode
            ' column, and the amount passes through IsDBNumberNull.
            cmdSQLParam_RefCode1.Value = cboTransactionDesc.Text("Fin_TransactionHeaderCode")
            cmdSQLParam_Amount.Value = IsDBNumberNull(txtAmount.Text)
            cmdSQLParam_Forex_Rate.Value = 0
            cmdSQLParam_Forex_Amount.Value = 0

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, cmdSQLParam_FinCode, cmdSQLParam_RefCode1, cmdSQLParam_Amount, cmdSQLParam_Forex_Rate, cmdSQLParam_Forex_Amount)

        Catch ex As Exception
            pf_SaveIncreaseDecreaseDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Fills the ByRef outputs from the stored main record for the given code, within the current
    ''' company. The caller ignores the Boolean result and relies only on these outputs. When no row
    ''' matches, the outputs keep the values they had on entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinPeriodCode As String, ByRef sFiscalPeriod As String, ByRef sMainCategoryCode As String, ByRef sMainCategory As String, ByRef sSubCategoryCode As String, ByRef sSubCategory As String, ByRef sSubGroup_Code As String, ByRef sSubGroup As String, ByRef sEntityCode As String, ByRef sEntity As String) As Boolean
        Dim strSQL As String
        Dim dsData As DataSet

        Try
            dsData = New DataSet

            ' The inner joins require the period, sub-category and main category to exist. Sub
            ' group and entity use left joins with ISNULL, so a missing code comes back as 0 and a
            ' missing description as an empty string.
            strSQL = "SELECT A.Fin_Period_Code, FiscalPeriod, D.Fin_MainCategoryCode, D.Description AS MainCategory, C.Fin_SubCategoryCode, " & _
                       "       C.Description AS SubCategory, ISNULL(A.SubGroup_Code,0) AS SubGroup_Code, ISNULL(E.Description,'') AS SubGroup, " & _
                       "       ISNULL(A.Entity_Code,0) AS Entity_Code, ISNULL(F.Description,'') AS Entity " & _
                       "FROM Trx_CashFlow_Main A WITH (NOLOCK) " & _
                       "INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                       "     INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON A.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                       "     INNER JOIN M_CashFlow_MainCategory D WITH (NOLOCK) ON C.Fin_MainCategoryCode = D.Fin_MainCategoryCode " & _
                       "     LEFT JOIN M_Entity_Details E WITH (NOLOCK) ON ISNULL(A.SubGroup_Code,0) = E.Fin_Entity_Main_Code " & _
                       "     LEFT JOIN M_Entity_Main F WITH (NOLOCK) ON ISNULL(A.Entity_Code,0) = F.Fin_Entity_Main_Code " & _
                       "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_CashFlowCode = '" & Replace(sFinCode, "'", "''") & "'"

            ' Only the first row is read. Each column is converted implicitly to the string
            ' outputs, so the numeric codes come back as text such as "0".
            dsData = gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                            sMainCategoryCode = .Rows(0).Item("Fin_MainCategoryCode")
                            sMainCategory = .Rows(0).Item("MainCategory")
                            sSubCategoryCode = .Rows(0).Item("Fin_SubCategoryCode")
                            sSubCategory = .Rows(0).Item("SubCategory")
                            sSubGroup_Code = .Rows(0).Item("SubGroup_Code")
                            sSubGroup = .Rows(0).Item("SubGroup")
                            sEntityCode = .Rows(0).Item("Entity_Code")
                            sEntity = .Rows(0).Item("Entity")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try

    End Function

End Class
