' Saves cash-flow template rows and their detail rows to the database in one transaction, and
' checks whether the current user group may run the batch-process form. gf_SaveRecord walks the
' main template table and picks an insert or update stored procedure for each row. It writes an
' audit trail entry, runs the procedure, and passes the resulting template code and the row's
' subcategory to five detail savers. Each detail saver selects the rows of its own table that
' share that Fin_SubCategoryCode and calls one insert procedure per row. The detail savers never
' commit or roll back; they report failure through False and sErrorMsg, and gf_SaveRecord then
' rolls back the whole transaction.
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsErrors
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsBusinessProcess
Imports System.Windows.Forms
Imports FMergeBusiness.clsLog
Imports DrateTix

Partial Public Class clsAutomationCFTemplate
    Inherits clsData

#Region "Declaration"

#End Region

    ''' <summary>
    ''' Returns True only when every main row and all its details were written and the commit was
    ''' reached. Any False from a step, or any exception, rolls the transaction back and returns
    ''' False. An empty main table still begins and commits a transaction with no writes and returns
    ''' True.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblCFTemplateMain As DataTable, ByRef dtblMovement As DataTable, _
                                   ByRef dtblTransfer As DataTable, ByRef dtblNonCash As DataTable, _
                                   ByRef dtblNCIAcq As DataTable, ByRef dtblWorkCapital As DataTable, _
                                   ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                   ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                   ByRef sErrorMsg As String) As Boolean
        Try
            ' The result starts True and becomes False only through the early returns or the Catch
            ' block, so reaching the commit leaves it True.
            gf_SaveRecord = True
            Dim paraFin_CashFlowTemplateCode As SqlClient.SqlParameter
            Dim paraCFTemplateCode As SqlClient.SqlParameter
            Dim paraEntity As SqlClient.SqlParameter
            Dim paraSubGroupCode As SqlClient.SqlParameter
            Dim paraFin_CashFlowTemplateCodeOutput As SqlClient.SqlParameter
            Dim paraFin_SubCategoryCode As SqlClient.SqlParameter
            Dim paraGroupCode As SqlClient.SqlParameter
            Dim paraDesc As SqlClient.SqlParameter
            Dim paraLoginId As SqlClient.SqlParameter

            Dim sMode As String = ""
            Dim sNotes As String = ""
            Dim sOldCode As String = ""
            Dim sNewControl As String = "0"
            Dim sEntityCode As String = "0"
            Dim sFinCashFlowTemplateCode As String
            Dim sProcedureName As String

            ' Blank lookup text leaves the code at "0"; for example, with no group chosen,
            ' @SubGroup_Code gets "0" rather than an empty string. Both codes are read once,
            ' before the loop, so every main row is saved with the same subgroup and entity.
            If cboGroup.Text.Trim <> "" Then
                sNewControl = cboGroup.Text("Fin_Entity_Main_Code")
            End If
            If cboEntity.Text.Trim <> "" Then
                sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            'Initialise parameter
            paraFin_CashFlowTemplateCode = New SqlClient.SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            ' The parameter objects are created once and reused for every main row. Each iteration
            ' overwrites their values before its procedure call.
            paraCFTemplateCode = New SqlClient.SqlParameter("@CashFlow_Template_Code", SqlDbType.NVarChar, 20)
            paraGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paraSubGroupCode = New SqlClient.SqlParameter("@SubGroup_Code", SqlDbType.Int)
            paraEntity = New SqlClient.SqlParameter("@Entity_Code", SqlDbType.NVarChar)
            paraFin_SubCategoryCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar)
            paraDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            paraLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ' Carries the template code to the detail savers. On insert the stored procedure fills
            ' it as an output value; on update it is preset to the existing code.
            paraFin_CashFlowTemplateCodeOutput = New SqlClient.SqlParameter("@Fin_CashFlow_Template_CodeReturn", SqlDbType.Int)

            'Begin Transaction
            gf_BeginTrans()

            ' Everything from here to the commit runs inside the single transaction, so a failure
            ' on a later row also undoes the rows already saved.
            With dtblCFTemplateMain
                If .Rows.Count > 0 Then
                    For iIndex As Integer = 0 To .Rows.Count - 1

                        ' An empty Fin_CashFlow_Template_Code marks a new row to insert; any other
                        ' value is the key of an existing template to update.
                        sFinCashFlowTemplateCode = .Rows(iIndex)("Fin_CashFlow_Template_Code")
                        ' Reset for each row so that a rename note from the previous row is not
                        ' written into this row's audit entry.
                        sNotes = ""
                        If sFinCashFlowTemplateCode = "" Then 'insert
                            sProcedureName = "Finproc_Trx_CashFlow_TemplateMainInsert"
                            'initialise parameter

                            paraFin_CashFlowTemplateCode.Value = 0
                            ' Direction is set to Output only on this path, and the IIf in the
                            ' procedure call passes this parameter only when inserting. Resetting
                            ' Value to 0 keeps the previous row's generated code from carrying
                            ' over.
                            paraFin_CashFlowTemplateCodeOutput.Direction = ParameterDirection.Output
                            paraFin_CashFlowTemplateCodeOutput.Value = 0  'Reinitialise
                            sMode = "Insert"
                        Else                          'update
                            ' Fetches the stored code so that a rename can be recorded in the
                            ' audit trail. For example, stored "CF01" and row Code "CF02" produce
                            ' the note: Code has been change from "CF01" to "CF02".
                            sOldCode = pclsCashFlowTemplate.gf_RetrieveRecord(sFinCashFlowTemplateCode)
                            If sOldCode <> .Rows(iIndex)("Code") Then
                                sNotes = "Code has been change from """ & sOldCode & """" & " to " & """" & .Rows(iIndex)("Code") & """"c
                            End If

                            sProcedureName = "Finproc_Trx_CashFlow_TemplateMainUpdate"
                            paraFin_CashFlowTemplateCode.Value = sFinCashFlowTemplateCode
                            ' Preset so the detail savers below receive the existing key, because
                            ' no output parameter is passed to the update procedure.
                            paraFin_CashFlowTemplateCodeOutput.Value = sFinCashFlowTemplateCode

                            ' Runs before the update procedure and the detail inserts. A False
                            ' result rolls back everything done so far in this save and ends it
                            ' with False.
                            If Not pclsCashFlowTemplate.gf_DeleteRecord(sFinCashFlowTemplateCode, False, "Trx_CashFlow_Template") Then
                                gf_RollbackTrans()
                                Return False
                            End If

                            sMode = "Update"
                        End If

                        paraCFTemplateCode.Value = .Rows(iIndex)("Code")
                        ' GroupId and LoginId come from the class state, not from the row, so they
                        ' are the same for every main row.
                        paraGroupCode.Value = GroupId
                        paraSubGroupCode.Value = sNewControl
                        paraEntity.Value = sEntityCode
                        paraFin_SubCategoryCode.Value = .Rows(iIndex)("Fin_SubCategoryCode")
                        paraDesc.Value = .Rows(iIndex)("Description")
                        paraLoginId.Value = LoginId

                        ' The audit entry is written before the stored procedure runs. It is keyed
                        ' by the row's Code and carries the rename note and the Insert or Update
                        ' mode. If it fails, nothing more is saved and the transaction is rolled
                        ' back.
                        If Not gf_AuditTrialInsert("Trx_CashFlow_Template", "", "", "", paraCFTemplateCode.Value, "", "", "", "", "", "", "", "", _
                                                  sNotes, sMode, True, "") Then
                            gf_RollbackTrans()
                            Return False
                        End If

                        'this method is use to process data to database (include insert & update rule)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, _
                                              paraFin_CashFlowTemplateCode, paraCFTemplateCode, _
                                              paraGroupCode, paraSubGroupCode, paraEntity, paraFin_SubCategoryCode, paraDesc, _
                                              paraLoginId, IIf(sFinCashFlowTemplateCode = "", _
                                              paraFin_CashFlowTemplateCodeOutput, Nothing))

                        ' The five detail savers run in a fixed order with the same template code
                        ' and subcategory. The first False stops the loop, rolls back and leaves
                        ' that saver's message in sErrorMsg. Detail rows are matched by
                        ' subcategory only, so main rows that share a Fin_SubCategoryCode each
                        ' receive the same detail rows.
                        If Not pf_SaveMovementDetail(paraFin_CashFlowTemplateCodeOutput.Value, dtblMovement, paraFin_SubCategoryCode.Value, sErrorMsg) Then
                            gf_RollbackTrans()
                            Return False
                        End If

                        If Not pf_SaveTransferDetail(paraFin_CashFlowTemplateCodeOutput.Value, dtblTransfer, paraFin_SubCategoryCode.Value, sErrorMsg) Then
                            gf_RollbackTrans()
                            Return False
                        End If

                        ' dtblNonCash rows go to the income/expenditure procedure, and
                        ' dtblWorkCapital rows below go to the increase/decrease procedure. The
                        ' table names differ from the method names, so keep each pair together
                        ' when editing.
                        If Not pf_SaveIncomeExpenditureDetail(paraFin_CashFlowTemplateCodeOutput.Value, dtblNonCash, paraFin_SubCategoryCode.Value, sErrorMsg) Then
                            gf_RollbackTrans()
                            Return False
                        End If

                        If Not pf_SaveMIAcqDispDetail(paraFin_CashFlowTemplateCodeOutput.Value, dtblNCIAcq, paraFin_SubCategoryCode.Value, sErrorMsg) Then
                            gf_RollbackTrans()
                            Return False
                        End If

                        If Not pf_SaveIncreaseDecreaseDetail(paraFin_CashFlowTemplateCodeOutput.Value, dtblWorkCapital, paraFin_SubCategoryCode.Value, sErrorMsg) Then
                            gf_RollbackTrans()
                            Return False
                        End If
                    Next

                End If

            End With
            'commit the data into the database
            gf_CommitTrans()
        Catch ex As Exception
            ' Any exception from the loop or the commit rolls back the transaction and returns the
            ' exception message through sErrorMsg.
            gf_SaveRecord = False
            gf_RollbackTrans()
            sErrorMsg = ex.Message
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one movement detail for each row of dtblMovement whose Fin_SubCategoryCode matches,
    ''' linking it to the given template code. An empty table or no matching rows inserts nothing
    ''' and returns True. It has no transaction handling of its own and relies on its caller to roll
    ''' back when it returns False.
    ''' </summary>
    Private Function pf_SaveMovementDetail(ByRef sFinTemplateCode As String, ByRef dtblMovement As DataTable, _
                                           ByRef sFinSubCategoryCode As String, _
                                           ByRef sErrorMsg As String) As Boolean
        Try
            Dim paraFinTemplate As SqlClient.SqlParameter
            Dim paraTransactionHeaderCode As SqlClient.SqlParameter
            Dim paraAmount As SqlClient.SqlParameter
            Dim sSQL As String
            Dim drDetail() As DataRow

            pf_SaveMovementDetail = True

            ' ------------------------------------- Save detail ----------------------------------
            sSQL = "Finproc_Trx_CashFlow_TemplateDetails_MovementInsert"

            'initialise parameter
            paraFinTemplate = New SqlClient.SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            paraTransactionHeaderCode = New SqlClient.SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            paraAmount = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblMovement.Rows.Count > 0 Then
                ' Single quotes are doubled for DataTable.Select filter syntax; for example, a
                ' subcategory A'1 becomes 'A''1' and does not break the expression.
                drDetail = dtblMovement.Select("Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'")
                If drDetail.Length > 0 Then
                    For iIndex As Integer = 0 To drDetail.Length - 1
                        ' The same three parameter objects serve every matching row. Each call
                        ' overwrites their values, and the amount is bound only after passing
                        ' through IsDBNumberNull.
                        paraFinTemplate.Value = sFinTemplateCode
                        paraTransactionHeaderCode.Value = drDetail(iIndex)("Fin_TransactionHeaderCode")
                        paraAmount.Value = IsDBNumberNull(drDetail(iIndex)("Amount"))

                        'this method is use to process data to database (include insert & update rule)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                              paraFinTemplate, paraTransactionHeaderCode, _
                                              paraAmount)
                    Next
                End If
            End If

        Catch ex As Exception
            ' Errors are caught here rather than rethrown, so the caller sees only False and the
            ' message in sErrorMsg.
            pf_SaveMovementDetail = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as the movement saver, but each matching transfer row supplies a
    ''' Fin_COA_Code and an Amount to the transfer insert procedure.
    ''' </summary>
    Private Function pf_SaveTransferDetail(ByRef sFinTemplateCode As String, ByRef dtblTransfer As DataTable, _
                                           ByRef sFinSubCategoryCode As String, _
                                           ByRef sErrorMsg As String) As Boolean
        Try
            Dim paraFinTemplate As SqlClient.SqlParameter
            Dim paraFinCOACode As SqlClient.SqlParameter
            Dim paraAmount As SqlClient.SqlParameter
            Dim sSQL As String
            Dim drDetail() As DataRow

            pf_SaveTransferDetail = True

            ' ------------------------------------- Save detail ----------------------------------
            sSQL = "Finproc_Trx_CashFlow_TemplateDetails_TransferInsert"

            'initialise parameter
            paraFinTemplate = New SqlClient.SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            paraFinCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paraAmount = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblTransfer.Rows.Count > 0 Then
                drDetail = dtblTransfer.Select("Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'")
                If drDetail.Length > 0 Then
                    For iIndex As Integer = 0 To drDetail.Length - 1
                        paraFinTemplate.Value = sFinTemplateCode
                        paraFinCOACode.Value = drDetail(iIndex)("Fin_COA_Code")
                        paraAmount.Value = IsDBNumberNull(drDetail(iIndex)("Amount"))

                        'this method is use to process data to database (include insert & update rule)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                              paraFinTemplate, paraFinCOACode, _
                                              paraAmount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SaveTransferDetail = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern for dtblNonCash rows: each match inserts its Fin_COA_Code and
    ''' Amount through the income/expenditure procedure, and an exception returns False with the
    ''' message.
    ''' </summary>
    Private Function pf_SaveIncomeExpenditureDetail(ByRef sFinTemplateCode As String, ByRef dtblNonCash As DataTable, _
                                                    ByRef sFinSubCategoryCode As String, _
                                                    ByRef sErrorMsg As String) As Boolean
        Try
            Dim paraFinTemplate As SqlClient.SqlParameter
            Dim paraFinCOACode As SqlClient.SqlParameter
            Dim paraAmount As SqlClient.SqlParameter
            Dim sSQL As String
            Dim drDetail() As DataRow

            pf_SaveIncomeExpenditureDetail = True

            ' ------------------------------------- Save detail ----------------------------------
            sSQL = "Finproc_Trx_CashFlow_TemplateDetails_IncomeExpenditureInsert"

            'initialise parameter
            paraFinTemplate = New SqlClient.SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            paraFinCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paraAmount = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblNonCash.Rows.Count > 0 Then
                drDetail = dtblNonCash.Select("Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'")
                If drDetail.Length > 0 Then
                    For iIndex As Integer = 0 To drDetail.Length - 1
                        paraFinTemplate.Value = sFinTemplateCode
                        paraFinCOACode.Value = drDetail(iIndex)("Fin_COA_Code")
                        paraAmount.Value = IsDBNumberNull(drDetail(iIndex)("Amount"))

                        'this method is use to process data to database (include insert & update rule)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                              paraFinTemplate, paraFinCOACode, _
                                              paraAmount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SaveIncomeExpenditureDetail = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern for dtblNCIAcq rows, except that each row is keyed by
    ''' Fin_CashFlow_Extra_Code rather than an account or transaction header code.
    ''' </summary>
    Private Function pf_SaveMIAcqDispDetail(ByRef sFinTemplateCode As String, ByRef dtblNCIAcq As DataTable, _
                                            ByRef sFinSubCategoryCode As String, _
                                            ByRef sErrorMsg As String) As Boolean
        Try
            Dim paraFinTemplate As SqlClient.SqlParameter
            Dim paraFinExtraCode As SqlClient.SqlParameter
            Dim paraAmount As SqlClient.SqlParameter
            Dim sSQL As String
            Dim drDetail() As DataRow

            pf_SaveMIAcqDispDetail = True

            ' ------------------------------------- Save detail ----------------------------------
            sSQL = "Finproc_Trx_CashFlow_TemplateDetails_MIAcqDispInsert"

            'initialise parameter
            paraFinTemplate = New SqlClient.SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            paraFinExtraCode = New SqlClient.SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            paraAmount = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblNCIAcq.Rows.Count > 0 Then
                drDetail = dtblNCIAcq.Select("Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'")
                If drDetail.Length > 0 Then
                    For iIndex As Integer = 0 To drDetail.Length - 1
                        paraFinTemplate.Value = sFinTemplateCode
                        paraFinExtraCode.Value = drDetail(iIndex)("Fin_CashFlow_Extra_Code")
                        paraAmount.Value = IsDBNumberNull(drDetail(iIndex)("Amount"))

                        'this method is use to process data to database (include insert & update rule)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                              paraFinTemplate, paraFinExtraCode, _
                                              paraAmount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SaveMIAcqDispDetail = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other detail savers, this one binds no amount: each matching working-capital row
    ''' contributes only its Fin_TransactionHeaderCode to the increase/decrease procedure.
    ''' </summary>
    Private Function pf_SaveIncreaseDecreaseDetail(ByRef sFinTemplateCode As String, ByRef dtblWorkCapital As DataTable, _
                                                   ByRef sFinSubCategoryCode As String, _
                                                   ByRef sErrorMsg As String) As Boolean
        Try
            Dim paraFinTemplate As SqlClient.SqlParameter
            Dim paraFinTransactionCode As SqlClient.SqlParameter
            Dim sSQL As String
            Dim drDetail() As DataRow

            pf_SaveIncreaseDecreaseDetail = True

            ' ------------------------------------- Save detail ----------------------------------
            sSQL = "Finproc_Trx_CashFlow_TemplateDetails_IncreaseDecreaseInsert"

            'initialise parameter
            paraFinTemplate = New SqlClient.SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            paraFinTransactionCode = New SqlClient.SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)

            If dtblWorkCapital.Rows.Count > 0 Then
                drDetail = dtblWorkCapital.Select("Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'")
                If drDetail.Length > 0 Then
                    For iIndex As Integer = 0 To drDetail.Length - 1
                        paraFinTemplate.Value = sFinTemplateCode
                        paraFinTransactionCode.Value = drDetail(iIndex)("Fin_TransactionHeaderCode")

                        'this method is use to process data to database (include insert & update rule)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                              paraFinTemplate, paraFinTransactionCode)
                    Next
                End If
            End If

        Catch ex As Exception
            ' As in the other savers, a failure returns False and the message, and the caller
            ' performs the rollback.
            pf_SaveIncreaseDecreaseDetail = False
            sErrorMsg = ex.Message
        End Try
    End Function

#Region "Form Function"
    ''' <summary>
    ''' Returns whether the current UserGroupId may run the form keyed "ImpExpCFTemplate", as
    ''' decided by gf_ValidateAllowProcessForm. Any exception is passed to the shared error handler
    ''' with False, and the result becomes False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExpCFTemplate", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

End Class
