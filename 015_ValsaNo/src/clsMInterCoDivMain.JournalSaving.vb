' Saves the child rows of an inter-company dividend record by turning grid rows and form controls
' into calls to insert stored procedures, and deletes the record by its code. Each save method
' creates its SqlParameter objects once and reuses them, overwriting each Value before every
' gf_ExecuteStoredProcedure call. gf_DeleteRecord removes the detail rows first; when blnAll is
' True it runs in one transaction and reads the record's Code through gf_RetrieveRecord while the
' main row still exists, writes an audit entry, and then deletes the main row. Every save method
' reports failure only through its Boolean result, and among them only gf_SaveJrRecord also passes
' the exception to gclsError.
Option Explicit On

Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
Imports RalviRel
Imports System.Data.SqlClient
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class clsMInterCoDivMain
    Inherits clsData

    ''' <summary>
    ''' Inserts one journal line per grid row through Finproc_M_InterCoDiv_JrInsert, and every line
    ''' carries the same sFinCode. No transaction is started here, so lines inserted before a
    ''' failing row stay written unless the caller rolls back.
    ''' </summary>
    Private Function gf_SaveJrRecord(ByRef sFinCode As String, ByRef dgvJournalEntry As FMerge_DataGridViewEntry) As Boolean
        Try
            ' The result is preset to True and changes only in the Catch block. An empty grid, or
            ' one whose rows all have an empty Code, returns True with nothing inserted.
            gf_SaveJrRecord = True
            Dim sProcName As String
            Dim prmFinCode As SqlParameter
            Dim prmCOA As SqlParameter
            Dim prmDebit As SqlParameter
            Dim prmCredit As SqlParameter
            Dim prmForexRate As SqlParameter
            Dim prmForexDebit As SqlParameter
            Dim prmForexCredit As SqlParameter
            Dim i As Integer
            sProcName = "Finproc_M_InterCoDiv_JrInsert"

            ' The parameters are built once outside the loop and reused for every row. Each
            ' qualifying row overwrites every Value before the call, so no row inherits a value
            ' from the previous one.
            prmFinCode = New SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmCOA = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            prmForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            With dgvJournalEntry
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows with an empty Code value are skipped without being saved.
                        If .Rows(i).Cells("Code").Value <> "" Then
                            prmFinCode.Value = sFinCode
                            ' The chart-of-accounts key comes from the cell's Tag, not from the
                            ' text shown in the cell.
                            prmCOA.Value = .Rows(i).Cells("Code").Tag
                            ' FormatNumber returns a string in the current number format. True in
                            ' its digits argument converts to -1, which means the regional default
                            ' number of decimals.
                            prmDebit.Value = FormatNumber(.Rows(i).Cells("Debit").Value, True)
                            prmCredit.Value = FormatNumber(.Rows(i).Cells("Credit").Value, True)
                            ' The rate is fixed at 1, so the forex amounts always equal the local
                            ' ones. For example, Debit 250.00 and Credit 0 give Forex_Debit 250.00
                            ' and Forex_Credit 0.
                            prmForexRate.Value = 1
                            prmForexDebit.Value = prmDebit.Value * prmForexRate.Value
                            prmForexCredit.Value = prmCredit.Value * prmForexRate.Value
                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmCOA, prmDebit, prmCredit, prmForexRate, prmForexDebit, prmForexCredit)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' The error handler is called here, so the caller gets False and the error has already
            ' been reported.
            gf_SaveJrRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one cash-flow transfer row per grid row through Finproc_M_InterCoDiv_CFTrfEntInsert,
    ''' carrying the amount, the exchange rate, the local amount, the equity rate and their manual
    ''' flags.
    ''' </summary>
    Private Function pf_SaveTrfEntity(ByRef sFinCode As String, ByRef dgvCFTrfEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            ' The result is preset to True, so an empty grid or one with no complete account pair
            ' returns True and saves nothing.
            pf_SaveTrfEntity = True
            Dim sProcName As String
            Dim prmFinCode As SqlParameter
            Dim prmDrCOA As SqlParameter
            Dim prmCrCOA As SqlParameter
            Dim prmAmt As SqlParameter
            Dim prmExRate As SqlParameter
            Dim prmLocalAmt As SqlParameter
            Dim prmExRateFlag As SqlParameter
            Dim prmEquityRate As SqlParameter
            Dim prmEquityRateFlag As SqlParameter
            Dim i As Integer

            sProcName = "Finproc_M_InterCoDiv_CFTrfEntInsert"

            prmFinCode = New SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmDrCOA = New SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            prmCrCOA = New SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            prmAmt = New SqlParameter("@Amount", SqlDbType.Decimal)
            prmExRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            prmExRateFlag = New SqlParameter("@ManualRate", SqlDbType.Bit)
            prmLocalAmt = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            prmEquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)
            prmEquityRateFlag = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)

            With dgvCFTrfEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' A row is saved only when both the debit and the credit account Tags are
                        ' non-empty. A row that has only one of the two accounts is skipped.
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then
                            prmFinCode.Value = sFinCode
                            prmDrCOA.Value = .Rows(i).Cells("DrAccCode").Tag
                            prmCrCOA.Value = .Rows(i).Cells("CrAccCode").Tag
                            prmAmt.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            prmExRate.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            ' CType to Boolean throws on a DBNull cell. The Catch then returns
                            ' False, and any rows inserted earlier in the loop remain.
                            prmExRateFlag.Value = CType(.Rows(i).Cells("ManualRate").Value, Boolean)
                            prmLocalAmt.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            prmEquityRate.Value = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value)
                            prmEquityRateFlag.Value = CType(.Rows(i).Cells("ManualEquityRate").Value, Boolean)

                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmDrCOA, prmCrCOA, prmAmt, prmExRate, prmExRateFlag, prmLocalAmt, prmEquityRate, prmEquityRateFlag)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ' The exception is swallowed without calling the error handler, so the caller sees
            ' only False.
            pf_SaveTrfEntity = False
        End Try
    End Function

    ''' <summary>
    ''' Same row loop as pf_SaveTrfEntity, but each saved row sends only the account pair and the
    ''' amount to Finproc_M_InterCoDiv_CFTrfGrpInsert, with no rate fields.
    ''' </summary>
    Private Function pf_SaveTrfGroup(ByRef sFinCode As String, ByRef dgvCFTrfGroup As FMerge_DataGridViewEntry) As Boolean
        Try
            pf_SaveTrfGroup = True
            Dim sProcName As String
            Dim prmFinCode As SqlParameter
            Dim prmDrCOA As SqlParameter
            Dim prmCrCOA As SqlParameter
            Dim prmAmt As SqlParameter
            Dim i As Integer

            sProcName = "Finproc_M_InterCoDiv_CFTrfGrpInsert"

            prmFinCode = New SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmDrCOA = New SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            prmCrCOA = New SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            prmAmt = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvCFTrfGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows that lack either the debit or the credit account Tag are skipped.
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then
                            prmFinCode.Value = sFinCode
                            prmDrCOA.Value = .Rows(i).Cells("DrAccCode").Tag
                            prmCrCOA.Value = .Rows(i).Cells("CrAccCode").Tag
                            prmAmt.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmDrCOA, prmCrCOA, prmAmt)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            ' The exception is swallowed here too, so failure is visible only through the False
            ' result.
            pf_SaveTrfGroup = False
        End Try
    End Function

    ''' <summary>
    ''' Always makes exactly two insert calls to Finproc_M_InterCoDiv_CFMovDivPayInsert, first
    ''' DivPayType 1 and then 2, whether or not the form fields were filled. The values come from
    ''' the passed lookups, number boxes and check boxes.
    ''' </summary>
    Private Function pf_SaveDivPay(ByRef sFinCode As String, ByRef cboCFExtraDivPayIntEntSubCat As FMerge_LookUp, ByRef cboCFExtraDivPayInvEntTranx As FMerge_LookUp, ByRef txtCFExtraDivPayInvEntAmt As FMerge_NumberBox, ByRef txtCFExtraDivPayInvEntExRate As FMerge_NumberBox, ByRef txtCFExtraDivPayInvEntLocalAmt As FMerge_NumberBox, ByRef cboCFExtraDivPayNCISubCat As FMerge_LookUp, ByRef cboCFExtraDivPayNCITranx As FMerge_LookUp, ByRef txtCFExtraDivPayNCIAmt As FMerge_NumberBox, ByRef txtCFExtraDivPayNCIExRate As FMerge_NumberBox, ByRef txtCFExtraDivPayNCILocalAmt As FMerge_NumberBox, ByRef chkCFExtraDivPayInvEntExRate As CheckBox, ByRef chkCFExtraDivPayNCIExRate As CheckBox) As Boolean
        Try
            ' The result is preset to True. If the first call throws, the second set is never sent
            ' and the result becomes False.
            pf_SaveDivPay = True
            Dim sProcName As String
            Dim prmFinCode As SqlParameter
            Dim prmDivPayType As SqlParameter
            Dim prmSubCatCode As SqlParameter
            Dim prmTranxCode As SqlParameter
            Dim prmAmt As SqlParameter
            Dim prmExRate As SqlParameter
            Dim prmExRateFlag As SqlParameter
            Dim prmLocalAmt As SqlParameter
            Dim prmEquityRate As SqlParameter
            Dim prmEquityRateFlag As SqlParameter
            Dim prmManualRate As SqlParameter

            sProcName = "Finproc_M_InterCoDiv_CFMovDivPayInsert"

            prmFinCode = New SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmDivPayType = New SqlParameter("@DivPayType", SqlDbType.Int)
            prmSubCatCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            prmTranxCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            prmAmt = New SqlParameter("@Amount", SqlDbType.Decimal)
            prmExRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            prmExRateFlag = New SqlParameter("@ManualRate", SqlDbType.Bit)
            prmLocalAmt = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            prmEquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)
            prmEquityRateFlag = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)
            prmManualRate = New SqlParameter("@FormManualRate", SqlDbType.Bit)

            'Saving Intercompany Pay
            prmFinCode.Value = sFinCode
            ' Type 1 marks the set built from the IntEnt/InvEnt controls.
            prmDivPayType.Value = 1
            ' The sub-category key is read from the lookup by the column name
            ' "Fin_SubCategoryCode".
            prmSubCatCode.Value = cboCFExtraDivPayIntEntSubCat.Text("Fin_SubCategoryCode")
            prmTranxCode.Value = cboCFExtraDivPayInvEntTranx.Text("Fin_TransactionHeaderCode")
            prmAmt.Value = IsDBNumberNull(txtCFExtraDivPayInvEntAmt.Text)
            prmExRate.Value = IsDBNumberNull(txtCFExtraDivPayInvEntExRate.Text)
            prmExRateFlag.Value = 1   'ExChangeRate Flag must be 1 (True)
            prmLocalAmt.Value = IsDBNumberNull(txtCFExtraDivPayInvEntLocalAmt.Text)
            ' The equity rate is taken from the same exchange-rate box as @ExchangeRate, so both
            ' rates are sent with the same value. For example, a box holding 3.5 sends 3.5 for
            ' each.
            prmEquityRate.Value = IsDBNumberNull(txtCFExtraDivPayInvEntExRate.Text)
            prmEquityRateFlag.Value = 1   'EquityRate Flag must be 1 (True)
            ' Only this flag follows the check box. The @ManualRate and @ManualEquityRate flags
            ' above are always sent as 1.
            prmManualRate.Value = chkCFExtraDivPayInvEntExRate.Checked  'Indicate ManualRate

            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmDivPayType, prmSubCatCode, prmTranxCode, prmAmt, prmExRate, prmExRateFlag, prmLocalAmt, prmEquityRate, prmEquityRateFlag, prmManualRate)

            'Saving Non-Intercompany Pay
            prmFinCode.Value = sFinCode
            ' Type 2 marks the set built from the NCI controls. The same parameter objects are
            ' reused, and every Value is overwritten before the second call.
            prmDivPayType.Value = 2
            prmSubCatCode.Value = cboCFExtraDivPayNCISubCat.Text("Fin_SubCategoryCode")
            prmTranxCode.Value = cboCFExtraDivPayNCITranx.Text("Fin_TransactionHeaderCode")
            prmAmt.Value = IsDBNumberNull(txtCFExtraDivPayNCIAmt.Text)
            prmExRate.Value = IsDBNumberNull(txtCFExtraDivPayNCIExRate.Text)
            prmExRateFlag.Value = 1   'ExChangeRate Flag must be 1 (True)
            prmLocalAmt.Value = IsDBNumberNull(txtCFExtraDivPayNCILocalAmt.Text)
            ' As in the first set, the NCI exchange-rate box also supplies the equity rate.
            prmEquityRate.Value = IsDBNumberNull(txtCFExtraDivPayNCIExRate.Text)
            prmEquityRateFlag.Value = 1   'EquityRate Flag must be 1 (True)
            prmManualRate.Value = chkCFExtraDivPayNCIExRate.Checked  'Indicate ManualRate

            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmDivPayType, prmSubCatCode, prmTranxCode, prmAmt, prmExRate, prmExRateFlag, prmLocalAmt, prmEquityRate, prmEquityRateFlag, prmManualRate)

        Catch ex As Exception
            ' The exception is swallowed, so the caller sees only False.
            pf_SaveDivPay = False
        End Try
    End Function

    ''' <summary>
    ''' Makes a single insert to Finproc_M_InterCoDiv_CFMovDivRecInsert with DivRecType 1. It fills
    ''' the fields the same way pf_SaveDivPay does, including the equity rate copied from the
    ''' exchange-rate box.
    ''' </summary>
    Private Function pf_SaveDivRec(ByRef sFinCode As String, ByRef cboCFExtraDivRecIntEntSubCat As FMerge_LookUp, ByRef cboCFExtraDivRecInvEntTranx As FMerge_LookUp, ByRef txtCFExtraDivRecInvEntAmt As FMerge_NumberBox, ByRef txtCFExtraDivRecInvEntExRate As FMerge_NumberBox, ByRef txtCFExtraDivRecInvEntLocalAmt As FMerge_NumberBox, ByRef chkCFExtraDivRecInvEntExRate As CheckBox) As Boolean
        Try
            pf_SaveDivRec = True
            Dim sProcName As String
            Dim prmFinCode As SqlParameter
            Dim prmDivRecType As SqlParameter
            Dim prmSubCatCode As SqlParameter
            Dim prmTranxCode As SqlParameter
            Dim prmAmt As SqlParameter
            Dim prmExRate As SqlParameter
            Dim prmExRateFlag As SqlParameter
            Dim prmLocalAmt As SqlParameter
            Dim prmEquityRate As SqlParameter
            Dim prmEquityRateFlag As SqlParameter
            Dim prmManualRate As SqlParameter

            sProcName = "Finproc_M_InterCoDiv_CFMovDivRecInsert"

            prmFinCode = New SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmDivRecType = New SqlParameter("@DivRecType", SqlDbType.Int)
            prmSubCatCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            prmTranxCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            prmAmt = New SqlParameter("@Amount", SqlDbType.Decimal)
            prmExRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            prmExRateFlag = New SqlParameter("@ManualRate", SqlDbType.Bit)
            prmLocalAmt = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            prmEquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)
            prmEquityRateFlag = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)
            prmManualRate = New SqlParameter("@FormManualRate", SqlDbType.Bit)

            'Saving Intercompany Receive
            prmFinCode.Value = sFinCode
            ' DivRecType is always 1 here, because this method sends only one set of values.
            prmDivRecType.Value = 1
            prmSubCatCode.Value = cboCFExtraDivRecIntEntSubCat.Text("Fin_SubCategoryCode")
            prmTranxCode.Value = cboCFExtraDivRecInvEntTranx.Text("Fin_TransactionHeaderCode")
            prmAmt.Value = IsDBNumberNull(txtCFExtraDivRecInvEntAmt.Text)
            prmExRate.Value = IsDBNumberNull(txtCFExtraDivRecInvEntExRate.Text)
            prmExRateFlag.Value = 1   'ExChangeRate Flag must be 1 (True)
            prmLocalAmt.Value = IsDBNumberNull(txtCFExtraDivRecInvEntLocalAmt.Text)
            ' The equity rate repeats the exchange-rate box value, so @ExchangeRate and
            ' @EquityRate are equal.
            prmEquityRate.Value = IsDBNumberNull(txtCFExtraDivRecInvEntExRate.Text)
            prmEquityRateFlag.Value = 1   'EquityRate Flag must be 1 (True)
            ' The check box state goes to @FormManualRate, while both stored rate flags stay fixed
            ' at 1.
            prmManualRate.Value = chkCFExtraDivRecInvEntExRate.Checked  'Indicate ManualRate

            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmDivRecType, prmSubCatCode, prmTranxCode, prmAmt, prmExRate, prmExRateFlag, prmLocalAmt, prmEquityRate, prmEquityRateFlag, prmManualRate)

        Catch ex As Exception
            ' The exception is swallowed, and failure shows only as False.
            pf_SaveDivRec = False
        End Try
    End Function


    ''' <summary>
    ''' Looks up the record's Code for the audit entry. The result is passed back only through
    ''' sExistingCode, which keeps its incoming value when no row matches. A failed query is
    ''' passed on to the caller as an exception.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sExistingCode As String) As Boolean
        Try
            Dim dsResult As New DataSet
            Dim sSQLstmt As String

            ' Single quotes are doubled before each value is placed inside the literal. For
            ' example, a code of ab'c becomes 'ab''c', so the value cannot end the string early.
            sSQLstmt = "SELECT Code" _
                & " FROM M_InterCoDiv_Main WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "'" _
                & " AND Fin_InterCoDiv_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsResult = gf_ExecuteDataset(sSQLstmt)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read, and its Code is trimmed before
                            ' being passed back.
                            sExistingCode = Trim(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    '********************************************************************************
    'Purpose:   Generate Delete Stored Procedure to delete data
    'Inputs:    sFinCode, blnAll and sFormName
    'Returns:   True when the record was deleted
    '********************************************************************************
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef blnAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            ' A code of "0" returns at once with the default result False, and nothing is deleted.
            If sFinCode = "0" Then Exit Function
            Dim sExistingCode As String = ""
            Dim sProcName As String = ""
            Dim prmFinCode As SqlParameter

            ' A transaction is opened only when blnAll is True. Otherwise the detail delete runs
            ' in whatever transaction state the caller set up.
            If blnAll = True Then gf_BeginTrans()

            ' Delete Detail
            sProcName = "Finproc_M_InterCoDiv_DetailDelete"
            prmFinCode = New SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmFinCode.Value = sFinCode


            ' The detail rows are removed first, before any main-row work.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)

            If blnAll = True Then
                ' The Code is read after the details are gone but before the main delete, because
                ' it comes from M_InterCoDiv_Main. If no row matches, sExistingCode stays "".
                Call gf_RetrieveRecord(sFinCode, sExistingCode)

                ' When the audit insert fails, the rollback also undoes the detail delete above,
                ' and the method returns False.
                If gf_AuditTrialInsert(sFormName, "", "", "", sExistingCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                ' Delete Main
                sProcName = "Finproc_M_InterCoDiv_MainDelete"
                ' prmFinCode still holds sFinCode from the detail delete, so the same parameter
                ' object is passed again.
                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)

            End If

            If blnAll = True Then gf_CommitTrans()
            ' True is returned after the commit when blnAll is True, or right after the detail
            ' delete otherwise.
            gf_DeleteRecord = True
        Catch ex As Exception
            ' The rollback is attempted only when this method opened the transaction. The error is
            ' then reported and False is returned.
            If blnAll = True Then gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
