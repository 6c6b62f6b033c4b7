' Saves a cash flow working record and its detail grids inside one database transaction. The
' public gf_SaveRecord opens the transaction and runs two steps in order: the private overload
' here, which writes the working header and every detail grid, and then the statement overload fed
' from the data tables. It commits only if both report success. The private overload and the pf_
' helpers catch their own exceptions, report them and return False, and never roll back
' themselves. The public method is the only place that ends the transaction, so a failure at any
' depth undoes every write made before it, including the detail delete done on update.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports System.Data.SqlClient

Partial Public Class clsWCashFlowWorking
    Inherits clsData

#Region " Save Information "
    Public Overloads Function gf_SaveRecord(ByRef sFin_CashFlow_Working_Code As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef dgCFMv1Top As FMerge_DataGridViewEntry, ByRef dgCFMv2Top As FMerge_DataGridViewEntry, ByRef dgCFTrf1Top As FMerge_DataGridViewEntry, ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry, ByRef dgCFNonCash1 As FMerge_DataGridViewEntry, ByRef dgCFNonCash2 As FMerge_DataGridViewEntry, ByRef dgMiAcqDisp As FMerge_DataGridViewEntry, ByRef chkPost As System.Windows.Forms.CheckBox, ByRef cboTransactionDesc As FMerge_LookUp, ByRef txtAmount As FMerge_NumberBox, ByRef sFinCashFlowCode As String, ByRef txtCashFlowForex As FMerge_NumberBox, ByRef txtAdjustedForex As FMerge_NumberBox, ByRef txtNonCashWeightedAverage As FMerge_NumberBox, ByRef dtblCFMv As DataTable, ByRef dtblCFTrf As DataTable, ByRef dtblNonCash As DataTable, ByRef txtAdjustedForexManual As FMerge_NumberBox, ByRef dgCFNCIPLTop As FMerge_DataGridViewEntry, ByRef dgCFNCIPLBottom As FMerge_DataGridViewEntry, ByRef dtblNCIAcqDisp As DataTable, ByRef sFormName As String, ByRef txtAdjustedEquityForex As FMerge_NumberBox) As Boolean

        Try

            ' Starts as True so that the method reports success unless one of the two save steps,
            ' or an exception, turns it to False.
            gf_SaveRecord = True

            ' Every write below, from both overloads and all the pf_ helpers, joins this
            ' transaction, so the commit or rollback at the end covers the whole save.
            clsConnection.gf_BeginTrans()

            ' Step one writes the working header and its detail grids. It catches its own errors
            ' and returns False instead of throwing, so the rollback on this path is what undoes
            ' partial writes, including detail rows deleted during an update.
            If Not gf_SaveRecord(sFin_CashFlow_Working_Code, cboGroup, cboEntity, cboPeriod, cboSubCategory, dgCFMv1Top, dgCFMv2Top, dgCFTrf1Top, dgCFTrf2Top, dgCFTrf3Top, dgCFTrf3Bottom, dgCFNonCash1, dgCFNonCash2, dgMiAcqDisp, chkPost, cboTransactionDesc, txtAmount, txtAdjustedForexManual, dgCFNCIPLTop, dgCFNCIPLBottom, sFormName) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Step two runs only after the working save succeeded, and passes the statement code,
            ' the data tables and the fixed form name "Trx_CashFlowStatement" to the statement
            ' overload of gf_SaveRecord.
            If Not gf_SaveRecord(sFinCashFlowCode, cboGroup, cboEntity, cboPeriod, cboSubCategory, txtCashFlowForex, txtAdjustedForex, txtNonCashWeightedAverage, dtblCFMv, dtblCFTrf, dtblNonCash, cboTransactionDesc, txtAmount, dtblNCIAcqDisp, txtAdjustedForexManual, "Trx_CashFlowStatement", txtAdjustedEquityForex) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' The commit is reached only when both steps returned True.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gf_SaveRecord = False
            ' Rolls back here too so that an exception thrown after the transaction began leaves
            ' nothing half written.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Writes the working header and then every detail grid under the caller's open transaction. An
    ''' empty working code means insert and any other value means update. On failure it only returns
    ''' False, because ending the transaction belongs to the public gf_SaveRecord.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFin_CashFlow_Working_Code As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef dgCFMv1Top As FMerge_DataGridViewEntry, ByRef dgCFMv2Top As FMerge_DataGridViewEntry, ByRef dgCFTrf1Top As FMerge_DataGridViewEntry, ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry, ByRef dgCFNonCash1 As FMerge_DataGridViewEntry, ByRef dgCFNonCash2 As FMerge_DataGridViewEntry, ByRef dgMiAcqDisp As FMerge_DataGridViewEntry, ByRef chkPost As System.Windows.Forms.CheckBox, ByRef cboTransactionDesc As FMerge_LookUp, ByRef txtAmount As FMerge_NumberBox, ByRef txtAdjustedForexManual As FMerge_NumberBox, ByRef dgCFNCIPLTop As FMerge_DataGridViewEntry, ByRef dgCFNCIPLBottom As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        Try

            gf_SaveRecord = True

            Dim sqlParam2 As SqlParameter
            Dim sSPName As String
            Dim sAction As String
            Dim sPeriodCode As String
            Dim sPeriod As String
            Dim sTransactionCode As String
            Dim sTransaction As String
            Dim sSubCategoryCode As String
            Dim sSubCategory As String
            Dim sSubCategoryDesc As String
            Dim sEntity As String
            Dim sSubGroupCode As String
            Dim sEntityMainCode As String
            Dim sSubGroupDesc As String
            Dim sEntityDesc As String
            Dim sMainCategoryDesc As String
            Dim sDesc As String
            Dim dsCategory As DataSet
            dsCategory = New DataSet
            Dim sqlCadParam As SqlParameter
            Dim sqlSubGroupParam As SqlParameter
            Dim sqlEntityParam As SqlParameter
            Dim sqlPeriodParam As SqlParameter
            Dim sqlSubCategoryParam As SqlParameter
            Dim sqlAmountParam As SqlParameter
            Dim sqlMinTransDescParam As SqlParameter
            Dim sqlLoginParam As SqlParameter
            Dim sqlBlockUPLParam As SqlParameter
            Dim sqlWCFForexManualParam As SqlParameter

            sSPName = ""
            sDesc = ""
            sAction = ""
            sMainCategoryDesc = ""
            sPeriodCode = ""
            sPeriod = ""
            sTransactionCode = ""
            sTransaction = ""
            sSubCategoryCode = ""
            sSubCategory = ""
            sSubCategoryDesc = ""
            sEntity = ""
            sSubGroupCode = ""
            sEntityMainCode = ""
            sSubGroupDesc = ""
            sEntityDesc = ""

            sqlCadParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlSubGroupParam = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlEntityParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlPeriodParam = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sqlSubCategoryParam = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sqlMinTransDescParam = New SqlParameter("@Fin_PostTransactionHeaderCode", SqlDbType.Int)
            sqlAmountParam = New SqlParameter("@Amount", SqlDbType.Decimal)
            sqlLoginParam = New SqlParameter("@LoginId", SqlDbType.Int)
            sqlBlockUPLParam = New SqlParameter("@DoNotAllowNTFSTransfer", SqlDbType.Bit)
            sqlWCFForexManualParam = New SqlParameter("@AdjCFForexDiffManual", SqlDbType.Decimal)
            ' This parameter ends up carrying the working code that every detail save below
            ' receives. On insert it is an output parameter, and on update it is replaced with an
            ' input parameter that holds the existing code.
            sqlParam2 = New SqlParameter("@Fin_CashFlowReturnCode", SqlDbType.Int)

            ' Reads the sub-category code from the lookup's Fin_SubCategoryCode column. It is used
            ' both for the audit query and as the stored procedure argument.
            sSubCategoryCode = cboSubCategory.Text("Fin_SubCategoryCode")

            ' Looks up the main category description for the audit trail. Single quotes in the
            ' group id and sub-category code are doubled before being placed in the SQL text.
            Dim MainCatgoryDesc As String = "SELECT A.Description FROM M_CashFlow_MainCategory A WITH (NOLOCK) " & _
                                            "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                                            "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                                            "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                                            "Fin_SubCategoryCode = '" & Replace(sSubCategoryCode, "'", "''") & "'"

            dsCategory = clsConnection.gf_ExecuteDataset(MainCatgoryDesc)

            With dsCategory
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used. With no matching row the description
                            ' stays empty and the save still goes on.
                            sMainCategoryDesc = .Rows(0)("Description")
                        End If
                    End With
                End If
            End With

            ''Add / Edit
            If sFin_CashFlow_Working_Code = "" Then
                ' On insert the output parameter starts at 0, and the value set by the insert
                ' procedure is read after the call and handed to the detail savers.
                sSPName = "Finproc_Trx_CashFlow_Working_MainInsert"
                sqlParam2.Direction = ParameterDirection.Output
                sqlParam2.Value = 0
                sAction = "Insert"
            Else

                ''Get the old information
                gf_RetrieveRecord(sFin_CashFlow_Working_Code, sPeriodCode, sPeriod, sTransactionCode, sTransaction, sSubCategory, sSubCategoryDesc, sSubGroupCode, sSubGroupDesc, sEntityMainCode, sEntityDesc)

                ' The old values were loaded by gf_RetrieveRecord just above. Each field that
                ' differs adds one line to sDesc, and those lines are joined with line breaks. For
                ' example, a period change followed by a sub-category change gives two lines.
                If Not sPeriodCode = cboPeriod.Text("Fin_Period_Code") Then
                    sDesc = "Transaction period has been change from """ & sPeriod & """ to """ & cboPeriod.Text & """"
                End If
                If Not sSubCategory = sSubCategoryCode Then
                    If Not sDesc = "" Then sDesc = sDesc + vbCrLf
                    sDesc = sDesc + "Cash flow sub-category has been change from """ & sSubCategoryDesc & """ to """ & cboSubCategory.Text & """"
                End If

                Dim sGroupCode As String
                Dim sEntityCodeMain As String
                ' Both codes default to "0" so that an empty lookup still compares against the
                ' stored sub group and entity codes as a value.
                sGroupCode = "0"
                sEntityCodeMain = "0"
                If Not cboGroup.Text.Trim = "" Then
                    sGroupCode = cboGroup.Text("FIn_Entity_Main_Code")
                End If
                If Not cboEntity.Text.Trim = "" Then
                    sEntityCodeMain = cboEntity.Text("FIn_Entity_Main_Code")
                End If
                ' Builds a sentence from whichever old and new parts are present. For example, old
                ' sub group "A" and new entity "B" give: Sub group "A" has change to entity "B".
                If Not sGroupCode = sSubGroupCode Or Not sEntityCodeMain = sEntityMainCode Then
                    If Not sDesc = "" Then sDesc = sDesc + vbCrLf
                    If Not sSubGroupDesc = "" Then sDesc = sDesc + "Sub group """ + sSubGroupDesc + """ has change to "
                    If Not sEntityDesc = "" Then sDesc = sDesc + "Entity """ + sEntityDesc + """ has change to "
                    If Not cboGroup.Text.Trim = "" Then sDesc = sDesc + "sub group """ + cboGroup.Text.Trim + """"
                    If Not cboEntity.Text.Trim = "" Then sDesc = sDesc + "entity """ + cboEntity.Text.Trim + """"
                End If
                sSPName = "Finproc_Trx_CashFlow_Working_MainUpdate"
                ' Swaps the output parameter for an input parameter that carries the existing
                ' working code, so the update procedure targets that record and the detail saves
                ' reuse the same code.
                sqlParam2 = New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
                sqlParam2.Value = sFin_CashFlow_Working_Code

                ' Every detail row is deleted first, and all grids are written again from scratch
                ' below. If a later step fails, only the caller's rollback restores these rows.
                If Not gf_DeleteRecord(sFin_CashFlow_Working_Code, False, sFormName) Then '' Delete all the detail
                    gf_SaveRecord = False
                    Exit Function
                End If
                sAction = "Update"
            End If

            ' The group parameter always comes from the class-level GroupId and not from the
            ' lookup.
            sqlCadParam.Value = GroupId

            ''Insert Group Code 
            If Not cboGroup.Text.Trim = "" Then
                ''Insert the Group Code instead of Entity Code if bottom hierachy
                ''Group code = sub-group code when inserting
                sqlSubGroupParam.Value = cboGroup.Text("Fin_Entity_Main_Code")
                ' Exactly one of the sub group and entity parameters carries a code here: when a
                ' sub group is chosen the entity is sent as 0, and otherwise the sub group is sent
                ' as 0.
                sqlEntityParam.Value = 0
            Else
                sqlSubGroupParam.Value = 0
                sqlEntityParam.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            sqlPeriodParam.Value = cboPeriod.Text("Fin_Period_Code")
            sqlSubCategoryParam.Value = sSubCategoryCode
            ' The transaction header and amount are sent only when posting is ticked. Otherwise
            ' both go to the procedure as 0.
            If chkPost.Checked Then
                sqlMinTransDescParam.Value = cboTransactionDesc.Text("Fin_TransactionHeaderCode")
                sqlAmountParam.Value = IsDBNumberNull(txtAmount.Text)
            Else
                sqlMinTransDescParam.Value = 0
                sqlAmountParam.Value = 0
            End If
            sqlLoginParam.Value = LoginId
            ' This flag is always sent as True.
            sqlBlockUPLParam.Value = True
            sqlWCFForexManualParam.Value = IsDBNumberNull(txtAdjustedForexManual.Text)

            ''Audit Trial
            sEntity = ""
            ' sPeriod may still hold the old period text from the update path, so it is cleared
            ' before the financial year and period lookup fills it, along with sEntity, for the
            ' audit row.
            sPeriod = ""
            gs_RetrieveFinancialYearNPeriod(sqlPeriodParam.Value, sEntity, sPeriod)

            ' The audit row is written before the header procedure runs. If it fails, nothing else
            ' in this save is executed.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", cboGroup.Text.Trim, cboEntity.Text.Trim, sMainCategoryDesc, cboSubCategory.Text.Trim, sEntity, sPeriod, sDesc, sAction, True, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' After this call, sqlParam2.Value holds the working code: the new one from the output
            ' parameter on insert, or the existing one on update.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, sqlCadParam, sqlSubGroupParam, sqlEntityParam, sqlPeriodParam, sqlSubCategoryParam, sqlMinTransDescParam, sqlAmountParam, sqlLoginParam, sqlBlockUPLParam, sqlWCFForexManualParam, sqlParam2)

            ' The detail grids are saved one after another in a fixed order, and all of them use
            ' the same working code. The first one that returns False stops the chain, and the
            ' caller then rolls back everything written so far.
            If Not pf_SaveMovementGroup(sqlParam2.Value, dgCFMv1Top) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveMovementEntity(sqlParam2.Value, dgCFMv2Top) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveTransferGroup(sqlParam2.Value, dgCFTrf1Top) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveTransferEntity(sqlParam2.Value, dgCFTrf2Top) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveTransferExtraGroup(sqlParam2.Value, dgCFTrf3Top) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveTransferExtraEntity(sqlParam2.Value, dgCFTrf3Bottom) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveNonCashGroup(sqlParam2.Value, dgCFNonCash1) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveNonCashEntity(sqlParam2.Value, dgCFNonCash2) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveMIAcqDisp(sqlParam2.Value, dgMiAcqDisp) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveMIPLGroup(sqlParam2.Value, dgCFNCIPLTop) Then
                gf_SaveRecord = False
                Exit Function
            End If

            If Not pf_SaveMIPLEntity(sqlParam2.Value, dgCFNCIPLBottom) Then
                gf_SaveRecord = False
                Exit Function
            End If

        Catch ex As Exception
            ' The exception is reported here and not rethrown. The False result is what makes the
            ' public caller roll back.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one movement row per qualifying line of the group movement grid, keyed by the
    ''' working code. An empty grid writes nothing and still returns True.
    ''' </summary>
    Private Function pf_SaveMovementGroup(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFMv1Top As FMerge_DataGridViewEntry) As Boolean

        Try

            pf_SaveMovementGroup = True

            Dim SPName As String
            Dim i As Integer
            Dim SqlCFDetParam As SqlParameter
            Dim sqlSubGroupParam As SqlParameter
            Dim sqlHeaderParam As SqlParameter
            Dim sqlAmountParam As SqlParameter
            SPName = "Finproc_Trx_CashFlow_Working_Movement_GroupInsert"

            ' The parameter objects are created once and reused for every row, and their values
            ' are overwritten on each pass.
            SqlCFDetParam = New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            sqlSubGroupParam = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlHeaderParam = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            sqlAmountParam = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFMv1Top
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' A row is saved only when its SubGroup, Header and TransDesc cell tags
                        ' are all non-empty. Incomplete or blank rows are skipped silently and do
                        ' not count as errors.
                        If Not IsDBStrNull(.Rows(i).Cells("SubGroup").Tag) = "" And Not IsDBStrNull(.Rows(i).Cells("Header").Tag) = "" And Not IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) = "" Then

                            SqlCFDetParam.Value = sFin_CashFlow_Working_Code
                            sqlSubGroupParam.Value = .Rows(i).Cells("SubGroup").Tag
                            ' The TransDesc tag, not the Header tag, is what goes into
                            ' @Fin_TransactionHeaderCode. The Header tag is only checked for
                            ' presence.
                            sqlHeaderParam.Value = .Rows(i).Cells("TransDesc").Tag
                            sqlAmountParam.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            ' One stored procedure call per row. Because this runs inside the
                            ' caller's transaction, a failure on a later row still undoes the
                            ' earlier inserts.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, SPName, SqlCFDetParam, sqlSubGroupParam, sqlHeaderParam, sqlAmountParam)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Exceptions are reported and turned into False. The rollback is left to the public
            ' gf_SaveRecord.
            pf_SaveMovementGroup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Same row-by-row insert as the group movement save, but keyed by entity, and it also carries
    ''' the rate, forex and equity figures for each row. An empty grid writes nothing and returns
    ''' True.
    ''' </summary>
    Private Function pf_SaveMovementEntity(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFMv2Top As FMerge_DataGridViewEntry) As Boolean

        Try

            pf_SaveMovementEntity = True

            Dim SPName As String
            Dim i As Integer
            Dim SqlCFDetParam As SqlParameter
            Dim sqlSubGroupParam As SqlParameter
            Dim sqlHeaderParam As SqlParameter
            Dim sqlAmountParam As SqlParameter
            Dim sqlRateParam As SqlParameter
            Dim sqlLocalAmountParam As SqlParameter
            Dim sqlForexParam As SqlParameter
            Dim sqlEquityRateParam As SqlParameter
            Dim sqlEquityAmountParam As SqlParameter
            Dim sqlEquityForexParam As SqlParameter

            SPName = "Finproc_Trx_CashFlow_Working_Movement_EntityInsert"

            SqlCFDetParam = New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            ' The variable keeps the sub group name but is bound to @EntityCode, and it is filled
            ' from the Entity cell tag.
            sqlSubGroupParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlHeaderParam = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            sqlAmountParam = New SqlParameter("@Amount", SqlDbType.Decimal)
            sqlRateParam = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            sqlLocalAmountParam = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            sqlForexParam = New SqlParameter("@ForexDifferent", SqlDbType.Decimal)
            sqlEquityRateParam = New SqlParameter("@EquityRate", SqlDbType.Decimal)
            sqlEquityAmountParam = New SqlParameter("@EquityAmount", SqlDbType.Decimal)
            sqlEquityForexParam = New SqlParameter("@EquityForex", SqlDbType.Decimal)

            With dgCFMv2Top
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The filter matches the group version but tests the Entity tag: Entity,
                        ' Header and TransDesc must all be non-empty for the row to be written.
                        If Not IsDBStrNull(.Rows(i).Cells("Entity").Tag) = "" And Not IsDBStrNull(.Rows(i).Cells("Header").Tag) = "" And Not IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) = "" Then
                            SqlCFDetParam.Value = sFin_CashFlow_Working_Code
                            sqlSubGroupParam.Value = .Rows(i).Cells("Entity").Tag
                            sqlHeaderParam.Value = .Rows(i).Cells("TransDesc").Tag
                            sqlAmountParam.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            sqlRateParam.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            ' The LocalAmount column is sent as @Forex_Amount, and the Forex
                            ' column is sent as @ForexDifferent.
                            sqlLocalAmountParam.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            sqlForexParam.Value = IsDBNumberNull(.Rows(i).Cells("Forex").Value)
                            ' The three equity values are passed through IsDBNumberNull just like
                            ' the amount and rate columns before being sent.
                            sqlEquityRateParam.Value = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value)
                            sqlEquityAmountParam.Value = IsDBNumberNull(.Rows(i).Cells("EquityAmount").Value)
                            sqlEquityForexParam.Value = IsDBNumberNull(.Rows(i).Cells("EquityForex").Value)
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, SPName, SqlCFDetParam, sqlSubGroupParam, sqlHeaderParam, sqlAmountParam, sqlRateParam, sqlLocalAmountParam, sqlForexParam, sqlEquityRateParam, sqlEquityAmountParam, sqlEquityForexParam)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' As in the other helpers, the error is reported and False is returned, so the
            ' caller's rollback discards this grid's rows along with everything else.
            pf_SaveMovementEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

End Class
