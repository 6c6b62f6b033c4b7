' Imports goodwill-exchange records and joint-venture trial-balance defaults from a DataSet into
' the database, calling one insert stored procedure per source row. Each method looks up its
' source table by name, keeps the reference in a class-level field, then fills one reused set of
' SqlParameter objects for every row. Goodwill exchange is a two-level import: each header insert
' returns a new code through an output parameter, and gf_GoodwillExchangeDetail uses that code to
' insert the detail rows belonging to the same header. Every method stops at the first row whose
' procedure call returns 0, and an exception goes to gclsError before the method returns False.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Partial Public Class clsImport
    Inherits clsData

#Region "Function"
    ''' <summary>
    ''' Inserts each row of Trx_GoodwillExchange_Main, then its detail rows, before moving to the
    ''' next header, so a header's details are always written right after that header. Returns True
    ''' only when every header and every detail insert succeeds; when it returns False, rows written
    ''' earlier are not undone by this method.
    ''' </summary>
    Private Function gf_GoodwillExchange(ByRef lDataSet As DataSet) As Boolean

        Dim sProcName As String

        ' The parameter objects are created once and only their Value is overwritten for each row,
        ' so one row's value never leaks into the next: every parameter is reassigned before each
        ' call.
        Dim prmFinGoodwillExchangeDescription As New SqlParameter("@Fin_GoodwillExchangeDescription", SqlDbType.NVarChar, 100)
        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim prmInvestingCompany As New SqlParameter("InvestingCompany", SqlDbType.Int)
        Dim prmFinPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
        Dim prmTransDate As New SqlParameter("@TransDate", SqlDbType.DateTime)
        Dim prmGoodwillCOACode As New SqlParameter("@GoodwillCOACode", SqlDbType.Int)
        Dim prmGoodwillAmt As New SqlParameter("@GoodwillAmt", SqlDbType.Float)
        Dim prmGoodwill_ForexRate As New SqlParameter("@GoodwillForexRate", SqlDbType.Float)
        Dim prmGoodwillForexAmt As New SqlParameter("@GoodwillForexAmt", SqlDbType.Float)
        Dim prmGoodwillWrittenOff As New SqlParameter("@GoodwillWrittenOff", SqlDbType.Float)
        Dim prmGoodwillAmortised As New SqlParameter("@GoodwillAmortised", SqlDbType.Float)
        Dim prmReserveConsolidation As New SqlParameter("@ReserveConsolidation", SqlDbType.Float)
        Dim prmOpeningBalance As New SqlParameter("@OpeningBalance", SqlDbType.Float)
        Dim prmIsGoodwillWrittenOff As New SqlParameter("@IsGoodwillWrittenOff", SqlDbType.Bit)
        Dim prmIsGoodwillAmortised As New SqlParameter("@IsGoodwillAmortised", SqlDbType.Bit)
        Dim prmIsReserveConsolidation As New SqlParameter("@IsReserveConsolidation", SqlDbType.Bit)
        Dim prmRemark As New SqlParameter("@Remark", SqlDbType.NVarChar, 100)
        Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
        Dim prmFinGoodwillExchangeCodeReturn As New SqlParameter("@Fin_GoodwillExchangeCodeReturn", SqlDbType.Int)
        ' Receives the database code of the header just inserted; the detail insert depends on it,
        ' so headers must be written before their details.
        prmFinGoodwillExchangeCodeReturn.Direction = ParameterDirection.Output

        Try
            ' Starts as success, so an empty main table returns True without calling the database.
            gf_GoodwillExchange = True
            sProcName = "Finproc_Trx_GoodwillExchange_Main_Insert"

            ' With no tables in the DataSet, both fields keep whatever they held from an earlier
            ' call.
            If lDataSet.Tables.Count > 0 Then
                ' The detail table is stored in a class field rather than passed along, because
                ' gf_GoodwillExchangeDetail reads it from there.
                dtGoodwillExchange = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_GoodwillExchange_Main"))
                dtGoodwillExchangeDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_GoodwillExchange_Detail"))
            End If

            With dtGoodwillExchange
                If .Rows.Count > 0 Then

                    For i As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillExchangeDescription.Value = IsDBStrNull(.Rows(i).Item("Fin_GoodwillExchangeDescription"))
                        ' The group code comes from gCompanyCode, not from the imported row, so
                        ' every row is attached to the current group.
                        prmGroupCode.Value = gCompanyCode
                        ' Entity, investing-company, period and chart-of-account codes from the
                        ' source are passed through the pf_ helpers before they are used, rather
                        ' than being sent as read.
                        prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(.Rows(i).Item("EntityCode")))
                        prmInvestingCompany.Value = pf_EntityCodeTrans(IsDBNumberNothing(.Rows(i).Item("InvestingCompany")))
                        prmFinPeriodCode.Value = pf_Period(IsDBNumberNothing(.Rows(i).Item("Fin_Period_Code")))
                        ' TransDate and the three Is flags below are passed as read, with no null
                        ' wrapper, so a DBNull in the source reaches the procedure as NULL.
                        prmTransDate.Value = .Rows(i).Item("TransDate")
                        prmGoodwillCOACode.Value = pf_COA4(IsDBStrNull(.Rows(i).Item("GoodwillCOACode")))
                        prmGoodwillAmt.Value = IsDBNumberNull(.Rows(i).Item("GoodwillAmt"))
                        prmGoodwill_ForexRate.Value = IsDBNumberNull(.Rows(i).Item("Goodwill_ForexRate"))
                        prmGoodwillForexAmt.Value = IsDBNumberNull(.Rows(i).Item("GoodwillForexAmt"))

                        prmGoodwillWrittenOff.Value = IsDBNumberNull(.Rows(i).Item("GoodwillWrittenOff"))
                        prmGoodwillAmortised.Value = IsDBNumberNull(.Rows(i).Item("GoodwillAmortised"))
                        prmReserveConsolidation.Value = IsDBNumberNull(.Rows(i).Item("ReserveConsolidation"))
                        prmOpeningBalance.Value = IsDBNumberNull(.Rows(i).Item("OpeningBalance"))
                        prmIsGoodwillWrittenOff.Value = .Rows(i).Item("IsGoodwillWrittenOff")
                        prmIsGoodwillAmortised.Value = .Rows(i).Item("IsGoodwillAmortised")
                        prmIsReserveConsolidation.Value = .Rows(i).Item("IsReserveConsolidation")
                        prmRemark.Value = IsDBStrNull(.Rows(i).Item("Remark"))

                        prmLoginId.Value = IsDBNumberNothing(.Rows(i).Item("LoginId"))
                        ' gf_ExecuteStoredProcedure returning 0 counts as a failed insert; the
                        ' remaining headers are skipped.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, New SqlParameter() {prmFinGoodwillExchangeDescription, prmGroupCode, prmEntityCode, _
                        prmInvestingCompany, prmFinPeriodCode, prmTransDate, prmGoodwillCOACode, prmGoodwillAmt, prmGoodwill_ForexRate, prmGoodwillForexAmt, prmGoodwillWrittenOff, _
                        prmGoodwillAmortised, prmReserveConsolidation, prmOpeningBalance, prmIsGoodwillWrittenOff, _
                        prmIsGoodwillAmortised, prmIsReserveConsolidation, prmRemark, prmLoginId, prmFinGoodwillExchangeCodeReturn}) = 0 Then
                            gf_GoodwillExchange = False
                            Exit Function
                        End If

                        ' The first argument is the header's code as it appears in the imported
                        ' data, used only to find its detail rows; the second is the new code the
                        ' database just returned, which those detail rows are saved under.
                        If Not gf_GoodwillExchangeDetail(IsDBStrNull(.Rows(i).Item("Fin_GoodwillExchangeCode")), prmFinGoodwillExchangeCodeReturn.Value) Then
                            gf_GoodwillExchange = False
                            Exit Function
                        End If

                    Next
                End If
            End With
            Exit Function
        Catch ex As Exception
            ' The True argument is handed to gclsError.gf_ErrorHandler together with the
            ' exception; the function then reports failure to its caller.
            gclsError.gf_ErrorHandler(ex, True)
            gf_GoodwillExchange = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts the detail rows of one header. It selects rows from dtGoodwillExchangeDetail whose
    ''' Fin_GoodwillExchangeCode equals the imported header code, and writes each of them under the
    ''' header's new database code. dtGoodwillExchangeDetail must already be set, which
    ''' gf_GoodwillExchange does before calling here.
    ''' </summary>
    Private Function gf_GoodwillExchangeDetail(ByRef sdtblFinGoodwillExchnangeCode As String, ByRef sFinGoodwillExchangeCode As String) As Boolean
        Dim DataRow() As DataRow

        Dim prmFinGoodwillExchangeCode As New SqlParameter("@Fin_GoodwillExchangeCode", SqlDbType.Int)
        Dim prmFinGoodwillExchangeType As New SqlParameter("@Fin_GoodwillExchangeType", SqlDbType.NVarChar, 100)
        Dim prmFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.Int)
        Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Float)
        Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Float)
        Dim prmForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
        Dim prmForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
        Dim prmForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Float)
        Dim prmAddGoodwillBalance As New SqlParameter("@AddGoodwillBalance", SqlDbType.Bit)
        Dim prmComputeForexExchange As New SqlParameter("@ComputeForexExchange", SqlDbType.Bit)

        Try
            gf_GoodwillExchangeDetail = True
            Dim sProcName As String = "Finproc_Trx_GoodwillExchange_Detail_Insert"

            ' The code is compared as a quoted string, and single quotes are doubled so they do
            ' not end the filter literal: a code of AB'1 becomes the filter
            ' Fin_GoodwillExchangeCode = 'AB''1'.
            DataRow = dtGoodwillExchangeDetail.Select("Fin_GoodwillExchangeCode = '" & Replace(sdtblFinGoodwillExchnangeCode, "'", "''") & "'")
            ' A header with no matching detail rows is not an error; the function returns True
            ' having inserted nothing.
            If DataRow.Length > 0 Then
                For j As Integer = 0 To DataRow.Length - 1

                    ' Every detail row of this header receives the same new header code; the
                    ' imported code is not sent to the database.
                    prmFinGoodwillExchangeCode.Value = sFinGoodwillExchangeCode
                    prmFinGoodwillExchangeType.Value = IsDBStrNull(DataRow(j).Item("Fin_GoodwillExchangeType"))
                    prmFinCOACode.Value = pf_COA4(IsDBStrNull(DataRow(j).Item("Fin_COA_Code")))
                    prmDebit.Value = IsDBNumberNull(DataRow(j).Item("Debit"))
                    prmCredit.Value = IsDBNumberNull(DataRow(j).Item("Credit"))
                    prmForexRate.Value = IsDBNumberNull(DataRow(j).Item("Forex_Rate"))
                    prmForexDebit.Value = IsDBNumberNull(DataRow(j).Item("Forex_Debit"))
                    prmForexCredit.Value = IsDBNumberNull(DataRow(j).Item("Forex_Credit"))
                    ' Both bit flags are passed as read, so a DBNull is sent as NULL.
                    prmAddGoodwillBalance.Value = DataRow(j).Item("AddGoodwillBalance")
                    prmComputeForexExchange.Value = DataRow(j).Item("ComputeForexExchange")

                    ' Stops at the first failing detail row; earlier details of this header stay
                    ' written as far as this method is concerned.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, New SqlParameter() {prmFinGoodwillExchangeCode, prmFinGoodwillExchangeType, _
                    prmFinCOACode, prmDebit, prmCredit, prmForexRate, prmForexDebit, prmForexCredit, prmAddGoodwillBalance, prmComputeForexExchange}) = 0 Then
                        gf_GoodwillExchangeDetail = False
                        Exit Function
                    End If
                Next
            End If

            Exit Function

        Catch ex As Exception
            gf_GoodwillExchangeDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Imports the Trx_GoodwillExchange_Default table, one insert per row. It has no output
    ''' parameter and no child rows, so each row is independent of the others.
    ''' </summary>
    Private Function gf_GoodwillExchangeBatch(ByRef lDataSet As DataSet) As Boolean

        Dim sProcName As String

        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim prmInvestingCo As New SqlParameter("@InvestingCo", SqlDbType.Int)
        Dim prmFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim prmAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
        Dim prmIsAmortised As New SqlParameter("@IsAmortised", SqlDbType.Bit)
        Dim prmIsWrittenOff As New SqlParameter("@IsWrittenOff", SqlDbType.Bit)
        Dim prmRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar, 100)
        Dim prmTempCol1 As New SqlParameter("@TempCol1", SqlDbType.NVarChar, 100)
        Dim prmTempCol2 As New SqlParameter("@TempCol2", SqlDbType.NVarChar, 100)
        Dim prmTempCol3 As New SqlParameter("@TempCol3", SqlDbType.NVarChar, 100)

        Try
            gf_GoodwillExchangeBatch = True
            ' Starts as success, so an empty default table returns True with no database call.
            sProcName = "Finproc_Trx_GoodwillExchange_DefaultInsert"

            ' With no tables in the DataSet, dtGoodwillExchangeDefault keeps the table from an
            ' earlier call.
            If lDataSet.Tables.Count > 0 Then
                dtGoodwillExchangeDefault = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_GoodwillExchange_Default"))
            End If

            With dtGoodwillExchangeDefault
                If .Rows.Count > 0 Then

                    For i As Integer = 0 To .Rows.Count - 1
                        ' As in the main import, the group code is always gCompanyCode, whatever
                        ' the row contains.
                        prmGroupCode.Value = gCompanyCode
                        prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(.Rows(i).Item("EntityCode")))
                        prmInvestingCo.Value = pf_EntityCodeTrans(IsDBNumberNothing(.Rows(i).Item("InvestingCo")))
                        ' The chart-of-account code is read as text and passed through pf_COA4
                        ' before it fills an Int parameter.
                        prmFin_COA_Code.Value = pf_COA4(IsDBStrNull(.Rows(i).Item("Fin_COA_Code")))
                        prmBatchName.Value = IsDBStrNull(.Rows(i).Item("BatchName"))
                        prmAggregateCode.Value = IsDBStrNull(.Rows(i).Item("AggregateCode"))
                        ' The amortised and written-off flags are passed without a null wrapper,
                        ' so DBNull becomes NULL.
                        prmIsAmortised.Value = .Rows(i).Item("IsAmortised")
                        prmIsWrittenOff.Value = .Rows(i).Item("IsWrittenOff")
                        prmRemarks.Value = IsDBStrNull(.Rows(i).Item("Remarks"))
                        prmTempCol1.Value = IsDBStrNull(.Rows(i).Item("TempCol1"))
                        prmTempCol2.Value = IsDBStrNull(.Rows(i).Item("TempCol2"))
                        prmTempCol3.Value = IsDBStrNull(.Rows(i).Item("TempCol3"))

                        ' A return of 0 ends the loop with False, and later rows are not inserted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, New SqlParameter() _
                        {prmGroupCode, prmEntityCode, prmInvestingCo, prmFin_COA_Code, prmBatchName, prmAggregateCode, prmIsAmortised, _
                        prmIsWrittenOff, prmRemarks, prmTempCol1, prmTempCol2, prmTempCol3}) = 0 Then

                            gf_GoodwillExchangeBatch = False
                            Exit Function

                        End If
                    Next
                End If
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_GoodwillExchangeBatch = False
        End Try
    End Function
    ''' <summary>
    ''' Imports the Trx_JointVentureFormatTB_Default table row by row into
    ''' Finproc_Trx_JointVentureFormatTB_DefaultInsert, following the same pattern as
    ''' gf_GoodwillExchangeBatch: reuse the parameters, stop at the first call that returns 0, and
    ''' report exceptions through gclsError.
    ''' </summary>
    Private Function gf_JointVentureFormatTBDefault(ByRef lDataSet As DataSet) As Boolean

        ' Default Tab
        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
        Dim prmDefaultExDirectory As New SqlParameter("@DefaultExDirectory", SqlDbType.NVarChar, 255)
        Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim prmPercentage As New SqlParameter("@Percentage", SqlDbType.Float)
        Dim prmFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
        Dim prmFileDescName As New SqlParameter("@FileDescName", SqlDbType.NVarChar, 255)
        Dim prmPrefix As New SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
        ' No size is given, so the parameter's size is taken from the value assigned for each row.
        Dim prmRoundingDiffCode As New SqlParameter("@RoundingDiffCode", SqlDbType.NVarChar)
        ' MinThres and MaxThres carry no precision or scale here; the values come through
        ' IsDBNumberNull like the other numbers.
        Dim prmMinThres As New SqlParameter("@MinThres", SqlDbType.Decimal)
        Dim prmMaxThres As New SqlParameter("@MaxThres", SqlDbType.Decimal)

        Try
            gf_JointVentureFormatTBDefault = True
            Dim sProcName As String
            sProcName = "Finproc_Trx_JointVentureFormatTB_DefaultInsert"

            ' With no tables in the DataSet, dtJointVentureDefault keeps the table from an earlier
            ' call.
            If lDataSet.Tables.Count > 0 Then
                dtJointVentureDefault = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_JointVentureFormatTB_Default"))
            End If

            With dtJointVentureDefault
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        prmGroupCode.Value = gCompanyCode
                        prmDefaultDirectory.Value = IsDBStrNull(.Rows(i).Item("DefaultDirectory"))
                        ' The source column is ExportDefaultDirectory, while the procedure
                        ' parameter is @DefaultExDirectory; the two names differ, so a rename on
                        ' either side must keep this mapping.
                        prmDefaultExDirectory.Value = IsDBStrNull(.Rows(i).Item("ExportDefaultDirectory"))
                        prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(.Rows(i).Item("EntityCode")))
                        prmPercentage.Value = IsDBNumberNull(.Rows(i).Item("Percentage"))
                        prmFileName.Value = IsDBStrNull(.Rows(i).Item("FileName"))
                        prmFileDescName.Value = IsDBStrNull(.Rows(i).Item("FileDescName"))
                        prmPrefix.Value = IsDBStrNull(.Rows(i).Item("Prefix"))
                        prmRoundingDiffCode.Value = IsDBStrNull(.Rows(i).Item("RoundingDiffCode"))
                        prmMinThres.Value = IsDBNumberNull(.Rows(i).Item("MinThres"))
                        prmMaxThres.Value = IsDBNumberNull(.Rows(i).Item("MaxThres"))

                        ' A return of 0 from the procedure ends the import with False, and rows
                        ' after the failing one are not inserted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, New SqlParameter() _
                        {prmGroupCode, prmDefaultDirectory, prmDefaultExDirectory, prmEntityCode, prmPercentage, prmFileName, _
                         prmFileDescName, prmPrefix, prmRoundingDiffCode, prmMinThres, prmMaxThres}) = 0 Then
                            gf_JointVentureFormatTBDefault = False
                            Exit Function
                        End If
                    Next
                End If
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_JointVentureFormatTBDefault = False
        End Try
    End Function
#End Region
End Class
