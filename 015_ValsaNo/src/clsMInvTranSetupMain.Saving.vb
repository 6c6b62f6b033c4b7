' Saves an inventory-transfer setup and all its child data inside one database transaction. The
' public entry point opens the transaction and runs the main-record, extra-record, journal-detail,
' useful-life, edit-adjustment, disposal-adjustment and, when present, depreciation saves in a
' fixed order. It rolls everything back as soon as any step returns False or throws. The
' main-record save chooses insert or update from whether a code was passed in, and returns through
' a ByRef string the setup code that the extra, detail, useful-life and depreciation saves attach
' their rows to. Each private save below builds its own SqlParameter set, calls one stored
' procedure through the shared executor, and catches its own errors to return False.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness
Partial Public Class clsMInvTranSetupMain
    Inherits clsData

#Region "Save Modules"
    ''' <summary>
    ''' Returns True only when every step succeeded and the transaction was committed. Any failure
    ''' leaves the database as it was before the call.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvJournalEntry As FMerge_DataGridViewEntry,
                                  ByRef cboSellingEntity As FMerge_LookUp, ByRef cboBuyingEntity As FMerge_LookUp,
                                  ByRef cboPeriod As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox,
                                  ByRef rbtnInvToPPE As System.Windows.Forms.RadioButton, ByRef cboSales As FMerge_LookUp,
                                  ByRef txtSalesDisposalProceed As FMerge_NumberBox, ByRef cboPurchaseOriCost As FMerge_LookUp,
                                  ByRef txtPurchaseOriCost As FMerge_NumberBox, ByRef cboOriAccDepn As FMerge_LookUp,
                                  ByRef txtOriAccDepn As FMerge_NumberBox, ByRef cboUnrealProf As FMerge_LookUp,
                                  ByRef txtUnrealProf As FMerge_NumberBox, ByRef cboTaxRateCategory As FMerge_LookUp,
                                  ByRef txtTaxRateCategory As FMerge_NumberBox, ByRef cboDeferTax As FMerge_LookUp,
                                  ByRef txtDeferTax As FMerge_NumberBox, ByRef cboTaxExp As FMerge_LookUp,
                                  ByRef cboDepn As FMerge_LookUp, ByRef cboAccDepn As FMerge_LookUp,
                                  ByRef iLatestChangeEachPeriodAmt As Integer, ByRef iLatestChangeLastPeriodAmt As Integer,
                                  ByRef txtOpening As FMerge_NumberBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef chkHistoricalRecord As System.Windows.Forms.CheckBox,
                                  ByRef dsAmortize As DataSet, ByRef dtUsefulLife As DataTable, ByRef blnTransactionSave As Boolean,
                                  ByRef numUnrealProfOpeningBal As Double, ByRef dtEditAdjMain As DataTable, ByRef dtEditAdjDetail As DataTable,
                                  ByRef cboRevisePeriod As FMerge_LookUp, ByRef txtAmoLastPeriod As FMerge_NumberBox, ByRef txtAmoPerPeriod As FMerge_NumberBox,
                                  ByRef txtOpeningDeferTax As FMerge_NumberBox, ByRef numDTAOpeningBal As Double, ByRef cboInvestingCo As FMerge_LookUp,
                                  ByRef sFormName As String, ByRef chkInfiniteUsefulLife As System.Windows.Forms.CheckBox,
                                  ByRef cboTaxExpRealisation As FMerge_LookUp, ByRef dtDispAdjMain As DataTable, ByRef dtDispAdjDetail As DataTable) As Boolean
        Try
            ' The transaction has to be open before the first save so that every stored-procedure
            ' call below joins it. Each failure path must roll back before leaving, because Exit
            ' Function skips the commit.
            gf_BeginTrans()
            ' Filled by gf_SaveMainRecord with the setup code. For an insert it is the identity
            ' from the output parameter; for an update it is the existing sFinCode.
            Dim sReturnMain As String = ""
            Dim sReturnDetailEdit As String = ""
            Dim sReturnDetailDisp As String = ""

            ' The main record must be saved first: the extra, detail, useful-life and depreciation
            ' saves all use sReturnMain, and only this call sets it.
            If gf_SaveMainRecord(sFinCode, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, rbtnInvToPPE, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, txtOpening, sReturnMain, blnTransactionSave, numUnrealProfOpeningBal, txtOpeningDeferTax, numDTAOpeningBal, cboInvestingCo, sFormName, chkInfiniteUsefulLife) = False Then
                gf_RollbackTrans()
                ' Leaving without assigning a result returns the Boolean default, so the caller
                ' sees False here and on every similar failure branch.
                Exit Function
            End If

            ' Account mappings and amounts, stored against the code just saved.
            If gf_SaveExtraRecord(sReturnMain, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, cboOriAccDepn, txtOriAccDepn, cboUnrealProf, txtUnrealProf, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboDepn, cboAccDepn, chkHistoricalRecord, cboTaxExpRealisation) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            ' Journal lines from the grid. A grid with no coded rows writes nothing and still
            ' counts as success.
            If gf_SaveDetailRecord(sReturnMain, dgvJournalEntry) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveUsefuleLifeRecord(sReturnMain, dtUsefulLife) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveEditAdjRecordMain(sFinCode, dtEditAdjMain, sReturnDetailEdit, dtEditAdjDetail) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveDispRecordMain(sFinCode, dtDispAdjMain, sReturnDetailDisp, dtDispAdjDetail) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            ' Depreciation is saved only when dsAmortize exists, has at least one table and its
            ' first table has rows. Otherwise the step is skipped and the save still commits. Only
            ' the first table's row count decides this.
            With dsAmortize
                ' The Nothing check comes before any member of the dataset is touched, so the
                ' enclosing With on a null reference does not throw.
                If dsAmortize Is Nothing = False Then
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                If gf_SaveDepnRecord(sReturnMain, dsAmortize) = False Then
                                    gf_RollbackTrans()
                                    Exit Function
                                End If
                            End If
                        End With
                    End If
                End If
            End With

            ' Reached only after every step above returned True.
            gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' Catches exceptions that escape a step, including from gf_BeginTrans itself. The
            ' rollback runs before the error is reported, and the method returns False.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the header row. An empty sFinCode creates a new setup, and the procedure's generated
    ''' code comes back through sReturnJournalCode. Any other value updates that setup under the
    ''' same code, after reading its stored code for the audit remark and calling gf_DeleteRecord.
    ''' Returns False when the delete or the audit insert fails, or when anything throws.
    ''' </summary>
    Private Function gf_SaveMainRecord(ByRef sFinCode As String, ByRef cboSellingEntity As FMerge_LookUp, ByRef cboBuyingEntity As FMerge_LookUp,
                                       ByRef cboPeriod As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox,
                                       ByRef rbtnInvToPPE As System.Windows.Forms.RadioButton, ByRef iLatestChangeEachPeriodAmt As Integer,
                                       ByRef iLatestChangeLastPeriodAmt As Integer, ByRef txtOpening As FMerge_NumberBox,
                                       ByRef sReturnJournalCode As String, ByRef blnTransactionSave As Boolean, ByRef numUnrealProfOpeningBal As Double,
                                       ByRef txtOpeningDeferTax As FMerge_NumberBox, ByRef numDTAOpeningBal As Double, ByRef cboInvestingCo As FMerge_LookUp,
                                       ByRef sFormName As String, ByRef chkInfiniteUsefulLife As System.Windows.Forms.CheckBox) As Boolean
        Try
            ' Assumed successful up front. Only the explicit failure branches and the Catch set it
            ' to False.
            gf_SaveMainRecord = True

            ' Becomes "Insert" or "Update" depending on the branch below, and is passed to the
            ' audit trail.
            Dim sAuditOpeningCode As String = ""
            ' Stays empty unless the setup's code text was changed during an edit.
            Dim sRemarks As String = ""
            Dim sOldCode As String = ""
            Dim sNewCode As String = ""

            Dim spar_CodeInsert As New System.Data.SqlClient.SqlParameter("@Code", System.Data.SqlDbType.NVarChar)
            Dim spar_DescriptionInsert As New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar)
            Dim spar_GroupCodeInsert As New System.Data.SqlClient.SqlParameter("@GroupCode", System.Data.SqlDbType.Int)
            Dim spar_Fin_Period_CodeInsert As New System.Data.SqlClient.SqlParameter("@Fin_Period_Code", System.Data.SqlDbType.Int)
            Dim spar_SellingEntityInsert As New System.Data.SqlClient.SqlParameter("@SellingEntityCode", System.Data.SqlDbType.Int)
            Dim spar_BuyingEntityInsert As New System.Data.SqlClient.SqlParameter("@BuyingEntityCode", System.Data.SqlDbType.Int)
            Dim spar_TransactionTypeInsert As New System.Data.SqlClient.SqlParameter("@TransactionType", System.Data.SqlDbType.Int)
            Dim spar_OpeningBalance As New System.Data.SqlClient.SqlParameter("@OpeningBal", System.Data.SqlDbType.Decimal)
            Dim spar_DeferTaxOpeningBal As New System.Data.SqlClient.SqlParameter("@DTAOpeningBal", System.Data.SqlDbType.Decimal)
            Dim spar_InvestingCo As New System.Data.SqlClient.SqlParameter("@InvestingCo", System.Data.SqlDbType.Int)
            Dim spar_LatestChangeEachPeriodAmt As New System.Data.SqlClient.SqlParameter("@LatestChangeEachPeriodAmt", System.Data.SqlDbType.Int)
            Dim spar_LatestChangeLastPeriodAmt As New System.Data.SqlClient.SqlParameter("@LatestChangeLastPeriodAmt", System.Data.SqlDbType.Int)
            Dim spar_Infinite As New System.Data.SqlClient.SqlParameter("@InfiniteUsefulLife", System.Data.SqlDbType.Bit)
            Dim spar_IsAssociate As New System.Data.SqlClient.SqlParameter("@IsAssociate", System.Data.SqlDbType.Bit)
            ' Set up for the insert path. The update branch replaces it with an input parameter
            ' under a different name.
            Dim spar_Fin_JournalCodeReturn As New System.Data.SqlClient.SqlParameter("@Fin_InvTranSetupCodeReturn", System.Data.SqlDbType.Int)


            Dim sSPUsed As String

            ' An empty code is the only signal for a new record. Any other value is treated as the
            ' key of an existing setup.
            If sFinCode = "" Then

                sSPUsed = "Finproc_M_InvTranSetup_MainInsert"

                ' As an output parameter it receives the code generated by the insert procedure.
                ' The 0 assigned below is what is actually sent in.
                spar_Fin_JournalCodeReturn.Direction = ParameterDirection.Output
                spar_Fin_JournalCodeReturn.Value = ""

                spar_Fin_JournalCodeReturn.Value = 0

                sAuditOpeningCode = "Insert"
            Else

                ' Looks up the saved record. sOldCode is then compared with the trimmed text box
                ' to detect a rename.
                gf_RetrieveRecord(sFinCode, sOldCode, sNewCode)

                If sOldCode <> txtCode.Text.Trim Then
                    ' Example: an old code AB edited to AC gives the remark Code has been change
                    ' from "AB" to "AC".
                    sRemarks = "Code has been change from """ & sOldCode & """ to """ & txtCode.Text.Trim & """"
                End If

                sSPUsed = "Finproc_M_InvTranSetup_MainUpdate"

                ' On update the existing key is sent as an input named @Fin_InvTranSetupCode, so
                ' nothing is read back from it after the call.
                spar_Fin_JournalCodeReturn = New System.Data.SqlClient.SqlParameter("@Fin_InvTranSetupCode", System.Data.SqlDbType.Int)
                spar_Fin_JournalCodeReturn.Value = sFinCode


                ' Runs before the update procedure. A False result stops the main save, which
                ' makes gf_SaveRecord roll back the whole transaction.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    gf_SaveMainRecord = False
                    Exit Function
                End If

                ' An update keeps its existing code, so the later steps attach their rows to
                ' sFinCode.
                sReturnJournalCode = sFinCode

                sAuditOpeningCode = "Update"
            End If

            spar_CodeInsert.Value = txtCode.Text.Trim()
            spar_DescriptionInsert.Value = txtDesc.Text.Trim()
            spar_GroupCodeInsert.Value = GroupId
            spar_Fin_Period_CodeInsert.Value = cboPeriod.Text("Fin_Period_Code")
            spar_SellingEntityInsert.Value = cboSellingEntity.Text("Fin_Entity_Main_Code")
            spar_BuyingEntityInsert.Value = cboBuyingEntity.Text("Fin_Entity_Main_Code")
            spar_InvestingCo.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")

            ' The radio button picks the transaction type: checked sends 0, otherwise 1. The same
            ' value later chooses the audit description, where 0 gives "Inventory to PPE" and 1
            ' gives "PPE to PPE".
            If rbtnInvToPPE.Checked = True Then
                spar_TransactionTypeInsert.Value = 0
            Else
                spar_TransactionTypeInsert.Value = 1
            End If

            ' New setups, and saves flagged by blnTransactionSave, take both opening balances from
            ' the text boxes. Other updates send the balances passed in by the caller, so text-box
            ' edits are not used in that case. Example: sFinCode "12" with blnTransactionSave
            ' False sends numUnrealProfOpeningBal and numDTAOpeningBal.
            If sFinCode = "" Or blnTransactionSave = True Then
                ' The raw text is stored in a Decimal parameter and converted only when the
                ' command runs. Text that is not numeric therefore throws at execution and ends in
                ' the Catch below.
                spar_OpeningBalance.Value = txtOpening.Text
                spar_DeferTaxOpeningBal.Value = txtOpeningDeferTax.Text
            Else
                spar_OpeningBalance.Value = numUnrealProfOpeningBal
                spar_DeferTaxOpeningBal.Value = numDTAOpeningBal
            End If

            spar_LatestChangeEachPeriodAmt.Value = iLatestChangeEachPeriodAmt
            spar_LatestChangeLastPeriodAmt.Value = iLatestChangeLastPeriodAmt
            spar_Infinite.Value = chkInfiniteUsefulLife.Checked

            Dim strNatureDesc As String

            ' Compares the parameter's Object value with 0. This late-bound comparison is allowed
            ' because Option Strict is Off.
            If spar_TransactionTypeInsert.Value = 0 Then
                strNatureDesc = "Inventory to PPE"
            Else
                strNatureDesc = "PPE to PPE"
            End If

            ' Only the form name M_InvTranSetup_Main sends IsAssociate as 0. Any other form name,
            ' including an empty one, sends 1.
            If sFormName = "M_InvTranSetup_Main" Then
                spar_IsAssociate.Value = 0
            Else
                spar_IsAssociate.Value = 1
            End If

            ' The audit entry is written before the main procedure runs. If it fails, the header
            ' is never sent and the caller rolls back.
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, strNatureDesc, "", "",
                             spar_CodeInsert.Value,
                             "", "", "", "", "",
                             "", "", "",
                             sRemarks, sAuditOpeningCode, True, "") = False Then
                gf_SaveMainRecord = False
                Exit Function
            End If

            ' Sends whichever procedure was chosen above with the same parameter list. On update,
            ' the last parameter carries the existing key instead of receiving a new one.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                      sSPUsed, _
                                      spar_CodeInsert, spar_DescriptionInsert, spar_GroupCodeInsert, spar_Fin_Period_CodeInsert, _
                                      spar_SellingEntityInsert, spar_BuyingEntityInsert, _
                                      spar_TransactionTypeInsert, spar_OpeningBalance, spar_DeferTaxOpeningBal, spar_InvestingCo, spar_LatestChangeEachPeriodAmt, spar_LatestChangeLastPeriodAmt, spar_Infinite, spar_IsAssociate, _
                                      spar_Fin_JournalCodeReturn)

            ' Only the insert path reads the output. The Int value is converted implicitly to the
            ' String sReturnJournalCode.
            If sFinCode = "" Then
                sReturnJournalCode = spar_Fin_JournalCodeReturn.Value
            End If

        Catch ex As Exception
            ' Reports the error and returns False. Rolling back is left to gf_SaveRecord.
            gf_SaveMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the account mappings and amounts for the setup identified by sFinCode, which
    ''' gf_SaveRecord supplies as sReturnMain. It always calls the insert procedure, for new and
    ''' edited setups alike.
    ''' </summary>
    Private Function gf_SaveExtraRecord(ByRef sFinCode As String, ByRef rbtnInvToPPE As System.Windows.Forms.RadioButton, ByRef cboSales As FMerge_LookUp,
                                        ByRef txtSalesDisposalProceed As FMerge_NumberBox, ByRef cboPurchaseOriCost As FMerge_LookUp,
                                        ByRef txtPurchaseOriCost As FMerge_NumberBox, ByRef cboOriAccDepn As FMerge_LookUp,
                                        ByRef txtOriAccDepn As FMerge_NumberBox, ByRef cboUnrealProf As FMerge_LookUp,
                                        ByRef txtUnrealProf As FMerge_NumberBox, ByRef cboTaxRateCategory As FMerge_LookUp,
                                        ByRef txtTaxRateCategory As FMerge_NumberBox, ByRef cboDeferTax As FMerge_LookUp,
                                        ByRef txtDeferTax As FMerge_NumberBox, ByRef cboTaxExp As FMerge_LookUp,
                                        ByRef cboDepn As FMerge_LookUp, ByRef cboAccDepn As FMerge_LookUp, ByRef chkHistoricalRecord As System.Windows.Forms.CheckBox,
                                        ByRef cboTaxExpRealisation As FMerge_LookUp) As Boolean
        Try
            gf_SaveExtraRecord = True

            Const sSPUsed As String = "Finproc_M_InvTranSetup_ExtraInsert"

            Dim spar_Fin_InvTranSetupCode As New System.Data.SqlClient.SqlParameter("@Fin_InvTranSetupCode", System.Data.SqlDbType.Int)
            Dim spar_Fin_SalesCode As New System.Data.SqlClient.SqlParameter("@Fin_SalesCode", System.Data.SqlDbType.Int)
            Dim spar_SalesDisposalProceedAmt As New System.Data.SqlClient.SqlParameter("@SalesDisposalProceedAmt", System.Data.SqlDbType.Decimal)
            Dim spar_Fin_PurchaseOriCostCode As New System.Data.SqlClient.SqlParameter("@Fin_PurchaseOriCostCode", System.Data.SqlDbType.Int)
            Dim spar_PurchaseOriCostAmt As New System.Data.SqlClient.SqlParameter("@PurchaseOriCostAmt", System.Data.SqlDbType.Decimal)
            Dim spar_Fin_OriAccDepnCode As New System.Data.SqlClient.SqlParameter("@Fin_OriAccDepnCode", System.Data.SqlDbType.Int)
            Dim spar_OriAccDepnAmt As New System.Data.SqlClient.SqlParameter("@OriAccDepnAmt", System.Data.SqlDbType.Decimal)
            Dim spar_Fin_UnrealProfCode As New System.Data.SqlClient.SqlParameter("@Fin_UnrealProfCode", System.Data.SqlDbType.Int)
            Dim spar_UnrealProfAmt As New System.Data.SqlClient.SqlParameter("@UnrealProfAmt", System.Data.SqlDbType.Decimal)
            Dim spar_Fin_TaxRateCatCode As New System.Data.SqlClient.SqlParameter("@Fin_TaxRateCatCode", System.Data.SqlDbType.Int)
            Dim spar_TaxRate As New System.Data.SqlClient.SqlParameter("@TaxRate", System.Data.SqlDbType.Decimal)
            Dim spar_Fin_DeferTaxCode As New System.Data.SqlClient.SqlParameter("@Fin_DeferTaxCode", System.Data.SqlDbType.Int)
            Dim spar_DeferTaxAmt As New System.Data.SqlClient.SqlParameter("@DeferTaxAmt", System.Data.SqlDbType.Decimal)
            Dim spar_Fin_TaxExpensesCode As New System.Data.SqlClient.SqlParameter("@Fin_TaxExpensesCode", System.Data.SqlDbType.Int)
            Dim spar_Fin_DepnCode As New System.Data.SqlClient.SqlParameter("@Fin_DepnCode", System.Data.SqlDbType.Int)
            Dim spar_Fin_AccDepnCode As New System.Data.SqlClient.SqlParameter("@Fin_AccDepnCode", System.Data.SqlDbType.Int)
            Dim spar_bitHistoricalRecord As New System.Data.SqlClient.SqlParameter("@HistoricalRecord", System.Data.SqlDbType.Bit)
            Dim spar_Fin_TaxExpCodeRealisation As New System.Data.SqlClient.SqlParameter("@Fin_TaxExpCodeRealisation", System.Data.SqlDbType.Int)

            spar_Fin_InvTranSetupCode.Value = sFinCode

            ' An inventory-to-PPE setup uses a sales account and sends 0 for the original
            ' accumulated-depreciation code and amount. PPE-to-PPE is the reverse and sends 0 for
            ' the sales account. Example: with the radio button checked, @Fin_SalesCode gets the
            ' sales lookup key, while @Fin_OriAccDepnCode and @OriAccDepnAmt are both 0.
            If rbtnInvToPPE.Checked = True Then
                spar_Fin_SalesCode.Value = cboSales.Text("Fin_COA_Code")
                spar_Fin_OriAccDepnCode.Value = 0
                spar_OriAccDepnAmt.Value = 0
            Else
                spar_Fin_SalesCode.Value = 0
                spar_Fin_OriAccDepnCode.Value = cboOriAccDepn.Text("Fin_COA_Code")
                spar_OriAccDepnAmt.Value = txtOriAccDepn.Text
            End If
            ' The remaining accounts and amounts are sent for both transaction types. Amounts go
            ' in as text and are converted when the procedure runs.
            spar_SalesDisposalProceedAmt.Value = txtSalesDisposalProceed.Text
            spar_Fin_PurchaseOriCostCode.Value = cboPurchaseOriCost.Text("Fin_COA_Code")
            spar_PurchaseOriCostAmt.Value = txtPurchaseOriCost.Text
            spar_Fin_UnrealProfCode.Value = cboUnrealProf.Text("Fin_COA_Code")
            spar_UnrealProfAmt.Value = txtUnrealProf.Text
            ' The tax rate category is read with Fin_TaxRateCode, unlike the account lookups,
            ' which use Fin_COA_Code.
            spar_Fin_TaxRateCatCode.Value = cboTaxRateCategory.Text("Fin_TaxRateCode")
            spar_TaxRate.Value = txtTaxRateCategory.Text
            spar_Fin_DeferTaxCode.Value = cboDeferTax.Text("Fin_COA_Code")
            spar_DeferTaxAmt.Value = txtDeferTax.Text
            spar_Fin_TaxExpensesCode.Value = cboTaxExp.Text("Fin_COA_Code")
            spar_Fin_DepnCode.Value = cboDepn.Text("Fin_COA_Code")
            spar_Fin_AccDepnCode.Value = cboAccDepn.Text("Fin_COA_Code")
            spar_bitHistoricalRecord.Value = chkHistoricalRecord.Checked
            spar_Fin_TaxExpCodeRealisation.Value = cboTaxExpRealisation.Text("Fin_COA_Code")

            ' A single insert for each save. Any exception is caught below and turned into False.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                      sSPUsed, _
                                      spar_Fin_InvTranSetupCode, spar_Fin_SalesCode, spar_SalesDisposalProceedAmt, _
                                      spar_Fin_PurchaseOriCostCode, spar_PurchaseOriCostAmt, _
                                      spar_Fin_OriAccDepnCode, spar_OriAccDepnAmt, spar_Fin_UnrealProfCode, spar_UnrealProfAmt, _
                                      spar_Fin_TaxRateCatCode, spar_TaxRate, spar_Fin_DeferTaxCode, spar_DeferTaxAmt, _
                                      spar_Fin_TaxExpensesCode, spar_Fin_DepnCode, spar_Fin_AccDepnCode, _
                                      spar_bitHistoricalRecord, spar_Fin_TaxExpCodeRealisation)


        Catch ex As Exception
            gf_SaveExtraRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one journal line for each grid row that has a code, all under sFinCode. Returns
    ''' False if any row's insert throws.
    ''' </summary>
    Private Function gf_SaveDetailRecord(ByRef sFinCode As String, ByRef dgvJournalEntry As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveDetailRecord = True

            Const sSPUsed As String = "Finproc_M_InvTranSetup_DetailInsert"

            ' Created once and reused for every row. Each iteration overwrites all their values
            ' before the call, so no value carries over from the previous row.
            Dim spar_InvTranSetupCodeInsert As New System.Data.SqlClient.SqlParameter("@Fin_InvTranSetupCode", System.Data.SqlDbType.Int)
            Dim spar_COAInsert As New System.Data.SqlClient.SqlParameter("@Fin_COA_Code", System.Data.SqlDbType.Int)
            Dim spar_DebitLoad As New System.Data.SqlClient.SqlParameter("@Debit", System.Data.SqlDbType.Decimal)
            Dim spar_CreditLoad As New System.Data.SqlClient.SqlParameter("@Credit", System.Data.SqlDbType.Decimal)
            Dim spar_Forex_Rate As New System.Data.SqlClient.SqlParameter("@Forex_Rate", System.Data.SqlDbType.Decimal)
            Dim spar_Forex_Debit As New System.Data.SqlClient.SqlParameter("@Forex_Debit", System.Data.SqlDbType.Decimal)
            Dim spar_Forex_Credit As New System.Data.SqlClient.SqlParameter("@Forex_Credit", System.Data.SqlDbType.Decimal)

            With dgvJournalEntry
                If .Rows.Count > 0 Then

                    For iCounter As Integer = 0 To .Rows.Count - 1
                        ' CStr of a null cell value gives an empty string, so new rows with no
                        ' code are skipped along with cleared ones.
                        If CStr(.Rows(iCounter).Cells("Code").Value) = "" Then
                        Else

                            spar_InvTranSetupCodeInsert.Value = sFinCode
                            ' The account key comes from the cell's Tag, not from its displayed
                            ' Value.
                            spar_COAInsert.Value = .Rows(iCounter).Cells("Code").Tag
                            spar_DebitLoad.Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(iCounter).Cells("Debit").Value, True)
                            spar_CreditLoad.Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(iCounter).Cells("Credit").Value, True)

                            ' The rate is fixed at 1, so the forex amounts equal the local ones.
                            ' Example: a debit of 150.00 gives a forex debit of 150.00.
                            spar_Forex_Rate.Value = 1
                            ' Multiplies two Object values with late binding, which Option Strict
                            ' Off permits.
                            spar_Forex_Debit.Value = spar_DebitLoad.Value * spar_Forex_Rate.Value
                            spar_Forex_Credit.Value = spar_CreditLoad.Value * spar_Forex_Rate.Value

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                      sSPUsed, _
                                                      spar_InvTranSetupCodeInsert, spar_COAInsert, spar_DebitLoad, spar_CreditLoad, spar_Forex_Rate, spar_Forex_Debit, spar_Forex_Credit)

                        End If
                    Next

                End If
            End With
        Catch ex As Exception
            ' A failure on any row returns False. Rows already inserted are left for the caller's
            ' rollback to undo.
            gf_SaveDetailRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

End Class
