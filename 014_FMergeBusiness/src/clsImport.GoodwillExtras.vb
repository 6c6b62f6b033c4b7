' Four private helpers copy the child rows of one imported goodwill record from class-level
' DataTables into the database by calling a stored procedure once per row. Each table is
' dtGoodwillExtra, dtGoodwillOCI, dtGoodwillRemainShares or dtGoodwillJournalData, and each helper
' handles one of them. Each helper takes two keys: the code that identifies the goodwill in the
' import tables, used to select rows, and the code that every inserted row is tagged with. All
' four follow the same steps: they build typed SqlParameters once, overwrite their values for each
' selected row, call gf_ExecuteStoredProcedure, and stop at the first call that returns zero. Any
' exception makes the helper return False and is passed to gclsError.gf_ErrorHandler, so a caller
' only needs to check the Boolean result.
Option Explicit On
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports FMergeControl.clsExtended
Imports FMergeData.clsConnection
Imports FMergeBusiness.ExcelNameRange
Partial Public Class clsImport
    Inherits FMergeBusiness.clsData

    'IT009.6900-START

    Private Function gf_GoodwillExtra(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean
        ' Everything, including building the parameters and selecting rows, sits inside the Try,
        ' so any failure ends in the Catch and returns False rather than escaping to the caller.
        Try
            ' The result starts as True, so a key that matches no rows counts as success. Only a
            ' zero returned by the procedure or an exception turns it False.
            gf_GoodwillExtra = True

            Dim sSQL As String
            ' These parameters are created once and reused for every row. Each iteration
            ' overwrites every Value before the call, so nothing carries over from the previous
            ' row as long as each parameter is still assigned inside the loop.
            Dim prmFinGoodwillCode, prmControlStakePremium, prmFinGoodwillCOACode, prmGoodwillAmount As SqlClient.SqlParameter
            Dim prmFinNCICOACode, prmNCIAmountOne, prmNCIAmountTwo, prmEnableInput As SqlClient.SqlParameter
            Dim prmOptionOne, prmOptionTwo, prmGainLossRemeasurement, prmPostAcqEquityIntrest As SqlClient.SqlParameter
            Dim prmFinWriteOffCOACode, prmFinReserveCOACode, prmFinOtherGoodwillCode As SqlClient.SqlParameter
            Dim prmOtherGoodwillAmount, prmFinGoodwillCOACode2, prmShareHeldDisposal, prmShareDisposal, prmShareAvailable As SqlClient.SqlParameter

            Dim row() As DataRow
            ' sSQL holds the procedure name rather than SQL text, because it is passed with
            ' CommandType.StoredProcedure.
            sSQL = "Finproc_Trx_Goodwill_Extra_Insert"

            ' Code columns are declared Int, amounts Float and flags Bit. The values assigned
            ' later are strings or raw row objects that ADO.NET converts to these types when the
            ' command runs, so a value that cannot be converted fails there and lands in the
            ' Catch.
            prmFinGoodwillCode = New SqlClient.SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            prmControlStakePremium = New SqlClient.SqlParameter("@ControllingStakePremium", SqlDbType.Float)
            prmFinGoodwillCOACode = New SqlClient.SqlParameter("@FinGoodwillCOACode", SqlDbType.Int)
            prmGoodwillAmount = New SqlClient.SqlParameter("@GoodwillAmount", SqlDbType.Float)
            prmFinNCICOACode = New SqlClient.SqlParameter("@FinNCICOACode", SqlDbType.Int)
            prmNCIAmountOne = New SqlClient.SqlParameter("@NCIAmountOne", SqlDbType.Float)
            prmNCIAmountTwo = New SqlClient.SqlParameter("@NCIAmountTwo", SqlDbType.Float)
            prmEnableInput = New SqlClient.SqlParameter("@EnableInput", SqlDbType.Bit)
            prmOptionOne = New SqlClient.SqlParameter("@OptionOne", SqlDbType.Bit)
            prmOptionTwo = New SqlClient.SqlParameter("@OptionTwo", SqlDbType.Bit)

            prmGainLossRemeasurement = New SqlClient.SqlParameter("@GainLossRemeasurement", SqlDbType.Float)
            prmPostAcqEquityIntrest = New SqlClient.SqlParameter("@PostAcqEquityIntrest", SqlDbType.Float)
            prmFinWriteOffCOACode = New SqlClient.SqlParameter("@Fin_WriteOff_COA_Code", SqlDbType.Int)
            prmFinReserveCOACode = New SqlClient.SqlParameter("@Fin_Reserve_COA_Code", SqlDbType.Int)
            prmFinOtherGoodwillCode = New SqlClient.SqlParameter("@Fin_OtherGoodwill_Code", SqlDbType.Int)
            prmOtherGoodwillAmount = New SqlClient.SqlParameter("@OtherGoodwillAmount", SqlDbType.Float)
            prmFinGoodwillCOACode2 = New SqlClient.SqlParameter("@Fin_Goodwill_COA_Code2", SqlDbType.Int)
            prmShareHeldDisposal = New SqlClient.SqlParameter("@ShareHeldDisposal", SqlDbType.Float)
            prmShareDisposal = New SqlClient.SqlParameter("@ShareDisposal", SqlDbType.Float)
            prmShareAvailable = New SqlClient.SqlParameter("@ShareAvailable", SqlDbType.Float)

            'get import data
            row = dtGoodwillExtra.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")

            ' The filter compares Fin_GoodwillCode as quoted text against the import-side key,
            ' sdtblFinGoodwillCode. The second key, sFinGoodwillCode, is only used as the value
            ' written to the database.
            If row.Length > 0 Then
                For idx As Integer = 0 To row.Length - 1
                    ' Every row selected for one import key is written with the same target code.
                    ' For example, three rows whose import key is "7" are all inserted under
                    ' whatever sFinGoodwillCode holds, such as "125".
                    prmFinGoodwillCode.Value = sFinGoodwillCode
                    ' Amount columns go through IsDBNumberNull, while chart-of-account columns go
                    ' through IsDBStrNull and then pf_COA4 before being bound to the Int
                    ' parameters.
                    prmControlStakePremium.Value = IsDBNumberNull(row(idx)("ControllingStakePremium"))
                    prmFinGoodwillCOACode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_Goodwill_COA_Code")))
                    prmGoodwillAmount.Value = IsDBNumberNull(row(idx)("Goodwill_Amount"))
                    prmFinNCICOACode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_NCI_COA_Code")))
                    prmNCIAmountOne.Value = IsDBNumberNull(row(idx)("NCI_AmountOne"))
                    prmNCIAmountTwo.Value = IsDBNumberNull(row(idx)("NCI_AmountTwo"))
                    ' EnableInput, OptionOne and OptionTwo are copied straight from the row
                    ' without a null helper, so whatever the row holds, DBNull included, is passed
                    ' to the Bit parameters unchanged.
                    prmEnableInput.Value = row(idx)("EnableInput")
                    prmOptionOne.Value = row(idx)("OptionOne")
                    prmOptionTwo.Value = row(idx)("OptionTwo")

                    prmGainLossRemeasurement.Value = IsDBNumberNull(row(idx)("GainLossRemeasurement"))
                    prmPostAcqEquityIntrest.Value = IsDBNumberNull(row(idx)("PostAcqEquityIntrest"))
                    prmFinWriteOffCOACode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_WriteOff_COA_Code")))
                    prmFinReserveCOACode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_Reserve_COA_Code")))
                    prmFinOtherGoodwillCode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_OtherGoodwill_Code")))
                    prmOtherGoodwillAmount.Value = IsDBNumberNull(row(idx)("OtherGoodwillAmount"))
                    prmFinGoodwillCOACode2.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_Goodwill_COA_Code2")))
                    prmShareHeldDisposal.Value = IsDBNumberNull(row(idx)("ShareHeldDisposal"))
                    prmShareDisposal.Value = IsDBNumberNull(row(idx)("ShareDisposal"))
                    prmShareAvailable.Value = IsDBNumberNull(row(idx)("ShareAvailable"))

                    ' The procedure's return value is checked against zero. Zero marks the helper
                    ' as failed and Exit For skips the remaining rows, while rows already inserted
                    ' by earlier iterations are left in place by this function.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFinGoodwillCode, prmControlStakePremium _
                                                 , prmFinGoodwillCOACode, prmGoodwillAmount, prmFinNCICOACode, prmNCIAmountOne _
                                                 , prmNCIAmountTwo, prmEnableInput, prmOptionOne, prmOptionTwo, prmGainLossRemeasurement _
                                                 , prmPostAcqEquityIntrest, prmFinWriteOffCOACode, prmFinReserveCOACode, prmFinOtherGoodwillCode _
                                                 , prmOtherGoodwillAmount, prmFinGoodwillCOACode2, prmShareHeldDisposal, prmShareDisposal _
                                                 , prmShareAvailable) = 0 Then
                        gf_GoodwillExtra = False
                        Exit For
                    End If
                Next
            End If


        Catch ex As Exception
            ' On an exception the result is forced to False before the error handler is called
            ' with True as its second argument.
            gf_GoodwillExtra = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Same steps as gf_GoodwillExtra, applied to dtGoodwillOCI and
    ''' Finproc_Trx_Goodwill_OCI_Insert. Here the sub-category and description columns are
    ''' translated through pf_OCISubCategoryCode and pf_OCIDescriptionCode instead of pf_COA4, and
    ''' the aggregate code is sent as text.
    ''' </summary>
    Private Function gf_GoodwillOCI(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean
        Try
            ' True is the default, so an import key with no OCI rows succeeds without calling the
            ' procedure.
            gf_GoodwillOCI = True

            Dim sSQL As String
            Dim prmFinGoodwillCode, prmOCIAggregateCode, prmFinWriteOffOCISubCode, prmFinWriteOffOCIDescCode As SqlClient.SqlParameter
            Dim prmWriteOffOCITax, prmFinReserveOCISubCode, prmFinReserveOCIDescCode, prmReserveOCITax As SqlClient.SqlParameter
            Dim prmFinOtherGoodwillOCISubCode, prmFinOtherGoodwillOCIDescCode, prmOtherGoodwillOCITax As SqlClient.SqlParameter
            Dim prmOCINCIShareholdingPercent, prmOCINCIManualInput, prmWriteOffOCINCI, prmReserveOCINCI As SqlClient.SqlParameter
            Dim prmOtherGoodwillOCINCI As SqlClient.SqlParameter

            Dim row() As DataRow
            sSQL = "Finproc_Trx_Goodwill_OCI_Insert"

            prmFinGoodwillCode = New SqlClient.SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            ' OCIAggregateCode is the only text parameter in this helper and is declared NVarChar
            ' with a size of 100. All the other codes are Int values produced by the translation
            ' functions below.
            prmOCIAggregateCode = New SqlClient.SqlParameter("@OCIAggregateCode", SqlDbType.NVarChar, 100)
            prmFinWriteOffOCISubCode = New SqlClient.SqlParameter("@FinWriteOffOCISubCode", SqlDbType.Int)
            prmFinWriteOffOCIDescCode = New SqlClient.SqlParameter("@FinWriteOffOCIDescCode", SqlDbType.Int)

            prmWriteOffOCITax = New SqlClient.SqlParameter("@WriteOffOCITax", SqlDbType.Float)
            prmFinReserveOCISubCode = New SqlClient.SqlParameter("@FinReserveOCISubCode", SqlDbType.Int)
            prmFinReserveOCIDescCode = New SqlClient.SqlParameter("@FinReserveOCIDescCode", SqlDbType.Int)
            prmReserveOCITax = New SqlClient.SqlParameter("@ReserveOCITax", SqlDbType.Float)
            prmFinOtherGoodwillOCISubCode = New SqlClient.SqlParameter("@FinOtherGoodwillOCISubCode", SqlDbType.Int)
            prmFinOtherGoodwillOCIDescCode = New SqlClient.SqlParameter("@FinOtherGoodwillOCIDescCode", SqlDbType.Int)

            prmOtherGoodwillOCITax = New SqlClient.SqlParameter("@OtherGoodwillOCITax", SqlDbType.Float)
            prmOCINCIShareholdingPercent = New SqlClient.SqlParameter("@OCINCIShareholdingPercent", SqlDbType.Float)
            prmOCINCIManualInput = New SqlClient.SqlParameter("@OCINCIManualInput", SqlDbType.Bit)
            prmWriteOffOCINCI = New SqlClient.SqlParameter("@WriteOffOCINCI", SqlDbType.Float)
            prmReserveOCINCI = New SqlClient.SqlParameter("@ReserveOCINCI", SqlDbType.Float)
            prmOtherGoodwillOCINCI = New SqlClient.SqlParameter("@OtherGoodwillOCINCI", SqlDbType.Float)

            'get import data
            row = dtGoodwillOCI.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")

            ' Rows are selected by the import-side key in the same way as in the other helpers, so
            ' the key must be written exactly as it appears in the Fin_GoodwillCode column of
            ' dtGoodwillOCI.
            If row.Length > 0 Then
                For idx As Integer = 0 To row.Length - 1
                    prmFinGoodwillCode.Value = sFinGoodwillCode
                    ' The aggregate code passes only through IsDBStrNull and is not translated,
                    ' unlike the sub and description codes that follow.
                    prmOCIAggregateCode.Value = IsDBStrNull(row(idx)("OCIAggregateCode"))
                    prmFinWriteOffOCISubCode.Value = pf_OCISubCategoryCode(IsDBStrNull(row(idx)("Fin_WriteOff_OCI_Sub_Code")))
                    prmFinWriteOffOCIDescCode.Value = pf_OCIDescriptionCode(IsDBStrNull(row(idx)("Fin_WriteOff_OCI_Desc_Code")))
                    prmWriteOffOCITax.Value = IsDBNumberNull(row(idx)("WriteOffOCITax"))
                    prmFinReserveOCISubCode.Value = pf_OCISubCategoryCode(IsDBStrNull(row(idx)("Fin_Reserve_OCI_Sub_Code")))
                    prmFinReserveOCIDescCode.Value = pf_OCIDescriptionCode(IsDBStrNull(row(idx)("Fin_Reserve_OCI_Desc_Code")))
                    prmReserveOCITax.Value = IsDBNumberNull(row(idx)("ReserveOCITax"))
                    prmFinOtherGoodwillOCISubCode.Value = pf_OCISubCategoryCode(IsDBStrNull(row(idx)("Fin_OtherGoodwill_OCI_Sub_Code")))
                    prmFinOtherGoodwillOCIDescCode.Value = pf_OCIDescriptionCode(IsDBStrNull(row(idx)("Fin_OtherGoodwill_OCI_Desc_Code")))

                    prmOtherGoodwillOCITax.Value = IsDBNumberNull(row(idx)("OtherGoodwillOCITax"))
                    prmOCINCIShareholdingPercent.Value = IsDBNumberNull(row(idx)("OCINCIShareholdingPercent"))
                    ' OCINCIManualInput is copied raw like the flags in gf_GoodwillExtra, so it is
                    ' the one column here not passed through a null helper.
                    prmOCINCIManualInput.Value = row(idx)("OCINCIManualInput")
                    prmWriteOffOCINCI.Value = IsDBNumberNull(row(idx)("WriteOffOCINCI"))
                    prmReserveOCINCI.Value = IsDBNumberNull(row(idx)("ReserveOCINCI"))
                    prmOtherGoodwillOCINCI.Value = IsDBNumberNull(row(idx)("OtherGoodwillOCINCI"))

                    ' A zero return stops the loop, so any OCI rows after the failing one are not
                    ' inserted for this goodwill code.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFinGoodwillCode, prmOCIAggregateCode _
                                                 , prmFinWriteOffOCISubCode, prmFinWriteOffOCIDescCode, prmWriteOffOCITax _
                                                 , prmFinReserveOCISubCode, prmFinReserveOCIDescCode, prmReserveOCITax _
                                                 , prmFinOtherGoodwillOCISubCode, prmFinOtherGoodwillOCIDescCode, prmOtherGoodwillOCITax _
                                                 , prmOCINCIShareholdingPercent, prmOCINCIManualInput, prmWriteOffOCINCI _
                                                 , prmReserveOCINCI, prmOtherGoodwillOCINCI) = 0 Then
                        gf_GoodwillOCI = False
                        Exit For
                    End If

                Next
            End If


        Catch ex As Exception
            ' Exceptions, including conversion failures raised when the parameters are sent, end
            ' up here and return False.
            gf_GoodwillOCI = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same per-row insert pattern for dtGoodwillRemainShares through
    ''' Finproc_Trx_Goodwill_RemainShares_Insert. Its two account-code columns go through pf_COA4
    ''' and the rest are amounts.
    ''' </summary>
    Private Function gf_GoodwillRemainShares(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean
        Try
            ' With no matching rows the loop never runs and the helper returns True.
            gf_GoodwillRemainShares = True

            Dim sSQL As String
            Dim prmFinGoodwillCode, prmFinInvestmentCOACode, prmFVRemainShares As SqlClient.SqlParameter
            Dim prmCostOfInvestment, prmPostAcqReserve, prmImpairmentGoodwill, prmGainLossRemeasurement, prmPostAcqReserveEquity As SqlClient.SqlParameter
            Dim prmCarryingAmt, prmGainLossRemainShares, prmRemeasureGainLossCOACode, prmRemainGainRecognised As SqlClient.SqlParameter

            Dim row() As DataRow
            sSQL = "Finproc_Trx_Goodwill_RemainShares_Insert"

            prmFinGoodwillCode = New SqlClient.SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            ' FinInvestmentCOACode and RemeasureGainLossCOACode are the Int account codes in this
            ' helper. Every other parameter after the goodwill code is a Float amount.
            prmFinInvestmentCOACode = New SqlClient.SqlParameter("@FinInvestmentCOACode", SqlDbType.Int)
            prmFVRemainShares = New SqlClient.SqlParameter("@FVRemainShares", SqlDbType.Float)

            prmCostOfInvestment = New SqlClient.SqlParameter("@CostOfInvestment", SqlDbType.Float)
            prmPostAcqReserve = New SqlClient.SqlParameter("@PostAcqReserve", SqlDbType.Float)
            prmImpairmentGoodwill = New SqlClient.SqlParameter("@ImpairmentGoodwill", SqlDbType.Float)
            prmGainLossRemeasurement = New SqlClient.SqlParameter("@GainLossRemeasurement", SqlDbType.Float)
            prmPostAcqReserveEquity = New SqlClient.SqlParameter("@PostAcqReserveEquity", SqlDbType.Float)
            prmCarryingAmt = New SqlClient.SqlParameter("@CarryingAmt", SqlDbType.Float)
            prmGainLossRemainShares = New SqlClient.SqlParameter("@GainLossRemainShares", SqlDbType.Float)
            prmRemeasureGainLossCOACode = New SqlClient.SqlParameter("@RemeasureGainLossCOACode", SqlDbType.Int)
            prmRemainGainRecognised = New SqlClient.SqlParameter("@RemainGainRecognised", SqlDbType.Float)

            'get import data
            row = dtGoodwillRemainShares.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")

            If row.Length > 0 Then
                For idx As Integer = 0 To row.Length - 1
                    prmFinGoodwillCode.Value = sFinGoodwillCode
                    ' The investment account code comes from Fin_Investment_COA_Code and is
                    ' converted through pf_COA4 in the same way as the account codes in
                    ' gf_GoodwillExtra.
                    prmFinInvestmentCOACode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_Investment_COA_Code")))
                    prmFVRemainShares.Value = IsDBNumberNull(row(idx)("FVRemainShares"))

                    prmCostOfInvestment.Value = IsDBNumberNull(row(idx)("CostOfInvestment"))
                    prmPostAcqReserve.Value = IsDBNumberNull(row(idx)("PostAcqReserve"))
                    prmImpairmentGoodwill.Value = IsDBNumberNull(row(idx)("ImpairmentGoodwill"))
                    prmGainLossRemeasurement.Value = IsDBNumberNull(row(idx)("GainLossRemeasurement"))
                    prmPostAcqReserveEquity.Value = IsDBNumberNull(row(idx)("PostAcqReserveEquity"))
                    prmCarryingAmt.Value = IsDBNumberNull(row(idx)("CarryingAmt"))
                    prmGainLossRemainShares.Value = IsDBNumberNull(row(idx)("GainLossRemainShares"))

                    ' The row column here is named RemeasureGainLossCOACode, without the Fin_
                    ' prefix and underscores used by the other account columns, so any rename must
                    ' be made in the source table and here together.
                    prmRemeasureGainLossCOACode.Value = pf_COA4(IsDBStrNull(row(idx)("RemeasureGainLossCOACode")))
                    prmRemainGainRecognised.Value = IsDBNumberNull(row(idx)("RemainGainRecognised"))


                    ' The argument order matches the order in which the parameters were declared.
                    ' Because each SqlParameter carries its own name, the procedure receives them
                    ' by name.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFinGoodwillCode, prmFinInvestmentCOACode _
                                                 , prmFVRemainShares, prmCostOfInvestment, prmPostAcqReserve, prmImpairmentGoodwill _
                                                 , prmGainLossRemeasurement, prmPostAcqReserveEquity, prmCarryingAmt _
                                                 , prmGainLossRemainShares, prmRemeasureGainLossCOACode, prmRemainGainRecognised) = 0 Then
                        gf_GoodwillRemainShares = False
                        Exit For
                    End If

                Next
            End If


        Catch ex As Exception
            ' The result is set to False and the error is reported. Rows inserted before the
            ' exception are not undone by this function.
            gf_GoodwillRemainShares = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for journal lines in dtGoodwillJournalData through
    ''' Finproc_Trx_Goodwill_JournalData_Insert. Each selected row becomes one journal line with its
    ''' account, debit, credit and foreign-currency amounts.
    ''' </summary>
    Private Function gf_GoodwillJournalData(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean
        Try
            ' Starts as True so that a goodwill with no journal rows imports successfully.
            gf_GoodwillJournalData = True

            Dim sSQL As String
            Dim prmFinGoodwillCode, prmFinGoodwillGroupType, prmJournalNo, prmJournalDate, prmFinCOACode As SqlClient.SqlParameter
            Dim prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit As SqlClient.SqlParameter

            Dim row() As DataRow
            sSQL = "Finproc_Trx_Goodwill_JournalData_Insert"

            prmFinGoodwillCode = New SqlClient.SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            ' The group type and journal number are text parameters, with sizes of 100 and 20
            ' characters. The date is DateTime and the account is an Int code.
            prmFinGoodwillGroupType = New SqlClient.SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            prmJournalNo = New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            ' The DateTime parameter receives a formatted string rather than a date object, so the
            ' value is converted back to a date when the command runs.
            prmJournalDate = New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            prmFinCOACode = New SqlClient.SqlParameter("@FinCOACode", SqlDbType.Int)

            prmDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            prmCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            prmForex_Rate = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            prmForex_Debit = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            prmForex_Credit = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            'get import data
            row = dtGoodwillJournalData.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")

            ' Rows are selected with the same import-side key filter used by the other three
            ' helpers.
            If row.Length > 0 Then
                For idx As Integer = 0 To row.Length - 1
                    ' As in the other helpers, the stored goodwill code comes from the argument
                    ' and not from the row.
                    prmFinGoodwillCode.Value = sFinGoodwillCode
                    prmFinGoodwillGroupType.Value = IsDBStrNull(row(idx)("Fin_GoodwillGroupType"))
                    prmJournalNo.Value = IsDBStrNull(row(idx)("JournalNo"))
                    ' Formatting to "dd MMM yyyy" keeps only the day, abbreviated month and
                    ' four-digit year, so any time of day in the source value is dropped before
                    ' insertion.
                    prmJournalDate.Value = Format(row(idx)("JournalDate"), "dd MMM yyyy")
                    ' The journal's account code goes through IsDBStrNull and pf_COA4, like every
                    ' other account column in this class.
                    prmFinCOACode.Value = pf_COA4(IsDBStrNull(row(idx)("Fin_COA_Code")))

                    ' Debit, credit, rate and foreign-currency amounts all pass through
                    ' IsDBNumberNull before being bound to Float parameters.
                    prmDebit.Value = IsDBNumberNull(row(idx)("Debit"))
                    prmCredit.Value = IsDBNumberNull(row(idx)("Credit"))
                    prmForex_Rate.Value = IsDBNumberNull(row(idx)("Forex_Rate"))
                    prmForex_Debit.Value = IsDBNumberNull(row(idx)("Forex_Debit"))
                    prmForex_Credit.Value = IsDBNumberNull(row(idx)("Forex_Credit"))

                    ' A zero return marks the journal import as failed and stops at the current
                    ' line, so later journal lines for this goodwill code are not written.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFinGoodwillCode, prmFinGoodwillGroupType _
                                                 , prmJournalNo, prmJournalDate, prmFinCOACode _
                                                 , prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit) = 0 Then
                        gf_GoodwillJournalData = False
                        Exit For
                    End If

                Next
            End If


        Catch ex As Exception
            ' Any exception, including a failure to format JournalDate or to convert a parameter,
            ' returns False after being reported.
            gf_GoodwillJournalData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'IT009.6900-END

End Class
