' Copies rows from an imported DataSet into the database by running insert stored procedures one
' row at a time, and returns False as soon as one fails. For XBRL batches, gf_XBRLTranxBatchMain
' stores the main and detail tables in class-level DataTable fields and inserts each main row. It
' then hands the key written to the output parameter to gf_XBRLTranxBatchDetail, which inserts the
' matching detail rows under that new key. gf_XBRLTranxBatchDetail reads the detail table from the
' field that the main method fills, so it depends on being called from there after that
' assignment. gf_InvTELNODORSetup inserts setup rows in two passes, unlinked rows first and linked
' rows after, and records each returned key on its source row.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

#Region "Table reference"

#End Region

#Region "XBRL data"
    'Insert XBRL Tranx Header Table
    Private Function gf_XBRLTranxBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim lRowTranxBatch As DataRow
        Dim pstrStoredProcedureName As String
        Dim pintCounter As Integer

        Dim GroupCodeParam As SqlParameter
        Dim DefaultDirectoryParam As SqlParameter
        Dim BatchNameParam As SqlParameter
        Dim Fin_XBRL_Set_CodeParam As SqlParameter
        Dim PrecedingYrParam As SqlParameter
        Dim FinancialPositionParam As SqlParameter
        Dim IncomeStatementParam As SqlParameter
        Dim SOCIParam As SqlParameter
        Dim SoCFParam As SqlParameter
        Dim SOCIEParam As SqlParameter
        Dim NotesParam As SqlParameter
        Dim LoginIdParam As SqlParameter
        Dim Fin_XBRL_TranxBatch_ReturnCodeParam As SqlParameter

        Try
            ' The result starts True and is set False only by a failed insert, a failed detail
            ' step or an exception, so a main table with no rows returns True without calling the
            ' database.
            gf_XBRLTranxBatchMain = True
            pstrStoredProcedureName = "Finproc_Trx_XBRL_Tranx_Batch_MainInsert"

            With lDataset
                ' With no tables at all, both fields keep whatever they held before. A table name
                ' that is not found gives IndexOf -1, and indexing with -1 throws, which the Catch
                ' turns into a False result.
                If .Tables.Count > 0 Then
                    dtTrxXBRLTranxBatchMain = .Tables(.Tables.IndexOf("Trx_XBRL_Tranx_Batch_Main"))
                    ' The detail table goes into a field instead of being passed as an argument
                    ' because gf_XBRLTranxBatchDetail reads it from that field.
                    dtTrxXBRLTranxBatchDetail = .Tables(.Tables.IndexOf("Trx_XBRL_Tranx_Batch_Detail"))
                End If
            End With

            'Input Parameter
            GroupCodeParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The parameter objects are built once and reused for every row, and each iteration
            ' reassigns every Value before the call, so no row's values carry over to the next.
            DefaultDirectoryParam = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            BatchNameParam = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Fin_XBRL_Set_CodeParam = New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            PrecedingYrParam = New SqlParameter("@PrecedingYr", SqlDbType.Bit)
            FinancialPositionParam = New SqlParameter("@FinancialPosition", SqlDbType.Bit)
            IncomeStatementParam = New SqlParameter("@IncomeStatement", SqlDbType.Bit)
            SOCIParam = New SqlParameter("@SOCI", SqlDbType.Bit)
            SoCFParam = New SqlParameter("@SoCF", SqlDbType.Bit)
            SOCIEParam = New SqlParameter("@SOCIE", SqlDbType.Bit)
            NotesParam = New SqlParameter("@Notes", SqlDbType.Bit)
            LoginIdParam = New SqlParameter("@LoginId", SqlDbType.Int)
            'Return Value
            Fin_XBRL_TranxBatch_ReturnCodeParam = New SqlParameter("@Fin_XBRL_TranxBatch_ReturnCode", SqlDbType.Int)

            With dtTrxXBRLTranxBatchMain
                If .Rows.Count > 0 Then
                    For pintCounter = 0 To .Rows.Count - 1
                        lRowTranxBatch = .Rows(pintCounter)

                        ' Group and login come from gCompanyCode and gLoginId, not from the row,
                        ' so every batch inserted in one call gets the same two values.
                        GroupCodeParam.Value = gCompanyCode
                        DefaultDirectoryParam.Value = IsDBStrNull(lRowTranxBatch("DefaultDirectory"))
                        BatchNameParam.Value = IsDBStrNull(lRowTranxBatch("BatchName"))
                        ' Unlike the directory and batch name, the set code is not sent as read;
                        ' it is passed through pf_XBRLSetCode first.
                        Fin_XBRL_Set_CodeParam.Value = pf_XBRLSetCode(IsDBStrNull(lRowTranxBatch("Fin_XBRL_Set_Code")))
                        ' The seven flag columns are copied as raw column values, so a DBNull in
                        ' the row is sent to the procedure as SQL NULL.
                        PrecedingYrParam.Value = lRowTranxBatch("PrecedingYr")
                        FinancialPositionParam.Value = lRowTranxBatch("FinancialPosition")
                        IncomeStatementParam.Value = lRowTranxBatch("IncomeStatement")
                        SOCIParam.Value = lRowTranxBatch("SOCI")
                        SoCFParam.Value = lRowTranxBatch("SoCF")
                        SOCIEParam.Value = lRowTranxBatch("SOCIE")
                        NotesParam.Value = lRowTranxBatch("Notes")
                        LoginIdParam.Value = gLoginId
                        'Return Value
                        Fin_XBRL_TranxBatch_ReturnCodeParam.Direction = ParameterDirection.Output
                        ' A result of 0 from gf_ExecuteStoredProcedure counts as failure and stops
                        ' the loop at this row; nothing in this method undoes rows inserted by
                        ' earlier iterations.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, pstrStoredProcedureName, New SqlClient.SqlParameter() _
                                                   {GroupCodeParam, DefaultDirectoryParam, BatchNameParam, _
                                                    Fin_XBRL_Set_CodeParam, PrecedingYrParam, FinancialPositionParam, _
                                                    IncomeStatementParam, SOCIParam, SoCFParam, SOCIEParam, _
                                                    NotesParam, LoginIdParam, Fin_XBRL_TranxBatch_ReturnCodeParam}) = 0 Then
                            gf_XBRLTranxBatchMain = False
                            Exit Function
                        End If

                        'Detail
                        If gf_XBRLTranxBatchDetail(IsDBStrNull(lRowTranxBatch("Fin_XBRL_TranxBatch_Code")), Fin_XBRL_TranxBatch_ReturnCodeParam.Value) = False Then
                            ' A failed detail step also ends the loop, so later main rows are not
                            ' attempted, and detail rows that went in before the failure are not
                            ' removed here.
                            gf_XBRLTranxBatchMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception, such as a missing column or a failed conversion of the returned key
            ' to String, ends with False after the error is passed to gf_ErrorHandler.
            gf_XBRLTranxBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    'Insert XBRL Tranx Detail Table
    Private Function gf_XBRLTranxBatchDetail(ByRef sFin_XBRL_TranxBatch_Code As String, ByRef sFin_XBRL_TranxBatch_ReturnCode As String) As Boolean
        Dim lRowTranxBatchDetail() As DataRow
        Dim pstrStoredProcedureName As String
        Dim pintCounter As Integer

        Dim Fin_XBRL_TranxBatch_CodeParam As SqlParameter
        Dim EntityCodeParam As SqlParameter
        Dim IsGroupParam As SqlParameter
        Dim LevelOfRoundingParam As SqlParameter
        Dim FileNameParam As SqlParameter

        Try
            ' The result starts True, so a batch code with no matching detail rows succeeds
            ' without any insert.
            gf_XBRLTranxBatchDetail = True
            pstrStoredProcedureName = "Finproc_Trx_XBRL_Tranx_Batch_DetailInsert"

            'Input Parameter
            Fin_XBRL_TranxBatch_CodeParam = New SqlParameter("@Fin_XBRL_TranxBatch_Code", SqlDbType.Int)
            EntityCodeParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            IsGroupParam = New SqlParameter("@IsGroup", SqlDbType.Bit)
            LevelOfRoundingParam = New SqlParameter("@LevelOfRounding", SqlDbType.Int)
            FileNameParam = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' Rows are chosen by the batch code from the source file, matched against the detail
            ' table stored in the field by gf_XBRLTranxBatchMain. The code is written into the
            ' filter text as a quoted literal.
            lRowTranxBatchDetail = dtTrxXBRLTranxBatchDetail.Select("Fin_XBRL_TranxBatch_Code = '" & sFin_XBRL_TranxBatch_Code & "'")

            If lRowTranxBatchDetail.Length > 0 Then
                For pintCounter = 0 To lRowTranxBatchDetail.Length - 1
                    ' Every detail row gets the same parent key, the value returned by the main
                    ' insert, not the source code used in the filter.
                    Fin_XBRL_TranxBatch_CodeParam.Value = sFin_XBRL_TranxBatch_ReturnCode
                    ' EntityCode goes through IsDBNumberNothing and then pf_EntityCodeTrans.
                    ' IsGroup and LevelOfRounding are copied raw, so a DBNull in either is sent as
                    ' SQL NULL.
                    EntityCodeParam.Value = pf_EntityCodeTrans(IsDBNumberNothing(lRowTranxBatchDetail(pintCounter)("EntityCode")))
                    IsGroupParam.Value = lRowTranxBatchDetail(pintCounter)("IsGroup")
                    LevelOfRoundingParam.Value = lRowTranxBatchDetail(pintCounter)("LevelOfRounding")
                    FileNameParam.Value = IsDBStrNull(lRowTranxBatchDetail(pintCounter)("FileName"))

                    ' A zero result stops at this detail row and returns False to
                    ' gf_XBRLTranxBatchMain, which then stops as well.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, pstrStoredProcedureName, New SqlClient.SqlParameter() _
                                               {Fin_XBRL_TranxBatch_CodeParam, EntityCodeParam, IsGroupParam, _
                                                LevelOfRoundingParam, FileNameParam}) = 0 Then
                        gf_XBRLTranxBatchDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            ' Exceptions are reported here and turned into False, so the caller's own Catch never
            ' sees them and acts only on the returned value.
            gf_XBRLTranxBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Captures all nine setup tables into fields, but only writes M_InvTELNODORSetup_Main. It returns
    ''' False on the first failed insert, and nothing here undoes rows already inserted.
    ''' </summary>
    Private Function gf_InvTELNODORSetup(ByRef lDataSet As DataSet) As Boolean
        Dim pintCounter As Integer
        Dim pstrStoredProcedureName As String

        Dim pRowMainSetupMain() As DataRow
        Dim pRowMainSetupExtra() As DataRow

        Dim CodeParam As SqlParameter
        Dim DescriptionParam As SqlParameter
        Dim GroupCodeParam As SqlParameter
        Dim Fin_Period_CodeParam As SqlParameter
        Dim SellingEntityCodeParam As SqlParameter
        Dim BuyingEntityCodeParam As SqlParameter
        Dim InvestingCoParam As SqlParameter
        Dim Fin_LinkInvTELNODORSetupCodeParam As SqlParameter
        Dim IsAssociateParam As SqlParameter
        Dim CompletedProjParam As SqlParameter
        Dim Fin_InvTELNODORSetupCodeReturnParam As SqlParameter

        Try
            gf_InvTELNODORSetup = True
            pstrStoredProcedureName = "Finproc_M_InvTELNODORSetup_MainInsert"

            With lDataSet
                If .Tables.Count > 0 Then
                    ' A table name missing from the DataSet makes IndexOf return -1 and the
                    ' indexer throw, which ends the method with False before any insert runs.
                    dtMInvTELNODORSetupMain = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_Main"))
                    dtMInvTELNODORSetupExtra = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_Extra"))
                    dtMInvTELNODORSetupTranx = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_Tranx"))
                    dtMInvTELNODORSetupSales = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_Sales"))
                    dtMInvTELNODORSetupCosts = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_Costs"))
                    dtMInvTELNODORSetupUnrealProf = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_UnrealProf"))
                    dtMInvTELNODORSetupDTA = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_DTA"))
                    dtTrxInvTELNODORMonthlyNCI = .Tables(.Tables.IndexOf("Trx_InvTELNODOR_Monthly_NCI"))
                    dtMInvTELNODORSetupDisp = .Tables(.Tables.IndexOf("M_InvTELNODORSetup_Disp"))
                End If
            End With

            'Input Parameter
            CodeParam = New SqlParameter("@Code", SqlDbType.NVarChar)
            DescriptionParam = New SqlParameter("@Description", SqlDbType.NVarChar)
            GroupCodeParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            Fin_Period_CodeParam = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            SellingEntityCodeParam = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            BuyingEntityCodeParam = New SqlParameter("@BuyingEntityCode", SqlDbType.Int)
            InvestingCoParam = New SqlParameter("@InvestingCo", SqlDbType.Int)
            Fin_LinkInvTELNODORSetupCodeParam = New SqlParameter("@Fin_LinkInvTELNODORSetupCode", SqlDbType.Int)
            IsAssociateParam = New SqlParameter("@IsAssociate", SqlDbType.Bit)
            CompletedProjParam = New SqlParameter("@CompletedProj", SqlDbType.Bit)
            'Return Value
            Fin_InvTELNODORSetupCodeReturnParam = New SqlParameter("@Fin_InvTELNODORSetupCodeReturn", SqlDbType.Int)

            ' The column is added to the caller's own DataTable, so the keys recorded below stay
            ' available to any code that reads the same DataSet after this call.
            dtMInvTELNODORSetupMain.Columns.Add("Fin_New_InvTELNODORSetupCode", GetType(String))

            With dtMInvTELNODORSetupMain
                If .Rows.Count > 0 Then
                    ' Rows with a link of 0 are the unlinked setups and go in first, with
                    ' @Fin_LinkInvTELNODORSetupCode forced to 0. For example, rows linked 0, 0 and
                    ' 5 give two inserts here and one in the second pass.
                    pRowMainSetupMain = .Select("Fin_LinkInvTELNODORSetupCode = 0")

                    If pRowMainSetupMain.Length > 0 Then
                        For pintCounter = 0 To pRowMainSetupMain.Length - 1
                            CodeParam.Value = Trim(IsDBStrNull(pRowMainSetupMain(pintCounter)("Code")))
                            DescriptionParam.Value = Trim(IsDBStrNull(pRowMainSetupMain(pintCounter)("Description")))
                            GroupCodeParam.Value = gCompanyCode
                            ' Period and entity columns go through IsDBNumberNull and then through
                            ' pf_Period or pf_EntityCodeTrans before being sent. The selling,
                            ' buying and investing entities all use the same entity mapping.
                            Fin_Period_CodeParam.Value = pf_Period(IsDBNumberNull(pRowMainSetupMain(pintCounter)("Fin_Period_Code")))
                            SellingEntityCodeParam.Value = pf_EntityCodeTrans(IsDBNumberNull(pRowMainSetupMain(pintCounter)("SellingEntityCode")))
                            BuyingEntityCodeParam.Value = pf_EntityCodeTrans(IsDBNumberNull(pRowMainSetupMain(pintCounter)("BuyingEntityCode")))
                            InvestingCoParam.Value = pf_EntityCodeTrans(IsDBNumberNull(pRowMainSetupMain(pintCounter)("InvestingCo")))
                            Fin_LinkInvTELNODORSetupCodeParam.Value = 0
                            ' IsAssociate and CompletedProj are copied raw, so a DBNull in either
                            ' is sent as SQL NULL.
                            IsAssociateParam.Value = pRowMainSetupMain(pintCounter)("IsAssociate")
                            CompletedProjParam.Value = pRowMainSetupMain(pintCounter)("CompletedProj")

                            'Return Value
                            Fin_InvTELNODORSetupCodeReturnParam.Direction = ParameterDirection.Output

                            ' A zero result ends the method at once, and rows inserted earlier in
                            ' this pass keep the keys already recorded on the table.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, pstrStoredProcedureName, New SqlClient.SqlParameter() _
                                                   {CodeParam, DescriptionParam, GroupCodeParam, _
                                                    Fin_Period_CodeParam, SellingEntityCodeParam, BuyingEntityCodeParam, _
                                                    InvestingCoParam, Fin_LinkInvTELNODORSetupCodeParam, IsAssociateParam, CompletedProjParam, _
                                                    Fin_InvTELNODORSetupCodeReturnParam}) = 0 Then
                                gf_InvTELNODORSetup = False
                                Exit Function
                            End If

                            ' The new column is typed String, so the integer key from the output
                            ' parameter is stored as text.
                            pRowMainSetupMain(pintCounter)("Fin_New_InvTELNODORSetupCode") = Fin_InvTELNODORSetupCodeReturnParam.Value
                        Next
                    End If

                    ' Linked rows go in only after every unlinked row has its new key recorded on
                    ' the table, and their link code is passed through pf_FinInvTELNODORSetupCode. Rows
                    ' with a null link match neither filter and are not inserted.
                    pRowMainSetupExtra = .Select("Fin_LinkInvTELNODORSetupCode <> 0")
                    If pRowMainSetupExtra.Length > 0 Then
                        For pintCounter = 0 To pRowMainSetupExtra.Length - 1
                            CodeParam.Value = Trim(IsDBStrNull(pRowMainSetupExtra(pintCounter)("Code")))
                            DescriptionParam.Value = Trim(IsDBStrNull(pRowMainSetupExtra(pintCounter)("Description")))
                            GroupCodeParam.Value = gCompanyCode
                            Fin_Period_CodeParam.Value = pf_Period(IsDBNumberNull(pRowMainSetupExtra(pintCounter)("Fin_Period_Code")))
                            SellingEntityCodeParam.Value = pf_EntityCodeTrans(IsDBNumberNull(pRowMainSetupExtra(pintCounter)("SellingEntityCode")))
                            BuyingEntityCodeParam.Value = pf_EntityCodeTrans(IsDBNumberNull(pRowMainSetupExtra(pintCounter)("BuyingEntityCode")))
                            InvestingCoParam.Value = pf_EntityCodeTrans(IsDBNumberNull(pRowMainSetupExtra(pintCounter)("InvestingCo")))
                            Fin_LinkInvTELNODORSetupCodeParam.Value = pf_FinInvTELNODORSetupCode(IsDBNumberNull(pRowMainSetupExtra(pintCounter)("Fin_LinkInvTELNODORSetupCode")))
                            IsAssociateParam.Value = pRowMainSetupExtra(pintCounter)("IsAssociate")
                            CompletedProjParam.Value = pRowMainSetupExtra(pintCounter)("CompletedProj")

                            'Return Value
                            Fin_InvTELNODORSetupCodeReturnParam.Direction = ParameterDirection.Output

                            ' This call sends the same parameter objects as the first pass, with
                            ' every value reassigned for the linked row.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, pstrStoredProcedureName, New SqlClient.SqlParameter() _
                                       {CodeParam, DescriptionParam, GroupCodeParam, _
                                        Fin_Period_CodeParam, SellingEntityCodeParam, BuyingEntityCodeParam, _
                                        InvestingCoParam, Fin_LinkInvTELNODORSetupCodeParam, IsAssociateParam, CompletedProjParam, _
                                        Fin_InvTELNODORSetupCodeReturnParam}) = 0 Then
                                gf_InvTELNODORSetup = False
                                Exit Function
                            End If

                            ' Linked rows record their new key the same way, so both passes leave
                            ' Fin_New_InvTELNODORSetupCode filled for every inserted row.
                            pRowMainSetupExtra(pintCounter)("Fin_New_InvTELNODORSetupCode") = Fin_InvTELNODORSetupCodeReturnParam.Value
                        Next
                    End If

                End If
            End With

        Catch ex As Exception
            gf_InvTELNODORSetup = False
            ' Unlike the two XBRL methods, this method passes True to gf_ErrorHandler.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
