' Saves, reads and deletes inventory transfer setup records for asset disposals, using stored
' procedures and queries run by the inherited data layer. Disposal saving walks the main table row
' by row. It inserts each row, takes the new disposal code from an output parameter, and then
' inserts the detail journal lines whose period code matches that row. A failed detail save rolls
' back the shared transaction and stops the loop. Deletion removes detail rows first; for a full
' delete it also records an audit entry and removes the main record inside one transaction that is
' opened, committed or rolled back here.
Imports FMergeBusiness
Imports DrateTix.clsExtend

Partial Public Class clsMInvTranSetupMain
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True when every main row and its details are inserted, or when the main table is
    ''' empty, and sReturnJournalDispCode ends holding the code returned for the last row. Any
    ''' exception is reported through gclsError and gives False.
    ''' </summary>
    Private Function gf_SaveDispRecordMain(ByRef sFinCode As String, ByRef dtDispAdjMain As DataTable, ByRef sReturnJournalDispCode As String, ByRef dtDispAdjDetail As DataTable) As Boolean
        Try
            ' The result is preset to True, so only an explicit Return False marks a failure.
            gf_SaveDispRecordMain = True

            Dim sSQL As String

            sSQL = "Finproc_M_InvTranSetup_Disp_MainInsert"

            ' The parameter objects are created once and refilled on every pass of the loop, so
            ' each call sends the current row's values.
            Dim pFin_InvTranSetupCode As New SqlClient.SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            Dim pFin_Period_Code As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim pFin_PPECostCode As New SqlClient.SqlParameter("@Fin_PPECostCode", SqlDbType.Int)
            Dim pFin_AccDepnCode As New SqlClient.SqlParameter("@Fin_AccDepnCode", SqlDbType.Int)
            Dim pFin_GainLossDispCode As New SqlClient.SqlParameter("@Fin_GainLossDispCode", SqlDbType.Int)
            Dim pFin_DeferTaxCode As New SqlClient.SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            Dim pFin_TaxExpensesCode As New SqlClient.SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)

            Dim pFullyDisp As New SqlClient.SqlParameter("@FullyDisp", SqlDbType.Bit)
            Dim pOriCostSalesAmt As New SqlClient.SqlParameter("@OriCostSalesAmt", SqlDbType.Decimal)
            Dim pDisposalProceedPurchaseAmt As New SqlClient.SqlParameter("@DisposalProceedPurchaseAmt", SqlDbType.Decimal)
            Dim pOriDepnAmt As New SqlClient.SqlParameter("@OriDepnAmt", SqlDbType.Decimal)
            Dim pRealisedURPAmt As New SqlClient.SqlParameter("@RealisedURPAmt", SqlDbType.Decimal)
            Dim pManualTax As New SqlClient.SqlParameter("@ManualTax", SqlDbType.Bit)
            Dim pTaxRealisedURPAmt As New SqlClient.SqlParameter("@TaxRealisedURPAmt", SqlDbType.Decimal)

            Dim pFin_InvTranSetup_Disp_CodeReturn As New SqlClient.SqlParameter("@Fin_InvTranSetup_Disp_CodeReturn", SqlDbType.Int)

            With dtDispAdjMain
                If .Rows.Count > 0 Then
                    For inti As Integer = 0 To .Rows.Count - 1
                        ' Every main row is linked to the same setup code passed in by the caller.
                        pFin_InvTranSetupCode.Value = sFinCode
                        pFin_Period_Code.Value = .Rows(inti).Item("Fin_Period_Code")
                        pFin_PPECostCode.Value = .Rows(inti).Item("Fin_PPECostCode")
                        pFin_AccDepnCode.Value = IsDBNumberNull(.Rows(inti).Item("Fin_AccDepnCode"))
                        pFin_GainLossDispCode.Value = .Rows(inti).Item("Fin_GainLossDispCode")
                        pFin_DeferTaxCode.Value = .Rows(inti).Item("Fin_DeferTaxCode")
                        pFin_TaxExpensesCode.Value = .Rows(inti).Item("Fin_TaxExpensesCode")

                        ' Only the exact text Yes sets the bit; any other text, such as No, stores
                        ' False.
                        If .Rows(inti).Item("FullyDisp") = "Yes" Then
                            pFullyDisp.Value = True
                        Else
                            pFullyDisp.Value = False
                        End If

                        pOriCostSalesAmt.Value = .Rows(inti).Item("OriCostSalesAmt")
                        ' FormatNumber turns these amounts into formatted strings before they are
                        ' assigned to the Decimal parameters, while OriCostSalesAmt is assigned
                        ' unformatted.
                        pDisposalProceedPurchaseAmt.Value = FormatNumber(.Rows(inti).Item("DisposalProceedPurchaseAmt"), True)
                        pOriDepnAmt.Value = FormatNumber(.Rows(inti).Item("OriDepnAmt"), True)
                        pRealisedURPAmt.Value = FormatNumber(.Rows(inti).Item("RealisedURPAmt"), True)

                        If .Rows(inti).Item("ManualTax") = "Yes" Then
                            pManualTax.Value = True
                        Else
                            pManualTax.Value = False
                        End If
                        pTaxRealisedURPAmt.Value = FormatNumber(.Rows(inti).Item("TaxRealisedURPAmt"), True)

                        ' The parameter is marked as output so the procedure can hand back the
                        ' code of the inserted disposal row.
                        pFin_InvTranSetup_Disp_CodeReturn.Direction = ParameterDirection.Output

                        Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                            pFin_InvTranSetupCode, _
                            pFin_Period_Code, _
                            pFin_PPECostCode, _
                            pFin_AccDepnCode, _
                            pFin_GainLossDispCode, _
                            pFin_DeferTaxCode, _
                            pFin_TaxExpensesCode, _
                            pFullyDisp, _
                            pOriCostSalesAmt, _
                            pDisposalProceedPurchaseAmt, _
                            pOriDepnAmt, _
                            pRealisedURPAmt, _
                            pManualTax, _
                            pTaxRealisedURPAmt, _
                            pFin_InvTranSetup_Disp_CodeReturn)

                        ' The value is read only after execution and is overwritten on each pass,
                        ' which is why the caller sees just the last code.
                        sReturnJournalDispCode = pFin_InvTranSetup_Disp_CodeReturn.Value

                        ' Details are saved per main row so each batch of lines is tied to the
                        ' code just generated. If the detail save reports failure, the transaction
                        ' is rolled back and later rows are not processed.
                        If Not gf_SaveDispRecordDetail(sReturnJournalDispCode, dtDispAdjDetail, .Rows(inti).Item("Fin_Period_Code")) Then
                            Call gf_RollbackTrans()
                            Return False
                        End If
                    Next inti
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the journal lines of one period under a disposal code. Returns True when no rows
    ''' match or all inserts run, and False after reporting an exception.
    ''' </summary>
    Private Function gf_SaveDispRecordDetail(ByRef sRetDispFinCode As String, ByRef dtDispAdjDetail As DataTable, ByRef sFinPEriodCode As String) As Boolean
        Try
            gf_SaveDispRecordDetail = True

            Dim dtJournalDetail As Data.DataRow()
            Dim sSQL As String

            sSQL = "Finproc_M_InvTranSetup_Disp_DetailInsert"

            Dim pFin_InvTranSetup_Disp_Code As New SqlClient.SqlParameter("@Fin_InvTranSetup_Disp_Code", SqlDbType.Int)
            Dim pFin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim pDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            Dim pCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            Dim pForex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim pForex_Debit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim pForex_Credit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            Dim PAccType As New SqlClient.SqlParameter("@AccType", SqlDbType.Int)

            With dtDispAdjDetail
                If .Rows.Count > 0 Then
                    ' DataTable.Select filters by period: a period of 12 builds the expression
                    ' Fin_Period_Code = '12' and returns only those rows, with the value quoted as
                    ' text in the filter.
                    dtJournalDetail = .Select("Fin_Period_Code = '" & sFinPEriodCode & "'")
                    If dtJournalDetail.Length >= 1 Then
                        For intj As Integer = 0 To dtJournalDetail.Length - 1
                            pFin_InvTranSetup_Disp_Code.Value = sRetDispFinCode
                            ' Columns are read by position: 1 account, 2 debit, 3 credit, 4 forex
                            ' rate, 5 forex debit, 6 forex credit. Column 0 is not sent and
                            ' AccType is read by name, so the detail table's column order must
                            ' stay fixed.
                            pFin_COA_Code.Value = dtJournalDetail(intj).Item(1)
                            pDebit.Value = FormatNumber(IsDBNumberNull(dtJournalDetail(intj).Item(2)), True)
                            pCredit.Value = FormatNumber(IsDBNumberNull(dtJournalDetail(intj).Item(3)), True)
                            pForex_Rate.Value = IsDBNumberNull(dtJournalDetail(intj).Item(4))
                            pForex_Debit.Value = FormatNumber(IsDBNumberNull(dtJournalDetail(intj).Item(5)), True)
                            pForex_Credit.Value = FormatNumber(IsDBNumberNull(dtJournalDetail(intj).Item(6)), True)
                            PAccType.Value = dtJournalDetail(intj).Item("AccType")

                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                    pFin_InvTranSetup_Disp_Code, _
                                    pFin_COA_Code, _
                                    pDebit, _
                                    pCredit, _
                                    pForex_Rate, _
                                    pForex_Debit, _
                                    pForex_Credit, _
                                    PAccType)
                        Next intj
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the stored Code and TransactionType of a setup within the current GroupId and
    ''' writes them into the ByRef strings. When no row matches or the query throws, the strings
    ''' keep whatever the caller set, and callers here use only those strings, not the return value.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sExistingCode As String, ByRef sExistingTrxType As String) As Boolean
        Try
            Dim sSQL As String
            Dim dtSet As New Data.DataSet

            ' Single quotes in sFinCode are doubled so the value stays inside its SQL string
            ' literal.
            sSQL = "SELECT Code, TransactionType FROM M_InvTranSetup_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & GroupId & "' AND Fin_InvTranSetupCode = '" & Replace(sFinCode, "'", "''") & "'"

            dtSet = gf_ExecuteDataset(sSQL)

            With dtSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingCode = Trim(.Rows(0).Item("Code"))
                            sExistingTrxType = Trim(.Rows(0).Item("TransactionType"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

#Region "Retrieve Record"
    ''' <summary>
    ''' Fills the tax rate box with the rate for a tax category and period, but only for a new
    ''' record (empty code) or when a save is in progress. Otherwise the box is left as it is and
    ''' True is returned.
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinPeriodCode As String, ByRef sTaxRateCategory As String, ByRef txtTaxRateCategory As DrateTix.FMerge_NumberBox, ByRef blnTransactionSave As Boolean) As Boolean
        Try
            If sFinCode = "" Or blnTransactionSave = True Then
                Dim sSQL As String
                Dim dtSet As New Data.DataSet
                ' The rate starts at zero, so a category with no rate for the period shows a
                ' formatted 0 instead of keeping the old text.
                Dim dbTaxRateDetail As Double = "0"

                sSQL = "SELECT TaxRateDetail " & _
                "FROM M_TaxRate_DetailYear A WITH (NOLOCK) " & _
                "INNER JOIN M_TaxRate_DetailPeriod B WITH (NOLOCK) ON " & _
                "     A.Fin_TaxRateDetailCode = B.Fin_TaxRateDetailCode " & _
                "WHERE Fin_TaxRateCode = '" & Replace(sTaxRateCategory, "'", "''") & "' AND Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "'"
                dtSet = gf_ExecuteDataset(sSQL)

                With dtSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Only the first matching row is used if the join returns several.
                                dbTaxRateDetail = .Rows(0).Item("TaxRateDetail")
                            End If
                        End With
                    End If
                End With

                txtTaxRateCategory.Text = gf_NumBoxFormatNumber(dbTaxRateDetail)
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Delete Record - Form Delete Button"
    ''' <summary>
    ''' Deletes the detail rows of a setup and, when blnAll is True, also writes a Delete audit
    ''' entry and deletes the main record. A code of 0 exits before any database work and returns
    ''' False.
    ''' </summary>
    Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef blnAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            If sFinCode = "0" Then Exit Function

            Dim sExistingCode As String
            Dim sExistingTrxType As String
            Dim sTransactionType As String
            Dim sSQL As String
            Dim pFin_InvTranSetupCode As SqlClient.SqlParameter

            sExistingCode = ""
            sExistingTrxType = ""
            sTransactionType = ""
            sSQL = ""

            'Begin Transaction
            If blnAll = True Then Call gf_BeginTrans()

            ' Details are deleted first and outside the blnAll branch, so a partial delete still
            ' clears them without opening a transaction here.
            sSQL = "Finproc_M_InvTranSetup_DetailDelete"

            pFin_InvTranSetupCode = New SqlClient.SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            pFin_InvTranSetupCode.Value = sFinCode

            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, pFin_InvTranSetupCode)

            If blnAll = True Then
                ' The existing code and type must be read before the main delete, because
                ' afterwards the row is gone and the audit entry would have no values.
                Call gf_RetrieveRecord(sFinCode, sExistingCode, sExistingTrxType)

                ' A stored type of 0 is logged as Inventory to PPE; any other value, including an
                ' empty string when no row was found, is logged as PPE to PPE.
                If sExistingTrxType = "0" Then
                    sTransactionType = "Inventory to PPE"
                Else
                    sTransactionType = "PPE to PPE"
                End If

                ' A failed audit insert rolls back the transaction begun above, so neither delete
                ' is kept.
                If Not gf_AuditTrialInsert(sFormName, sTransactionType, _
                "", "", sExistingCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    Call gf_RollbackTrans()
                    Return False
                End If

                sSQL = "Finproc_M_InvTranSetup_MainDelete"

                ' The same parameter object, still holding sFinCode, is reused for the main
                ' delete.
                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, pFin_InvTranSetupCode)
            End If

            If blnAll = True Then Call gf_CommitTrans()

            Return True
        Catch ex As Exception
            ' Rollback happens only when this method began the transaction.
            If blnAll = True Then Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region


End Class
