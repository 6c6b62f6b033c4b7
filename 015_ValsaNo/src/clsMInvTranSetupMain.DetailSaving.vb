' Persists the detail tables of an investment transaction setup by calling one insert stored
' procedure per data row, each time under the setup code the caller passes in. Depreciation rows,
' useful-life rows and edit-adjustment rows each go through their own function, and all of them
' follow the same pattern: build typed SqlParameter objects once, refill their values for every
' row, and hand them to gf_ExecuteStoredProcedure. Edit adjustments have two levels. Each header
' row is inserted first, its generated code is read back from an output parameter, and then the
' detail lines for the same period are inserted under that code. Each function starts from True
' and turns False only when it catches an exception or, for the header save, when the detail save
' reports failure.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsExtended
Imports RalviRel
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection

Partial Public Class clsMInvTranSetupMain
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Inserts one depreciation row per row of the dataset's first table, and any further tables
    ''' are ignored. A dataset with no tables, or a first table with no rows, makes no calls and
    ''' returns True. The same ten parameter objects serve every row, so each pass must assign every
    ''' value before the call, or the previous row's value would be sent again.
    ''' </summary>
    Private Function gf_SaveDepnRecord(ByRef sFinCode As String, _
                                ByRef dsAmortize As DataSet) As Boolean

        Try

            Dim prmFin_InvTranSetupCode As SqlParameter, _
                prmFin_Year_Code As SqlParameter, _
                prmFin_Period_Code As SqlParameter, _
                prmUpBalBf As SqlParameter, _
                prmUpAdj As SqlParameter, _
                prmUpDepn As SqlParameter, _
                prmDTABalBf As SqlParameter, _
                prmDTAAdjDepn As SqlParameter, _
                prmDTAAdjTax As SqlParameter, _
                prmDTAReversal As SqlParameter

            Dim m_strSQL As String
            Dim i As Integer

            ' The result is set to True before any row is sent, and only the Catch block sets it
            ' to False.
            gf_SaveDepnRecord = True

            m_strSQL = "Finproc_M_InvTranSetup_DepnInsert"

            prmFin_InvTranSetupCode = New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            prmFin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            prmFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmUpBalBf = New SqlParameter("@UpBalBf", SqlDbType.Decimal)
            prmUpAdj = New SqlParameter("@UpAdj", SqlDbType.Decimal)
            prmUpDepn = New SqlParameter("@UpDepn", SqlDbType.Decimal)
            prmDTABalBf = New SqlParameter("@DTABalBf", SqlDbType.Decimal)
            prmDTAAdjDepn = New SqlParameter("@DTAAdjDepn", SqlDbType.Decimal)
            prmDTAAdjTax = New SqlParameter("@DTAAdjTax", SqlDbType.Decimal)
            prmDTAReversal = New SqlParameter("@DTAReversal", SqlDbType.Decimal)

            With dsAmortize
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' The setup code arrives as a string but goes into an Int
                                ' parameter, so it is converted when the command runs. The same
                                ' code is used for every row.
                                prmFin_InvTranSetupCode.Value = sFinCode
                                prmFin_Year_Code.Value = .Rows(i)("Fin_Year_Code")
                                prmFin_Period_Code.Value = .Rows(i)("Fin_Period_Code")
                                ' FormatNumber receives True as its digit count, which converts to
                                ' -1, meaning the regional default digits. The result is a
                                ' formatted string, such as 1234.5 becoming "1,234.50" under a
                                ' two-decimal, comma-grouped setting. That string then reaches a
                                ' Decimal parameter. A blank amount is taken as 0 before formatting.
                                prmUpBalBf.Value = FormatNumber(IsDBNumberNull(.Rows(i)("UpBalBf")), True)
                                prmUpAdj.Value = FormatNumber(IsDBNumberNull(.Rows(i)("UpAdj")), True)
                                prmUpDepn.Value = FormatNumber(IsDBNumberNull(.Rows(i)("UpDepn")), True)
                                prmDTABalBf.Value = FormatNumber(IsDBNumberNull(.Rows(i)("DTABalBf")), True)
                                prmDTAAdjDepn.Value = FormatNumber(IsDBNumberNull(.Rows(i)("DTAAdjDepn")), True)
                                prmDTAAdjTax.Value = FormatNumber(IsDBNumberNull(.Rows(i)("DTAAdjTax")), True)
                                prmDTAReversal.Value = FormatNumber(IsDBNumberNull(.Rows(i)("DTAReversal")), True)

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, m_strSQL, _
                                    prmFin_InvTranSetupCode, _
                                    prmFin_Year_Code, _
                                    prmFin_Period_Code, _
                                    prmUpBalBf, _
                                    prmUpAdj, _
                                    prmUpDepn, _
                                    prmDTABalBf, _
                                    prmDTAAdjDepn, _
                                    prmDTAAdjTax, _
                                    prmDTAReversal)

                            Next
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception stops the loop at the failing row. This function does not undo rows
            ' already sent, and later rows are not attempted. The error goes to the shared handler
            ' with True as its second argument.
            gf_SaveDepnRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts one useful-life row per row of the given table, and an empty table makes no calls
    ''' and returns True. Only UPRAmt goes through IsDBNumberNull, and it is sent as a number rather
    ''' than through FormatNumber. The period counts and the manual flag are copied from the row as
    ''' they are.
    ''' </summary>
    Private Function gf_SaveUsefuleLifeRecord(ByRef sFinCode As String, _
                                ByRef dtUsefulLife As DataTable) As Boolean

        Try

            Dim prmFin_InvTranSetupCode As SqlParameter, _
                prmFin_Period_Code As SqlParameter, _
                prmTotalUsefulLife As SqlParameter, _
                prmPeriodLapsed As SqlParameter, _
                prmPeriodRemain As SqlParameter, _
                prmUPRAmt As SqlParameter, _
                prmManual As SqlParameter

            Dim m_strSQL As String
            Dim i As Integer

            gf_SaveUsefuleLifeRecord = True

            m_strSQL = "Finproc_M_InvTranSetup_UsefulLifeInsert"

            prmFin_InvTranSetupCode = New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            prmFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmTotalUsefulLife = New SqlParameter("@TotalUsefulLife", SqlDbType.Int)
            prmPeriodLapsed = New SqlParameter("@PeriodLapsed", SqlDbType.Int)
            ' This variable feeds the procedure's @RemainUsefulLife argument, which is read from
            ' the RemainUsefulLife column.
            prmPeriodRemain = New SqlParameter("@RemainUsefulLife", SqlDbType.Int)
            prmUPRAmt = New SqlParameter("@UPRAmt", SqlDbType.Decimal)
            prmManual = New SqlParameter("@ManualEachPeriod", SqlDbType.Bit)

            With dtUsefulLife
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        prmFin_InvTranSetupCode.Value = sFinCode
                        prmFin_Period_Code.Value = .Rows(i)("Fin_Period_Code")
                        prmTotalUsefulLife.Value = .Rows(i)("TotalUsefulLife")
                        prmPeriodLapsed.Value = .Rows(i)("PeriodLapsed")
                        prmPeriodRemain.Value = .Rows(i)("RemainUsefulLife")
                        prmUPRAmt.Value = IsDBNumberNull(.Rows(i)("UPRAmt"))
                        ' ManualEachPeriod goes to a Bit parameter, so the column value has to
                        ' convert to a boolean when the command runs.
                        prmManual.Value = .Rows(i)("ManualEachPeriod")

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, m_strSQL, _
                            prmFin_InvTranSetupCode, _
                            prmFin_Period_Code, _
                            prmTotalUsefulLife, _
                            prmPeriodLapsed, _
                            prmPeriodRemain, _
                            prmUPRAmt, _
                            prmManual)

                    Next
                End If

            End With

        Catch ex As Exception
            ' As in the depreciation save, rows sent before the exception are left in place, and
            ' the remaining rows are skipped.
            gf_SaveUsefuleLifeRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts each edit-adjustment header row and then its detail lines right away, so every
    ''' detail batch is written under the code the header insert just produced.
    ''' sReturnJournalEditCode is ByRef and is overwritten for each row, so after the loop the
    ''' caller holds only the last header's code. If two header rows share a period, that period's
    ''' detail lines are inserted under both headers, because the detail filter uses only the
    ''' period.
    ''' </summary>
    Private Function gf_SaveEditAdjRecordMain(ByRef sFinCode As String, _
                                   ByRef dtEditAdjMain As DataTable, _
                                   ByRef sReturnJournalEditCode As String, _
                                   ByRef dtEditAdjDetail As DataTable) As Boolean

        Try

            Dim prmFin_InvTranSetupCode As SqlParameter, _
                prmFin_Period_Code As SqlParameter, _
                prmFin_SalesCode As SqlParameter, _
                prmSalesDisposalProceedAmt As SqlParameter, _
                prmFin_PurchaseOriCostCode As SqlParameter, _
                prmPurchaseOriCostAmt As SqlParameter, _
                prmFin_OriAccDepnCode As SqlParameter, _
                prmOriAccDepnAmt As SqlParameter, _
                prmFin_UnrealProfCode As SqlParameter, _
                prmUnrealProfAmt As SqlParameter, _
                prmFin_DeferTaxCode As SqlParameter, _
                prmDeferTaxAmt As SqlParameter, _
                prmFin_TaxExpensesCode As SqlParameter, _
                prmFin_DepnCode As SqlParameter, _
                prmFin_AccDepnCode As SqlParameter, _
                prmFin_InvTranSetupEditCodeReturn As SqlParameter

            Dim m_strSQL As String
            Dim i As Integer

            gf_SaveEditAdjRecordMain = True

            m_strSQL = "Finproc_M_InvTranSetup_EditAdj_MainInsert"

            prmFin_InvTranSetupCode = New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            prmFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmFin_SalesCode = New SqlParameter("@Fin_SalesCode", SqlDbType.Int)
            prmSalesDisposalProceedAmt = New SqlParameter("@SalesDisposalProceedAmt", SqlDbType.Decimal)
            prmFin_PurchaseOriCostCode = New SqlParameter("@Fin_PurchaseOriCostCode", SqlDbType.Int)
            prmPurchaseOriCostAmt = New SqlParameter("@PurchaseOriCostAmt", SqlDbType.Decimal)
            prmFin_OriAccDepnCode = New SqlParameter("@Fin_OriAccDepnCode", SqlDbType.Int)
            prmOriAccDepnAmt = New SqlParameter("@OriAccDepnAmt", SqlDbType.Decimal)
            prmFin_UnrealProfCode = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)
            prmUnrealProfAmt = New SqlParameter("@UnrealProfAmt", SqlDbType.Decimal)
            prmFin_DeferTaxCode = New SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            prmDeferTaxAmt = New SqlParameter("@DeferTaxAmt", SqlDbType.Decimal)
            prmFin_TaxExpensesCode = New SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
            prmFin_DepnCode = New SqlParameter("@Fin_DepnCode", SqlDbType.Int)
            prmFin_AccDepnCode = New SqlParameter("@Fin_AccDepnCode", SqlDbType.Int)
            prmFin_InvTranSetupEditCodeReturn = New SqlParameter("@Fin_InvTranSetupEditCodeReturn", SqlDbType.Int)

            With dtEditAdjMain
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        prmFin_InvTranSetupCode.Value = sFinCode
                        prmFin_Period_Code.Value = .Rows(i)("Fin_Period_Code")
                        prmFin_SalesCode.Value = .Rows(i)("Fin_SalesCode")
                        ' The disposal proceeds amount is passed as stored in the row, while the
                        ' four amounts below are formatted. None of these amounts pass through
                        ' IsDBNumberNull.
                        prmSalesDisposalProceedAmt.Value = .Rows(i)("SalesDisposalProceedAmt")
                        prmFin_PurchaseOriCostCode.Value = .Rows(i)("Fin_PurchaseOriCostCode")
                        prmPurchaseOriCostAmt.Value = FormatNumber(.Rows(i)("PurchaseOriCostAmt"), True)
                        prmFin_OriAccDepnCode.Value = .Rows(i)("Fin_OriAccDepnCode")
                        prmOriAccDepnAmt.Value = FormatNumber(.Rows(i)("OriAccDepnAmt"), True)
                        prmFin_UnrealProfCode.Value = .Rows(i)("Fin_UnrealProfCode")
                        prmUnrealProfAmt.Value = FormatNumber(.Rows(i)("UnrealProfAmt"), True)
                        prmFin_DeferTaxCode.Value = .Rows(i)("Fin_DeferTaxCode")
                        prmDeferTaxAmt.Value = FormatNumber(.Rows(i)("DeferTaxAmt"), True)
                        prmFin_TaxExpensesCode.Value = .Rows(i)("Fin_TaxExpensesCode")
                        prmFin_DepnCode.Value = .Rows(i)("Fin_DepnCode")
                        prmFin_AccDepnCode.Value = .Rows(i)("Fin_AccDepnCode")
                        ' The return parameter is marked as output before each call so the
                        ' procedure can fill it. Its value is read back only after
                        ' gf_ExecuteStoredProcedure returns.
                        prmFin_InvTranSetupEditCodeReturn.Direction = ParameterDirection.Output

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, m_strSQL, _
                            prmFin_InvTranSetupCode, _
                            prmFin_Period_Code, _
                            prmFin_SalesCode, _
                            prmSalesDisposalProceedAmt, _
                            prmFin_PurchaseOriCostCode, _
                            prmPurchaseOriCostAmt, _
                            prmFin_OriAccDepnCode, _
                            prmOriAccDepnAmt, _
                            prmFin_UnrealProfCode, _
                            prmUnrealProfAmt, _
                            prmFin_DeferTaxCode, _
                            prmDeferTaxAmt, _
                            prmFin_TaxExpensesCode, _
                            prmFin_DepnCode, _
                            prmFin_AccDepnCode, _
                            prmFin_InvTranSetupEditCodeReturn)

                        ' The new header code is read from the output parameter as text and passed
                        ' straight to the detail save as the parent key. Example: if the procedure
                        ' returns 512, this period's detail lines are inserted with
                        ' @Fin_InvTranSetup_Edit_Code set to 512.
                        sReturnJournalEditCode = CStr(prmFin_InvTranSetupEditCodeReturn.Value)

                        ' The period value is an object taken from the row. With Option Strict Off
                        ' it is converted to the String parameter, and because the argument is an
                        ' expression, the ByRef parameter receives a temporary copy.
                        If gf_SaveEditAdjRecordDetail(sReturnJournalEditCode, _
                                        dtEditAdjDetail, _
                                        .Rows(i)("Fin_Period_Code")) = False Then
                            ' A failed detail save calls gf_RollbackTrans and stops at once, so
                            ' later header rows are not inserted. An exception raised in this
                            ' function itself goes to the Catch block, which does not call the
                            ' rollback.
                            gf_RollbackTrans()
                            gf_SaveEditAdjRecordMain = False
                            Exit Function
                        End If

                    Next

                End If
            End With

        Catch ex As Exception
            gf_SaveEditAdjRecordMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts the detail lines for one header, chosen from the whole detail table by period. No
    ''' match, or an empty table, means no calls and a True result.
    ''' </summary>
    Private Function gf_SaveEditAdjRecordDetail(ByRef sRetEditFinCode As String, _
                                 ByRef dtEditAdjDetail As DataTable, _
                                 ByRef sFinPEriodCode As String) As Boolean

        Try

            Dim prmFin_InvTranSetup_Edit_Code As SqlParameter, _
                prmFin_COA_Code As SqlParameter, _
                prmDebit As SqlParameter, _
                prmCredit As SqlParameter, _
                prmForex_Rate As SqlParameter, _
                prmForex_Debit As SqlParameter, _
                prmForex_Credit As SqlParameter

            Dim m_strSQL As String
            Dim drTmp() As DataRow
            Dim i As Integer

            gf_SaveEditAdjRecordDetail = True

            m_strSQL = "Finproc_M_InvTranSetup_EditAdj_DetailInsert"

            prmFin_InvTranSetup_Edit_Code = New SqlParameter("@Fin_InvTranSetup_Edit_Code", SqlDbType.Int)
            prmFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            prmForex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForex_Debit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForex_Credit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            With dtEditAdjDetail
                If .Rows.Count > 0 Then

                    ' The period is embedded as a quoted literal in a DataTable.Select filter. For
                    ' period 7 the expression is Fin_Period_Code = '7', and each matching row
                    ' yields one insert.
                    drTmp = .Select("Fin_Period_Code = '" & sFinPEriodCode & "'")

                    If drTmp.Length >= 1 Then

                        For i = 0 To drTmp.Length - 1

                            prmFin_InvTranSetup_Edit_Code.Value = sRetEditFinCode

                            ' Columns are read by position, not by name. Position 1 feeds
                            ' @Fin_COA_Code, positions 2 and 3 feed debit and credit, 4 the forex
                            ' rate, and 5 and 6 the forex debit and credit. Reordering the detail
                            ' table's columns would send values to the wrong parameters.
                            prmFin_COA_Code.Value = drTmp(i)(1)
                            prmDebit.Value = FormatNumber(drTmp(i)(2), True)
                            prmCredit.Value = FormatNumber(drTmp(i)(3), True)
                            ' The forex rate is sent as stored, without FormatNumber, unlike the
                            ' four amounts around it.
                            prmForex_Rate.Value = drTmp(i)(4)
                            prmForex_Debit.Value = FormatNumber(drTmp(i)(5), True)
                            prmForex_Credit.Value = FormatNumber(drTmp(i)(6), True)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, m_strSQL, _
                                prmFin_InvTranSetup_Edit_Code, _
                                prmFin_COA_Code, _
                                prmDebit, _
                                prmCredit, _
                                prmForex_Rate, _
                                prmForex_Debit, _
                                prmForex_Credit)

                        Next
                    End If


                End If
            End With

        Catch ex As Exception
            ' Returning False here is what makes the header save roll back and stop.
            gf_SaveEditAdjRecordDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
