' Saves a cash flow working through SQL Server stored procedures. gf_SaveRecord inserts or updates
' the main cash flow record from the form's lookups and number boxes. It then passes the resulting
' cash flow code, in a fixed order, to the movement, transfer, income/expenditure and MIAcqDisp
' detail savers, and last to pclsCashFlowStatement. Each saver creates its SqlParameter objects
' once, loops over a DataTable or grid, and calls gf_ExecuteStoredProcedure once per row. Every
' method reports failure by returning False after handing the exception to gclsError, and
' gf_SaveRecord stops at the first saver that returns False.
Imports FMergeBusiness
Imports FMergeBusiness.clsCashFlowStatement
Imports System.Data.SqlClient

Imports FMergeBusiness.clsConnection
Imports System.Data

Partial Public Class clsWCashFlowWorking
    Inherits clsData

    ''' <summary>
    ''' Writes one MIAcqDisp row for each usable grid row. These rows are keyed by the working code
    ''' passed in, not by a cash flow code. The result is True unless an exception is raised while
    ''' reading cells or executing.
    ''' </summary>
    Private Function pf_SaveMIAcqDisp(ByRef sFin_CashFlow_Working_Code As String, _
                    ByRef dgMiAcqDisp As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            'INTRODUCE A NEW TABLE FOR EXTRA ROW
            pf_SaveMIAcqDisp = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Working_MIAcqDispInsert"
            ' The parameter objects are created once and their values are overwritten for each
            ' row, so every call carries only the current row's values.
            Dim pParam_Fin_CashFlow_Working_Code As New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim pParam_CashFlow_Extra_Code As New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgMiAcqDisp
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        ' Only rows whose Code cell has a non-blank Tag are saved. The key is read
                        ' from the Tag, not from the displayed cell value, so a row showing text
                        ' with an empty Tag is skipped.
                        If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Code").Tag) <> "" Then
                            ' The working code arrives as a string but goes into an Int parameter;
                            ' ADO.NET converts it when the command runs, so text such as "42"
                            ' works, while non-numeric text throws and lands in the Catch.
                            pParam_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            pParam_CashFlow_Extra_Code.Value = .Rows(iIndex1).Cells("Code").Tag
                            ' The amount passes through clsExtended.FormatNumber with True here,
                            ' whereas the MIPL savers use IsDBNumberNull, so keep the two paths in
                            ' mind when changing either.
                            pParam_Amount.Value = clsExtended.FormatNumber(.Rows(iIndex1).Cells("Amount").Value, True)

                            ' One stored procedure call per qualifying row; a grid with three
                            ' filled rows produces three separate executions.
                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLSelect, pParam_Fin_CashFlow_Working_Code, pParam_CashFlow_Extra_Code, pParam_Amount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a missing "Code" or "Amount" column, ends the loop, is
            ' reported with gf_ErrorHandler, and returns False to the caller.
            pf_SaveMIAcqDisp = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Saves MIPL rows broken down by subgroup, with the same loop and error pattern as
    ''' pf_SaveMIAcqDisp but with an extra SubGroupCode key per row.
    ''' </summary>
    Private Function pf_SaveMIPLGroup(ByRef sFin_CashFlow_Working_Code As String, _
                    ByRef dgCFNCIPLTop As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            'INTRODUCE A NEW TABLE FOR EXTRA ROW
            pf_SaveMIPLGroup = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Working_MIPL_GroupInsert"
            Dim pParam_Fin_CashFlow_Working_Code As New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim pParam_SubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim pParam_CashFlow_Extra_Code As New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFNCIPLTop
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        ' A row needs both the SubGroup and Code tags filled. For example,
                        ' SubGroup Tag 5 with an empty Code Tag is skipped, and so is the reverse.
                        If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("SubGroup").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Code").Tag) <> "" Then
                            pParam_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            pParam_SubGroupCode.Value = .Rows(iIndex1).Cells("SubGroup").Tag
                            pParam_CashFlow_Extra_Code.Value = .Rows(iIndex1).Cells("Code").Tag
                            ' Unlike pf_SaveMIAcqDisp, the amount here goes through IsDBNumberNull
                            ' rather than FormatNumber.
                            pParam_Amount.Value = clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Amount").Value)

                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLSelect, pParam_Fin_CashFlow_Working_Code, pParam_SubGroupCode, pParam_CashFlow_Extra_Code, pParam_Amount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveMIPLGroup = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    Private Function pf_SaveMIPLEntity(ByRef sFin_CashFlow_Working_Code As String, _
                    ByRef dgCFNCIPLBottom As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            'INTRODUCE A NEW TABLE FOR EXTRA ROW
            pf_SaveMIPLEntity = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Working_MIPL_EntityInsert"
            Dim pParam_Fin_CashFlow_Working_Code As New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim pParam_EntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pParam_CashFlow_Extra_Code As New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFNCIPLBottom
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        ' Both the Entity and Code tags must be non-blank; rows missing either are
                        ' skipped.
                        If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Entity").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Code").Tag) <> "" Then
                            pParam_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            pParam_EntityCode.Value = .Rows(iIndex1).Cells("Entity").Tag
                            pParam_CashFlow_Extra_Code.Value = .Rows(iIndex1).Cells("Code").Tag
                            pParam_Amount.Value = clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Amount").Value)

                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLSelect, pParam_Fin_CashFlow_Working_Code, pParam_EntityCode, pParam_CashFlow_Extra_Code, pParam_Amount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveMIPLEntity = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    '----------------------------------------------------------------------------------------
    'SAVE ADJUSTED FOREX MANUAL KEY IN TO NEW COLUMN
    '----------------------------------------------------------------------------------------
    Private Overloads Function gf_SaveRecord(ByRef sFinCashFlowCode As String, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                ByRef txtCashFlowForex As DrateTix.FMerge_NumberBox, _
                                ByRef txtAdjustedForex As DrateTix.FMerge_NumberBox, _
                                ByRef txtNonCashWeightedAverage As DrateTix.FMerge_NumberBox, _
                                ByRef dtblCFMv As DataTable, _
                                ByRef dtblCFTrf As DataTable, _
                                ByRef dtblNonCash As DataTable, _
                                ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, _
                                ByRef txtAmount As DrateTix.FMerge_NumberBox, _
                                ByRef dtblNCIAcqDisp As DataTable, _
                                ByRef txtAdjustedForexManual As DrateTix.FMerge_NumberBox, _
                                ByRef sFormName As String, _
                                ByRef txtAdjustedEquityForex As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ' Returns True only if the main record and all five detail steps complete. The main
            ' record must be executed first, because every detail step is keyed by the cash flow
            ' code that execution yields.
            gf_SaveRecord = True

            Dim dTotalAdjustedForex As Double
            Dim sSqlStoredProcedure As String

            'Initialize stored procedure parameters
            Dim pParam_Fin_Period_Code As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' GroupCode always comes from clsData.GroupId, not from cboGroup; cboGroup only
            ' decides the subgroup-versus-entity split below.
            Dim pParam_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pParam_SubGroup_Code As New SqlParameter("@SubGroup_Code", SqlDbType.Int)
            Dim pParam_Entity_Code As New SqlParameter("@Entity_Code", SqlDbType.NVarChar)
            Dim pParam_Fin_SubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar)
            Dim pParam_CashFlowForexEdit As New SqlParameter("@CashFlowForexEdit", SqlDbType.Bit)
            Dim pParam_CashFlowForexDifference As New SqlParameter("@CashFlowForexDifference", SqlDbType.Float)
            Dim pParam_LoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim pParam_DoNotAllowNTFSTransfer As New SqlParameter("@DoNotAllowNTFSTransfer", SqlDbType.Bit)
            ' This variable carries the cash flow code both ways. On insert it is an output filled
            ' by the procedure; on update it is replaced by an input holding the existing code.
            Dim pParam_Fin_CashFlowCodeReturn As New SqlParameter("@Fin_CashFlowCodeReturn", SqlDbType.Int)

            'Update/Insert main record
            If sFinCashFlowCode = "" Then
                sSqlStoredProcedure = "Finproc_Trx_CashFlow_MainInsert"
                ' Because the same SqlParameter object is attached to the command, ADO.NET writes
                ' the procedure's output into its Value after execution; the detail savers read
                ' the new code from there.
                pParam_Fin_CashFlowCodeReturn.Direction = ParameterDirection.Output
                pParam_Fin_CashFlowCodeReturn.Value = ""

                ' Until the insert procedure runs, the value is 0.
                pParam_Fin_CashFlowCodeReturn.Value = 0
            Else
                sSqlStoredProcedure = "Finproc_Trx_CashFlow_MainUpdate"

                ' On update the object is replaced by an input named @Fin_CashFlowCode holding the
                ' existing code. The detail savers still read .Value from this same variable, so
                ' they receive the existing code.
                pParam_Fin_CashFlowCodeReturn = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
                pParam_Fin_CashFlowCodeReturn.Value = sFinCashFlowCode

                ' Before the main update, gf_DeleteRecord is called with the existing code, False
                ' and the form name; if it returns False the method stops before anything is sent
                ' to the update procedure.
                If (pclsCashFlowStatement.gf_DeleteRecord(sFinCashFlowCode, False, sFormName) = False) Then
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' Reads the Fin_Period_Code column of the lookup's current selection.
            pParam_Fin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            pParam_GroupCode.Value = clsData.GroupId
            ' Exactly one of subgroup and entity gets a real code and the other gets 0. For
            ' example, with a group chosen, SubGroup_Code is that group's Fin_Entity_Main_Code and
            ' Entity_Code is 0; with the group blank, SubGroup_Code is 0 and the entity's code is
            ' used.
            If cboGroup.Text.Trim <> "" Then
                pParam_SubGroup_Code.Value = cboGroup.Text("Fin_Entity_Main_Code")
                pParam_Entity_Code.Value = 0
            Else
                pParam_SubGroup_Code.Value = 0
                pParam_Entity_Code.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            pParam_Fin_SubCategoryCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            dTotalAdjustedForex = 0
            'SAVE ADJUSTED FOREX MANUAL KEY IN TO NEW COLUMN
            '------------------------------------------------------------------------------------------------------------------------------------------------------------------
            dTotalAdjustedForex = clsExtended.IsDBNumberNull(txtAdjustedForex.Text) + clsExtended.IsDBNumberNull(txtAdjustedForexManual.Text) + clsExtended.IsDBNumberNull(txtAdjustedEquityForex.Text)
            ' The flag is set only when the three adjustment boxes sum to non-zero. Adjusted 50,
            ' manual 0 and equity 0 give 50, so the flag becomes True; adjusted 30 and manual -30
            ' cancel to 0, so it stays unset.
            If dTotalAdjustedForex <> 0 Then
                pParam_CashFlowForexEdit.Value = True
            End If

            ' When the total was zero the flag's Value was never assigned, so this test takes the
            ' Else branch. When it is True, all five forex boxes are summed; for example, cash
            ' flow forex 20, adjusted 50, weighted average 5 and the other two 0 give 75.
            If pParam_CashFlowForexEdit.Value = True Then

                'Sum all forex entries (for history purpose)
                pParam_CashFlowForexDifference.Value = clsExtended.IsDBNumberNull(txtCashFlowForex.Text) + clsExtended.IsDBNumberNull(txtAdjustedForex.Text) + clsExtended.IsDBNumberNull(txtNonCashWeightedAverage.Text) + clsExtended.IsDBNumberNull(txtAdjustedForexManual.Text) + clsExtended.IsDBNumberNull(txtAdjustedEquityForex.Text)
            Else
                ' Without an adjustment no difference is recorded, even if the cash flow forex or
                ' weighted average boxes hold values.
                pParam_CashFlowForexDifference.Value = 0
            End If
            'For audit trails
            pParam_LoginId.Value = clsData.LoginId
            ' Always sent as True from this method.
            pParam_DoNotAllowNTFSTransfer.Value = True
            '----------------------------------------------------------------------------------------------------------------------------------------------------
            'SAVE ADJUSTED FOREX MANUAL KEY IN TO NEW COLUMN
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, pParam_Fin_Period_Code, pParam_GroupCode, pParam_SubGroup_Code, pParam_Entity_Code, _
                                    pParam_Fin_SubCategoryCode, pParam_CashFlowForexEdit, pParam_CashFlowForexDifference, pParam_LoginId, pParam_DoNotAllowNTFSTransfer, pParam_Fin_CashFlowCodeReturn)


            ' The detail savers run in this order and each one receives the code from the main
            ' record; a False from any of them stops the remaining ones.
            If pf_SaveMovementDetail(pParam_Fin_CashFlowCodeReturn.Value, dtblCFMv) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            If pf_SaveTransferDetail(pParam_Fin_CashFlowCodeReturn.Value, dtblCFTrf) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            If pf_SaveIncomeExpenditureDetail(pParam_Fin_CashFlowCodeReturn.Value, dtblNonCash) = False Then
                gf_SaveRecord = False
                Exit Function
            End If
            ' MIAcqDisp rows saved here come from the DataTable and are keyed by the cash flow
            ' code, unlike pf_SaveMIAcqDisp above, which is keyed by the working code.
            If pf_SaveMIAcqDispDetail(pParam_Fin_CashFlowCodeReturn.Value, dtblNCIAcqDisp) = False Then
                gf_SaveRecord = False
                Exit Function
            End If
            ' The increase/decrease line is saved by pclsCashFlowStatement from the transaction
            ' lookup and amount box, as the last step.
            If pclsCashFlowStatement.pf_SaveIncreaseDecreaseDetail(pParam_Fin_CashFlowCodeReturn.Value, cboTransactionDesc, txtAmount) = False Then
                gf_SaveRecord = False
                Exit Function
            End If
        Catch ex As Exception
            ' Any exception, including one from the main procedure or from reading a lookup
            ' column, is reported once and the method returns False.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one movement detail per DataTable row, with no filtering. An empty table inserts
    ''' nothing and still returns True.
    ''' </summary>
    Private Function pf_SaveMovementDetail(ByRef sFinCashFlowCode As String, _
                                             ByRef dtblCFMv As DataTable) As Boolean
        Try
            pf_SaveMovementDetail = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Details_MovementInsert"
            Dim pParam_Fin_CashFlowCode As New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            Dim pParam_Fin_TransactionHeaderCode As New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            Dim pParam_Forex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim pParam_Forex_Amount As New SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dtblCFMv
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        pParam_Fin_CashFlowCode.Value = sFinCashFlowCode
                        ' The header code is sent exactly as stored in the row, while the amount
                        ' passes through IsDBNumberNull.
                        pParam_Fin_TransactionHeaderCode.Value = .Rows(iIndex1).Item("Fin_TransactionHeaderCode")
                        pParam_Amount.Value = clsExtended.IsDBNumberNull(.Rows(iIndex1).Item("Amount"))
                        ' The forex rate and forex amount are always sent as 0 from these detail
                        ' savers; only Amount carries a row value.
                        pParam_Forex_Rate.Value = 0
                        pParam_Forex_Amount.Value = 0

                        ' A row missing the Fin_TransactionHeaderCode or Amount column throws,
                        ' which is caught below and turns the result to False.
                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                    sSQLSelect, pParam_Fin_CashFlowCode, _
                                                    pParam_Fin_TransactionHeaderCode, pParam_Amount, _
                                                    pParam_Forex_Rate, pParam_Forex_Amount)
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveMovementDetail = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one transfer detail per row, keyed by the row's Fin_COA_Code. It has the same zero
    ''' forex fields and error handling as the movement saver.
    ''' </summary>
    Private Function pf_SaveTransferDetail(ByRef sFinCashFlowCode As String, _
                                           ByRef dtblCFTrf As DataTable) As Boolean
        Try
            pf_SaveTransferDetail = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Details_TransferInsert"
            Dim pParam_Fin_CashFlowCode As New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            Dim pParam_Fin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim pParam_Forex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim pParam_Forex_Amount As New SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dtblCFTrf
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        pParam_Fin_CashFlowCode.Value = sFinCashFlowCode
                        ' The account code is taken from the row as is; only the amount goes
                        ' through IsDBNumberNull.
                        pParam_Fin_COA_Code.Value = .Rows(iIndex1).Item("Fin_COA_Code")
                        pParam_Amount.Value = clsExtended.IsDBNumberNull(.Rows(iIndex1).Item("Amount"))
                        pParam_Forex_Rate.Value = 0
                        pParam_Forex_Amount.Value = 0

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                    sSQLSelect, pParam_Fin_CashFlowCode, _
                                                    pParam_Fin_COA_Code, pParam_Amount, _
                                                    pParam_Forex_Rate, pParam_Forex_Amount)
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveTransferDetail = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the transfer saver, but it takes rows from the non-cash table and calls the
    ''' income/expenditure insert procedure.
    ''' </summary>
    Private Function pf_SaveIncomeExpenditureDetail(ByRef sFinCashFlowCode As String, _
                                                    ByRef dtblNonCash As DataTable) As Boolean
        Try
            pf_SaveIncomeExpenditureDetail = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Details_IncomeExpenditureInsert"
            Dim pParam_Fin_CashFlowCode As New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            Dim pParam_Fin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim pParam_Forex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim pParam_Forex_Amount As New SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dtblNonCash
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        pParam_Fin_CashFlowCode.Value = sFinCashFlowCode
                        pParam_Fin_COA_Code.Value = .Rows(iIndex1).Item("Fin_COA_Code")
                        pParam_Amount.Value = clsExtended.IsDBNumberNull(.Rows(iIndex1).Item("Amount"))
                        ' Forex rate and amount are fixed at 0 here as well.
                        pParam_Forex_Rate.Value = 0
                        pParam_Forex_Amount.Value = 0

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                    sSQLSelect, pParam_Fin_CashFlowCode, _
                                                    pParam_Fin_COA_Code, pParam_Amount, _
                                                    pParam_Forex_Rate, pParam_Forex_Amount)
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveIncomeExpenditureDetail = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Inserts one MIAcqDisp detail per DataTable row, keyed by the cash flow code and the row's
    ''' Fin_CashFlow_Extra_Code. Every row is sent, with no blank-key check like the grid-based
    ''' pf_SaveMIAcqDisp has.
    ''' </summary>
    Private Function pf_SaveMIAcqDispDetail(ByRef sFinCashFlowCode As String, _
                                                    ByRef dtblNCIAcqDisp As DataTable) As Boolean
        Try
            pf_SaveMIAcqDispDetail = True

            Dim sSQLSelect As String = "Finproc_Trx_CashFlow_Details_MIAcqDispInsert"
            Dim pParam_Fin_CashFlowCode As New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            Dim pParam_CashFlow_ExtraCode As New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            Dim pParam_Forex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim pParam_Forex_Amount As New SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            Dim pParam_Amount As New SqlParameter("@Amount", SqlDbType.Decimal)

            With dtblNCIAcqDisp
                If .Rows.Count > 0 Then

                    For iIndex1 As Integer = 0 To .Rows.Count - 1 Step 1
                        pParam_Fin_CashFlowCode.Value = sFinCashFlowCode
                        ' The table must have a Fin_CashFlow_Extra_Code column; if it does not,
                        ' the exception returns False and gf_SaveRecord stops before the
                        ' increase/decrease step.
                        pParam_CashFlow_ExtraCode.Value = .Rows(iIndex1).Item("Fin_CashFlow_Extra_Code")
                        pParam_Amount.Value = clsExtended.IsDBNumberNull(.Rows(iIndex1).Item("Amount"))
                        pParam_Forex_Rate.Value = 0
                        pParam_Forex_Amount.Value = 0

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                    sSQLSelect, pParam_Fin_CashFlowCode, _
                                                    pParam_CashFlow_ExtraCode, pParam_Amount, _
                                                    pParam_Forex_Rate, pParam_Forex_Amount)
                    Next
                End If
            End With
        Catch ex As Exception
            ' The failure is reported through gf_ErrorHandler, and the False result stops
            ' gf_SaveRecord at this step.
            pf_SaveMIAcqDispDetail = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
End Class
