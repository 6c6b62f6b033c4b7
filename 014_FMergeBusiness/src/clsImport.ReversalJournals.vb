' Moves imported rows from a DataSet into the database through insert stored procedures, for
' other-category import rows, notes default passwords and reversal journals with their detail and
' extra rows. The top-level routines store their tables in shared class fields, refill one set of
' SqlParameter objects per row and stop at the first call that gf_ExecuteStoredProcedure reports
' as 0. Reversal journal main inserts return a new code that keys their detail and extra inserts.
' Notes password inserts write their returned codes back into the table for
' pf_FinNotesPasswordCodeTrans. Exceptions go to gclsError.gf_ErrorHandler and surface as a False
' or 0 result.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMerge
Imports FMerge.clsConnection
Imports FMerge.clsSystemMessage
Imports FMerge.clsDatatype
Imports FMerge.clsData
Imports FMerge.clsError
Imports FMerge.clsExtended
Imports FMerge.clsConstants
Imports FMerge.clsGlobalSetting
Imports System

Partial Public Class clsImport
    Inherits clsData

    '<--- Start for Other Income --->
    '<--- End for Other Income --->

    Private Function gf_OtherCategoryImport(ByRef lDataset As DataSet) As Boolean
        ' Inserts each row of the Trx_OtherCategory_Import table through
        ' Finproc_Trx_OtherCategory_Import_Insert and returns True only if every call returns
        ' non-zero and nothing throws; an empty table leaves the result True. Rows sent before a
        ' failing row are not undone here.
        Try
            'initialize datatype and command
            gf_OtherCategoryImport = True
            Dim sSql As String = "Finproc_Trx_OtherCategory_Import_Insert"

            'set datatable from dataset
            If lDataset.Tables.Count > 0 Then
                ' IndexOf returns -1 for a missing table name, and indexing with -1 throws, which
                ' the Catch turns into False. When the DataSet has no tables, the shared field
                ' keeps whatever it held before.
                dtOtherIncomeImport = lDataset.Tables(lDataset.Tables.IndexOf("Trx_OtherCategory_Import"))
            End If

            'declare parameter
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' These parameter objects are built once and reused for every row; only their values
            ' change inside the loop.
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmOtherSubCategoryCode As New SqlClient.SqlParameter("@OtherSubCategoryCode", SqlDbType.NVarChar, 20)
            ' ImportPercentage is bound as NVarChar(255) text rather than as a numeric type.
            Dim prmImportPercentage As New SqlClient.SqlParameter("@ImportPercentage", SqlDbType.NVarChar, 255)
            Dim prmImportDebit As New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim prmImportCredit As New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim prmForex_ImportRate As New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim prmForex_ImportDebit As New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim prmForex_ImportCredit As New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            Dim prmImport_Tax As New SqlClient.SqlParameter("@Import_Tax", SqlDbType.Float)
            Dim prmForex_Tax As New SqlClient.SqlParameter("@Forex_Tax", SqlDbType.Float)
            Dim prmImport_MI As New SqlClient.SqlParameter("@Import_MI", SqlDbType.Float)
            Dim prmForex_MI As New SqlClient.SqlParameter("@Forex_MI", SqlDbType.Float)
            Dim prmImportType As New SqlClient.SqlParameter("@ImportType", SqlDbType.NVarChar, 20)
            Dim prmlFinOtherIncomeCode As New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.Int)
            Dim prmLoginID As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            'pass datatable to loop
            With dtOtherIncomeImport
                If .Rows.Count > 0 Then

                    ' Rows are processed in table order, with one stored procedure call each.
                    For IntCounter As Integer = 0 To .Rows.Count - 1
                        With .Rows(IntCounter)
                            'pass parameter
                            prmGroupCode.Value = gCompanyCode
                            ' EntityCode, the period and the other-income code are not bound as
                            ' read; each is first passed through its helper (pf_EntityCodeTrans,
                            ' pf_Period, pf_OtherIncomeCode).
                            prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(.Item("EntityCode")))
                            prmFinPeriodCode.Value = pf_Period(IsDBNumberNothing(.Item("Fin_Period_Code")))
                            prmOtherSubCategoryCode.Value = IsDBStrNull(.Item("OtherSubCategoryCode"))

                            prmImportPercentage.Value = IsDBStrNull(.Item("ImportPercentage"))
                            prmImportDebit.Value = IsDBNumberNull(.Item("ImportDebit"))
                            prmImportCredit.Value = IsDBNumberNull(.Item("ImportCredit"))
                            prmForex_ImportRate.Value = IsDBNumberNull(.Item("Forex_ImportRate"))

                            prmForex_ImportDebit.Value = IsDBNumberNull(.Item("Forex_ImportDebit"))
                            prmForex_ImportCredit.Value = IsDBNumberNull(.Item("Forex_ImportCredit"))
                            prmImport_Tax.Value = IsDBNumberNull(.Item("Import_Tax"))
                            prmForex_Tax.Value = IsDBNumberNull(.Item("Forex_Tax"))

                            prmImport_MI.Value = IsDBNumberNull(.Item("Import_MI"))
                            prmForex_MI.Value = IsDBNumberNull(.Item("Forex_MI"))

                            prmImportType.Value = IsDBStrNull(.Item("ImportType"))
                            ' pf_OtherIncomeCode returns "0" when the code is empty or cannot be
                            ' resolved, so such rows are still inserted, with 0 as the
                            ' other-income code.
                            prmlFinOtherIncomeCode.Value = pf_OtherIncomeCode(IsDBNumberNothing(.Item("Fin_OtherIncomeCode")))

                            'Audit trail
                            prmLoginID.Value = IsDBNumberNothing(.Item("LoginId"))

                            ' The login here comes from the imported row's LoginId, unlike
                            ' gf_ReversalJournal, which uses gLoginId. A return of 0 is read as
                            ' failure and ends the import at this row.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, New SqlParameter() {prmGroupCode, prmEntityCode, prmFinPeriodCode, prmOtherSubCategoryCode, _
            prmImportPercentage, prmImportDebit, prmImportCredit, prmForex_ImportRate, prmForex_ImportDebit, prmForex_ImportCredit, _
            prmImport_Tax, prmImport_MI, prmForex_Tax, prmForex_MI, prmImportType, prmlFinOtherIncomeCode, prmLoginID}) = 0 Then
                                gf_OtherCategoryImport = False
                                Exit Function
                            End If
                        End With
                    Next

                End If
            End With
        Catch ex As Exception
            ' Any exception, including a missing table or column, yields False; the handler is
            ' called with False here, whereas the reversal journal routines pass True.
            gf_OtherCategoryImport = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Resolves an other-income code from the file to a code held by the database. It finds the row
    ''' with that code in dtOtherIncomeMain, takes that row's OtherIncomeNo, period and OCI_Type,
    ''' and asks Finproc_Trx_OtherIncome_ImportSelect for the matching Fin_OtherIncomeCode. For
    ''' example, if file code 12 matches a row whose lookup returns 57, the result is "57". Empty
    ''' input, an empty table, no matching row, no returned rows or an error all yield "0".
    ''' </summary>
    Private Function pf_OtherIncomeCode(ByRef OCICode As String) As String
        Try
            pf_OtherIncomeCode = "0"
            'pass the code

            If OCICode = "" Then
                pf_OtherIncomeCode = "0"
                Exit Function
            End If

            Dim sSql As String = "Finproc_Trx_OtherIncome_ImportSelect"

            'set datatable from dataset
            Dim ds As New DataSet

            'declare parameter
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' No size is given for @OtherIncomeNo, so its size follows the value assigned.
            Dim prmOtherIncomeNo As New SqlClient.SqlParameter("@OtherIncomeNo", SqlDbType.NVarChar)
            Dim prmFinPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmOCIType As New SqlClient.SqlParameter("@OCIType", SqlDbType.NVarChar, 100)
            If dtOtherIncomeMain.Rows.Count > 0 Then
                Dim dr() As DataRow
                dr = dtOtherIncomeMain.Select("Fin_OtherIncomeCode = '" & OCICode & "'")
                ' Only dr(0) is used, so when several rows share this code, the first row Select
                ' returns decides the lookup.
                If dr.Length > 0 Then
                    prmGroupCode.Value = gCompanyCode
                    prmOtherIncomeNo.Value = dr(0)("OtherIncomeNo")
                    prmFinPeriodCode.Value = pf_Period(IsDBNumberNothing(dr(0)("Fin_Period_Code")))
                    prmOCIType.Value = dr(0)("OCI_Type")

                    ' Without a match this call is skipped and ds stays the new empty DataSet,
                    ' which the checks below turn into "0".
                    ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSql, New SqlParameter() {prmGroupCode, prmOtherIncomeNo, prmFinPeriodCode, prmOCIType})
                End If

                With ds
                    If Not ds Is Nothing Then
                        'initialize datatable
                        If ds.Tables.Count > 0 Then
                            Dim tblOtherIncomCode As DataTable
                            tblOtherIncomCode = ds.Tables(0)

                            If tblOtherIncomCode.Rows.Count > 0 Then
                                ' Only the first returned row counts; its value becomes the String
                                ' result through late binding, since Option Strict is Off.
                                pf_OtherIncomeCode = tblOtherIncomCode.Rows(0)("Fin_OtherIncomeCode")
                            Else
                                pf_OtherIncomeCode = "0"
                            End If

                            tblOtherIncomCode = Nothing
                        Else
                            pf_OtherIncomeCode = "0"
                        End If
                    End If
                End With
            End If


        Catch ex As Exception
            ' The exception is passed to the handler with True, and the result is forced to "0",
            ' so the caller sees the same value as for a miss.
            gclsError.gf_ErrorHandler(ex, True)
            pf_OtherIncomeCode = "0"
        End Try
    End Function

    Private Function gf_NotesdefaultPassword(ByRef lDataset As DataSet) As Boolean
        Try
            'initialize datatype and command
            gf_NotesdefaultPassword = True
            Dim sSql As String = "Finproc_M_Notes_DefaultPasswordInsert"

            'set datatable from dataset
            If lDataset.Tables.Count > 0 Then
                ' The shared field keeps this table after the function returns, which is what lets
                ' the translation function below use it later.
                dtNotesdefaultPassword = lDataset.Tables(lDataset.Tables.IndexOf("M_Notes_DefaultPassword"))
            End If

            'declare parameter
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinNotesPasswordCode As New SqlClient.SqlParameter("@Fin_Notes_PasswordCode", SqlDbType.Int)
            Dim prmNotesPasswordCode As New SqlClient.SqlParameter("@Notes_PasswordCode", SqlDbType.NChar, 20)
            Dim prmPasswordDescription As New SqlClient.SqlParameter("@PasswordDescription", SqlDbType.NVarChar, 100)
            Dim prmExcelPassword As New SqlClient.SqlParameter("@ExcelPassword", SqlDbType.NChar, 20)
            Dim prmFinNotesPasswordCodeReturn As New SqlClient.SqlParameter("@Fin_Notes_PasswordCodeReturn", SqlDbType.Int)


            With dtNotesdefaultPassword
                ' Columns.Add throws on a name already present, so running this twice on the same
                ' table ends in the Catch with False. The column is added even when the table has
                ' no rows.
                .Columns.Add("Fin_New_Notes_PasswordCode", GetType(String))

                If .Rows.Count > 0 Then

                    For IntCounter As Integer = 0 To .Rows.Count - 1
                        With .Rows(IntCounter)
                            'pass parameter
                            prmGroupCode.Value = gCompanyCode
                            ' Because 0 is sent instead of the file's code, the old code stays
                            ' only in the row, where it serves as the lookup key for translation.
                            prmFinNotesPasswordCode.Value = 0
                            prmNotesPasswordCode.Value = IsDBStrNull(.Item("Notes_PasswordCode"))
                            prmPasswordDescription.Value = IsDBStrNull(.Item("PasswordDescription"))
                            prmExcelPassword.Value = IsDBStrNull(.Item("ExcelPassword"))
                            ' The new code comes back through this output parameter and is copied
                            ' into the row right after each successful call.
                            prmFinNotesPasswordCodeReturn.Direction = ParameterDirection.Output

                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, New SqlParameter() {prmGroupCode, prmFinNotesPasswordCode, prmNotesPasswordCode _
            , prmPasswordDescription, prmExcelPassword, prmFinNotesPasswordCodeReturn}) = 0 Then
                                gf_NotesdefaultPassword = False
                                Exit Function
                            End If

                            ' For example, a row with Fin_Notes_PasswordCode 3 that the procedure
                            ' stores under 41 ends up with Fin_New_Notes_PasswordCode 41, so
                            ' translating "3" later yields 41.
                            .Item("Fin_New_Notes_PasswordCode") = prmFinNotesPasswordCodeReturn.Value
                        End With
                    Next

                End If

            End With

        Catch ex As Exception
            gf_NotesdefaultPassword = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Maps a password code from the imported file to the code assigned by gf_NotesdefaultPassword,
    ''' using the Fin_New_Notes_PasswordCode column that it filled in. Empty input, an empty table
    ''' or no matching row give 0. On an exception the handler is called and the function returns
    ''' Integer's default, 0.
    ''' </summary>
    Private Function pf_FinNotesPasswordCodeTrans(ByRef sFinNotesPasswordCode As String) As Integer

        Try
            'pass the code

            If sFinNotesPasswordCode = "" Then
                ' The string "0" becomes the Integer 0 because Option Strict is Off.
                pf_FinNotesPasswordCodeTrans = "0"
                Exit Function
            End If

            'change the code according to new one
            If dtNotesdefaultPassword.Rows.Count > 0 Then
                Dim dr() As DataRow
                dr = dtNotesdefaultPassword.Select("Fin_Notes_PasswordCode = '" & sFinNotesPasswordCode & "'")
                If dr.Length > 0 Then
                    ' Only the first match is used, and its stored value is converted to Integer
                    ' on return.
                    pf_FinNotesPasswordCodeTrans = dr(0)("Fin_New_Notes_PasswordCode")
                Else
                    pf_FinNotesPasswordCodeTrans = 0
                End If
            Else
                pf_FinNotesPasswordCodeTrans = 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each Trx_JournalReversal_Main row, then straight away the detail and extra rows that
    ''' carry the same Fin_ReversalJournalCode from the file, passing them the new code the main
    ''' insert returned. Journals are handled one at a time. A failure in a later journal's detail
    ''' leaves earlier journals, and this journal's main row, already sent. The function returns
    ''' False at the first failure.
    ''' </summary>
    Private Function gf_ReversalJournal(ByRef lDataSet As DataSet) As Boolean
        Try
            gf_ReversalJournal = True

            Dim sSql As String = "Finproc_Trx_JournalReversal_Main_Insert"
            If lDataSet.Tables.Count > 0 Then
                ' All three tables must exist under these names; a missing one makes IndexOf
                ' return -1 and the indexing throw, ending in the Catch.
                dtReversalJournalMain = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_JournalReversal_Main"))
                dtReversalJournalDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_JournalReversal_Detail"))
                dtReversalJournalExtra = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_JournalReversal_Extra"))
            End If

            Dim prmFinReversalJournalType As New SqlClient.SqlParameter("@Fin_ReversalJournalType", SqlDbType.NVarChar, 100)
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmInvestingCompanyCode As New SqlClient.SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
            Dim prmFinCOACode As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim prmReversalJournalAmt As New SqlClient.SqlParameter("@ReversalJournalAmt", SqlDbType.Float)
            Dim prmAggregateCode As New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            Dim prmRemark As New SqlClient.SqlParameter("@Remark", SqlDbType.NVarChar, 100)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmReversalReturnCode As New SqlClient.SqlParameter("@Fin_ReversalReturnCode", SqlDbType.Int)
            ' Set once outside the loop, this output parameter carries each main row's new code on
            ' to the detail and extra calls.
            prmReversalReturnCode.Direction = ParameterDirection.Output

            With dtReversalJournalMain
                If .Rows.Count > 0 Then

                    For IntCouter As Integer = 0 To .Rows.Count - 1
                        With .Rows(IntCouter)

                            prmFinReversalJournalType.Value = IsDBStrNull(.Item("Fin_ReversalJournalType"))
                            prmGroupCode.Value = gCompanyCode

                            prmFinPeriodCode.Value = pf_Period(IsDBNumberNothing(.Item("Fin_Period_Code")))
                            prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Item("EntityCode")))
                            prmInvestingCompanyCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Item("InvestingCompanyCode")))
                            ' The account code is read as text and passed through pf_COA4 before
                            ' it is bound as an Int.
                            prmFinCOACode.Value = pf_COA4(IsDBStrNull(.Item("Fin_COA_Code")))

                            prmReversalJournalAmt.Value = IsDBNumberNull(.Item("ReversalJournalAmt"))

                            prmAggregateCode.Value = IsDBStrNull(.Item("AggregateCode"))
                            prmRemark.Value = IsDBStrNull(.Item("Remarks"))

                            ' Audit trail
                            prmLoginId.Value = gLoginId

                            ' The audit login comes from gLoginId rather than from the row. The
                            ' returned code is read only after this call has returned non-zero.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, New SqlParameter() {prmFinReversalJournalType _
                                                       , prmGroupCode, prmFinPeriodCode, prmEntityCode, prmInvestingCompanyCode _
                                                       , prmFinCOACode, prmReversalJournalAmt, prmAggregateCode, prmRemark, prmLoginId _
                                                       , prmReversalReturnCode}) = 0 Then
                                gf_ReversalJournal = False
                                Exit Function
                            End If

                            ' Detail rows are matched by the file's Fin_ReversalJournalCode and
                            ' written under the database code from the output parameter. For
                            ' example, if file journal 7 is saved as 120, every detail and extra
                            ' row with code 7 is inserted with 120. Extra runs only after Detail
                            ' succeeds.
                            If Not gf_ReversalJournalDetail(IsDBStrNull(.Item("Fin_ReversalJournalCode")), prmReversalReturnCode.Value) Then
                                gf_ReversalJournal = False
                                Exit Function
                            End If
                            If Not gf_ReversalJournalExtra(IsDBStrNull(.Item("Fin_ReversalJournalCode")), prmReversalReturnCode.Value) Then
                                gf_ReversalJournal = False
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ReversalJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts every detail row whose Fin_ReversalJournalCode equals the file code, using the new
    ''' main code in its place. Finding no matching rows is not an error and returns True. This
    ''' relies on gf_ReversalJournal having set dtReversalJournalDetail.
    ''' </summary>
    Private Function gf_ReversalJournalDetail(ByRef sdtblFinReversalJournalCode As String, ByRef sFinReversalJournalCode As String) As Boolean
        Try
            gf_ReversalJournalDetail = True

            Dim sSql As String = "Finproc_Trx_JournalReversal_Detail_Insert"

            Dim prmFinReversalJournalCode As New SqlClient.SqlParameter("@Fin_ReversalJournalCode", SqlDbType.Int)
            Dim prmFinReversalJournalType As New SqlClient.SqlParameter("@Fin_ReversalJournalType", SqlDbType.NVarChar, 100)
            Dim prmJournalNo As New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            Dim prmJournalDate As New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            Dim prmFinCOACode As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim prmDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            Dim prmForex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmForex_Debit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmForex_Credit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            With dtReversalJournalDetail
                Dim dtReversalDetail() As DataRow
                ' The filter uses the file code, so if two journals in the file shared a code,
                ' both journals' detail rows would be written under whichever new code is passed
                ' in.
                dtReversalDetail = .Select("Fin_ReversalJournalCode = '" & sdtblFinReversalJournalCode & "'")
                If dtReversalDetail.Length > 0 Then
                    For IntCounter As Integer = 0 To dtReversalDetail.Length - 1
                        prmFinReversalJournalCode.Value = sFinReversalJournalCode
                        prmFinReversalJournalType.Value = IsDBStrNull(dtReversalDetail(IntCounter).Item("Fin_ReversalJournalType"))
                        prmJournalNo.Value = IsDBStrNull(dtReversalDetail(IntCounter).Item("JournalNo"))
                        ' The date is sent as text in dd MMM yyyy form to a DateTime parameter, so
                        ' any time of day in the source value is dropped.
                        prmJournalDate.Value = Format(dtReversalDetail(IntCounter).Item("JournalDate"), "dd MMM yyyy")
                        prmFinCOACode.Value = pf_COA4(IsDBStrNull(dtReversalDetail(IntCounter).Item("Fin_COA_Code")))

                        prmDebit.Value = IsDBNumberNull(dtReversalDetail(IntCounter).Item("Debit"))
                        prmCredit.Value = IsDBNumberNull(dtReversalDetail(IntCounter).Item("Credit"))
                        prmForex_Rate.Value = IsDBNumberNull(dtReversalDetail(IntCounter).Item("Forex_Rate"))
                        prmForex_Debit.Value = IsDBNumberNull(dtReversalDetail(IntCounter).Item("Forex_Debit"))
                        prmForex_Credit.Value = IsDBNumberNull(dtReversalDetail(IntCounter).Item("Forex_Credit"))


                        ' A 0 result stops at this row and returns False, which makes
                        ' gf_ReversalJournal stop too.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, New SqlParameter() {prmFinReversalJournalCode, prmFinReversalJournalType _
                                                  , prmJournalNo, prmJournalDate, prmFinCOACode, prmDebit, prmCredit _
                                                  , prmForex_Rate, prmForex_Debit, prmForex_Credit}) = 0 Then
                            gf_ReversalJournalDetail = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' The exception becomes False for the caller after the handler is called with True.
            gf_ReversalJournalDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Inserts every extra row for the journal under the new main code. Each row holds two account
    ''' filters, passed through pf_COA4, and a RatioFrom and RatioTo pair. Like the detail routine,
    ''' it returns True when no rows match.
    ''' </summary>
    Private Function gf_ReversalJournalExtra(ByRef sdtblFinReversalJournalCode As String, ByRef sFinReversalJournalCode As String) As Boolean
        Try
            gf_ReversalJournalExtra = True

            Dim sSql As String = "Finproc_Trx_JournalReversal_Extra_Insert"
            Dim prmFinReversalJournalCode As New SqlClient.SqlParameter("@Fin_ReversalJournalCode", SqlDbType.Int)
            Dim prmFinFilterCOACodeOne As New SqlClient.SqlParameter("@FinFilterCOACodeOne", SqlDbType.Int)
            Dim prmFinFilterCOACodeTwo As New SqlClient.SqlParameter("@FinFilterCOACodeTwo", SqlDbType.Int)
            Dim prmRatioFrom As New SqlClient.SqlParameter("@RatioFrom", SqlDbType.Float)
            Dim prmRatioTo As New SqlClient.SqlParameter("@RatioTo", SqlDbType.Float)
            With dtReversalJournalExtra
                Dim dtReversalExtra() As DataRow
                ' Matching is again by the file's code, not by the new code passed in as the
                ' second argument.
                dtReversalExtra = .Select("Fin_ReversalJournalCode = '" & sdtblFinReversalJournalCode & "'")
                If dtReversalExtra.Length > 0 Then
                    For IntCounter As Integer = 0 To dtReversalExtra.Length - 1
                        prmFinReversalJournalCode.Value = sFinReversalJournalCode
                        prmFinFilterCOACodeOne.Value = pf_COA4(IsDBStrNull(dtReversalExtra(IntCounter).Item("Fin_Filter_COA_Code_One")))
                        prmFinFilterCOACodeTwo.Value = pf_COA4(IsDBStrNull(dtReversalExtra(IntCounter).Item("Fin_Filter_COA_Code_Two")))
                        prmRatioFrom.Value = IsDBNumberNull(dtReversalExtra(IntCounter).Item("RatioFrom"))
                        prmRatioTo.Value = IsDBNumberNull(dtReversalExtra(IntCounter).Item("RatioTo"))

                        ' A 0 result returns False to gf_ReversalJournal, which then stops
                        ' processing further journals.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, New SqlParameter() {prmFinReversalJournalCode, prmFinFilterCOACodeOne, prmFinFilterCOACodeTwo, prmRatioFrom, prmRatioTo}) = 0 Then
                            gf_ReversalJournalExtra = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ReversalJournalExtra = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
