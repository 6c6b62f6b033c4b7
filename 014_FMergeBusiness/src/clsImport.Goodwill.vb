' Copies imported rows from a DataSet into the current company's tables through stored procedures,
' translating each source code into the matching target key on the way. AdditionalDescription
' walks the M_SegmentInfo_TranDesc table and resolves each row's header through
' pf_AdditionalHeader, which finds the header in the dtSegmentInfoHeader field and then queries
' M_SegmentInfo_Header for the target key. pf_Goodwill inserts each Trx_Goodwill_Main row and
' reads the new key from an output parameter. It then hands the old and new keys to a chain of
' child inserters, starting with GoodwillDetail. The DataSet tables are kept in class-level fields
' that the child routines read, so pf_Goodwill must assign them before the loop runs. Every
' routine starts out True and returns False at the first failed call.
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Object
Imports System.Runtime.InteropServices

Partial Public Class clsImport
    Inherits clsData


#Region "Consolidation Entry"

#End Region

#Region "New 20160105"

    ''' <summary>
    ''' Inserts one segment-info transaction description per row of M_SegmentInfo_TranDesc. It
    ''' returns True when all rows were sent, or when the table is empty. It returns False at the
    ''' first insert that reports zero, or on any exception.
    ''' </summary>
    Private Function AdditionalDescription(ByRef lDataSet As DataSet) As Boolean

        Dim lParam() As SqlParameter
        Dim paraFinSegmentInfoHeaderCode As SqlParameter
        Dim paraFinSegmentInfoTranDescCode As SqlParameter
        Dim paraFinAccountTypeCode As SqlParameter
        Dim paraGroupCode As SqlParameter
        Dim paraDescription As SqlParameter
        Dim paraTransDescCode As SqlParameter
        Dim paraLoginId As SqlParameter
        Dim strSql As String
        Dim intCntr As Integer

        Try
            ' Starts optimistic; only a failed insert or an exception turns the result to False.
            AdditionalDescription = True

            strSql = "Finproc_M_SegmentInfo_TranDescInsert"

            ' When the set has no tables, the field keeps whatever table it held before. When the
            ' table name is not found, IndexOf gives -1, the indexer throws, and the Catch below
            ' makes the result False.
            If lDataSet.Tables.Count > 0 Then
                dtSegmentInfoTranDesc = lDataSet.Tables(lDataSet.Tables.IndexOf("M_SegmentInfo_TranDesc"))
            End If

            ' The parameter objects are built once and reused; each pass of the loop below
            ' overwrites their values before the array is rebuilt.
            paraFinSegmentInfoTranDescCode = New SqlParameter("@FinSegmentInfoTranDescCode", SqlDbType.Int)
            paraGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paraFinSegmentInfoHeaderCode = New SqlParameter("@FinSegmentInfoHeaderCode", SqlDbType.Int)
            paraTransDescCode = New SqlParameter("@TransDescCode", SqlDbType.NVarChar, 20)
            paraDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paraFinAccountTypeCode = New SqlParameter("@FinAccountTypeCode", SqlDbType.Int)
            paraLoginId = New SqlParameter("LoginId", SqlDbType.Int)

            'New

            With dtSegmentInfoTranDesc
                If .Rows.Count > 0 Then


                    For intCntr = 0 To dtSegmentInfoTranDesc.Rows.Count - 1


                        ' The key sent is always zero for every row; the source row's own key is
                        ' not passed on.
                        paraFinSegmentInfoTranDescCode.Value = 0
                        paraGroupCode.Value = gCompanyCode
                        ' The source header code is turned into the target header key by
                        ' pf_AdditionalHeader, which yields "0" when no matching header exists.
                        paraFinSegmentInfoHeaderCode.Value = pf_AdditionalHeader(IsDBStrNull(dtSegmentInfoTranDesc.Rows(intCntr).Item("Fin_SegmentInfoHeaderCode")))
                        paraTransDescCode.Value = IsDBStrNull(dtSegmentInfoTranDesc.Rows(intCntr).Item("TranDescCode"))
                        paraDescription.Value = IsDBStrNull(dtSegmentInfoTranDesc.Rows(intCntr).Item("Description"))
                        ' The account type goes through pf_AccTypeCode before it is sent, so the
                        ' source value is not written as it stands.
                        paraFinAccountTypeCode.Value = pf_AccTypeCode(IsDBNumberNothing(dtSegmentInfoTranDesc.Rows(intCntr).Item("Fin_AccountTypeCode")))
                        paraLoginId.Value = IsDBNumberNothing(dtSegmentInfoTranDesc.Rows(intCntr).Item("LoginId"))

                        lParam = New SqlParameter() {paraFinSegmentInfoTranDescCode, paraGroupCode, paraFinSegmentInfoHeaderCode, paraTransDescCode, paraDescription, paraFinAccountTypeCode, paraLoginId}

                        ' A zero result from the call counts as failure and stops the loop. Rows
                        ' inserted in earlier passes are not undone here.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSql, lParam) = 0 Then
                            AdditionalDescription = False
                            Exit Function
                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            ' Any exception, including a missing table or column, is reported through
            ' gf_ErrorHandler and gives a False result.
            AdditionalDescription = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Translates a source header code in two steps. First it finds the source header row in
    ''' dtSegmentInfoHeader. Then it looks for a header in M_SegmentInfo_Header with the same
    ''' HeaderCode and Description under the current company. The result is that header's key, or
    ''' "0" when any step finds nothing.
    ''' </summary>
    Private Function pf_AdditionalHeader(ByRef sFinSegmentInfoHeaderCode As String) As String

        Dim lDataset As DataSet
        Dim lRowCollection() As DataRow
        Dim strDescardation As String
        Dim strHeaderCode As String
        Dim strSql As String

        Try
            ' "0" is the fallback for every path that finds no header, including a Nothing
            ' argument and an empty header table.
            pf_AdditionalHeader = "0"

            If Not sFinSegmentInfoHeaderCode Is Nothing Then
                If dtSegmentInfoHeader.Rows.Count > 0 Then
                    ' The code is put in quotes in the filter, so the column is compared as text
                    ' even when it holds a number.
                    lRowCollection = dtSegmentInfoHeader.Select("Fin_SegmentInfoHeaderCode = '" & sFinSegmentInfoHeaderCode & "'")
                    If lRowCollection.Length > 0 Then
                        ' Only the first matching source row is used when several share the same
                        ' code.
                        strHeaderCode = lRowCollection(0).Item("HeaderCode")
                        strDescardation = lRowCollection(0).Item("Description")

                        ' Single quotes in HeaderCode and Description are doubled so the values
                        ' stay inside their SQL string literals. GroupCode limits the match to the
                        ' current company, so a header with the same text under another company is
                        ' never picked.
                        strSql = "SELECT Fin_SegmentInfoHeaderCode FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND HeaderCode = '" & Replace(strHeaderCode, "'", "''") & "' AND " & _
                        "      Description = '" & Replace(strDescardation, "'", "''") & "'"

                        lDataset = gf_ExecuteDataset(strSql)

                        With lDataset
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' For example, source code "5" might find HeaderCode "A"
                                        ' with Description "B". If the target row for this company
                                        ' with A and B has key 12, the function returns 12.
                                        pf_AdditionalHeader = .Rows(0).Item("Fin_SegmentInfoHeaderCode")
                                    Else
                                        ' The numeric 0 is assigned to a String result, so callers
                                        ' still receive "0".
                                        pf_AdditionalHeader = 0
                                    End If
                                End With
                            Else
                                pf_AdditionalHeader = 0
                            End If
                        End With
                    Else
                        pf_AdditionalHeader = 0
                    End If

                End If

            Else
                pf_AdditionalHeader = 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Errors are reported, then "0" is returned, so AdditionalDescription still sends the
            ' row with a zero header key.
            pf_AdditionalHeader = "0"
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Imports the goodwill transactions. Each Trx_Goodwill_Main row is inserted first. The new key
    ''' that comes back is then passed, along with the row's source key, to seven child routines in
    ''' a fixed order. The function stops and returns False at the first failure, and work already
    ''' written stays in place.
    ''' </summary>
    Private Function pf_Goodwill(ByRef lDataSet As DataSet) As Boolean

        Dim paraAdditionalShareholdingPercent As SqlParameter
        Dim paraAggregateCode As SqlParameter
        Dim paraCost As SqlParameter
        Dim paraDisposalProceed As SqlParameter
        Dim paraEntityCode As SqlParameter
        Dim paraFinGoodwillCodeReturn As SqlParameter
        Dim paraFinGoodwillType As SqlParameter
        Dim paraFinJournalCode As SqlParameter
        Dim paraFinPeriodCode As SqlParameter
        Dim paraFinScheduleCode As SqlParameter
        Dim paraGainLossDisposal As SqlParameter
        Dim paraGoodwillAmortised As SqlParameter
        Dim paraGoodwillAmt As SqlParameter
        Dim paraGoodwillCOACode As SqlParameter
        Dim paraGoodwillForexAmt As SqlParameter
        Dim paraGoodwillForexRate As SqlParameter
        Dim paraGoodwillOnAcquisition As SqlParameter
        Dim paraGoodwillWrittenOff As SqlParameter
        Dim paraGroupCode As SqlParameter
        Dim paraIsGroup As SqlParameter
        Dim paraLoginId As SqlParameter
        Dim paraOriShareholdingPercent As SqlParameter
        Dim paraRemark As SqlParameter
        Dim paraReserveConsolidation As SqlParameter
        Dim paraShareholdingPercent As SqlParameter
        Dim strSql As String
        Dim intCntr As Integer

        Try
            ' Starts True; any failed insert, any failed child routine or an exception sets False.
            pf_Goodwill = True

            strSql = "Finproc_Trx_Goodwill_Main_Insert"

            Dim lParam() As SqlParameter

            If lDataSet.Tables.Count > 0 Then
                ' These eight fields are shared with the child routines. For example,
                ' GoodwillDetail reads dtGoodwillDetail, so all of them must be assigned here
                ' before the loop calls the children. If any named table is missing, the index is
                ' -1 and the indexer throws into the Catch.
                dtGoodwill = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_Main"))
                dtGoodwillDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_Detail"))
                dtGoodwillExtra = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_Extra"))
                dtGoodwillOCI = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_OCI"))
                dtGoodwillRemainShares = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_RemainShares"))
                dtGoodwillJournalData = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_JournalData"))
                dtGoodwillRemeasureGainLossPreSubsi = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_RemeasureGainLossPreSubsi"))
                dtGoodwillGainLossREWorking = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_Goodwill_GainLossREWorking"))
            End If

            paraFinGoodwillType = New SqlParameter("@Fin_GoodwillType", SqlDbType.NVarChar, 100)
            paraFinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paraGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paraEntityCode = New SqlParameter("@Entity_Code", SqlDbType.Int)
            paraFinScheduleCode = New SqlParameter("@Fin_ScheduleCode", SqlDbType.Int)
            paraFinJournalCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            paraShareholdingPercent = New SqlParameter("@ShareholdingPercent", SqlDbType.Float)
            paraAdditionalShareholdingPercent = New SqlParameter("@AdditionalShareholdingPercent", SqlDbType.Float)
            paraCost = New SqlParameter("@Cost", SqlDbType.Float)
            paraDisposalProceed = New SqlParameter("@DisposalProceed", SqlDbType.Float)
            paraGoodwillCOACode = New SqlParameter("@GoodwillCOACode", SqlDbType.Int)
            paraGoodwillAmt = New SqlParameter("@GoodwillAmt", SqlDbType.Float)
            paraGoodwillForexRate = New SqlParameter("@GoodwillForexRate", SqlDbType.Float)
            paraGoodwillForexAmt = New SqlParameter("@GoodwillForexAmt", SqlDbType.Float)
            paraGoodwillWrittenOff = New SqlParameter("@GoodwillWrittenOff", SqlDbType.Float)
            paraGoodwillAmortised = New SqlParameter("@GoodwillAmortised", SqlDbType.Float)
            paraReserveConsolidation = New SqlParameter("@ReserveConsolidation", SqlDbType.Float)
            paraGainLossDisposal = New SqlParameter("@GainLossDisposal", SqlDbType.Float)
            paraGoodwillOnAcquisition = New SqlParameter("@GoodwillOnAcquisition", SqlDbType.Float)
            paraRemark = New SqlParameter("@Remark", SqlDbType.NVarChar, 500)
            paraAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            paraLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            paraIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            paraOriShareholdingPercent = New SqlParameter("@OriShareholdingPercent", SqlDbType.Float)
            ' The stored procedure writes the key of the inserted main row into this output
            ' parameter. That value is what links the child rows to their new parent.
            paraFinGoodwillCodeReturn = New SqlParameter("@Fin_GoodwillCodeReturn", SqlDbType.Int)
            paraFinGoodwillCodeReturn.Direction = ParameterDirection.Output

            With dtGoodwill
                If .Rows.Count > 0 Then

                    For intCntr = 0 To .Rows.Count - 1

                        paraFinGoodwillType.Value = IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillType"))
                        ' Period, entity, journal and COA codes are passed through pf_Period,
                        ' pf_EntityCodeTrans, pf_JournalCode and pf_COA4, so the target keys are
                        ' sent rather than the source ones.
                        paraFinPeriodCode.Value = pf_Period(IsDBNumberNothing(.Rows(intCntr).Item("Fin_Period_Code")))
                        paraGroupCode.Value = gCompanyCode
                        paraEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(intCntr).Item("Entity_Code")))
                        ' Fin_ScheduleCode is sent as read, with no null helper, so a DBNull here
                        ' reaches the procedure as is.
                        paraFinScheduleCode.Value = .Rows(intCntr).Item("Fin_ScheduleCode")
                        paraFinJournalCode.Value = pf_JournalCode(IsDBStrNull(.Rows(intCntr).Item("Fin_JournalCode")))
                        paraShareholdingPercent.Value = IsDBNumberNull(.Rows(intCntr).Item("ShareholdingPercent"))
                        paraAdditionalShareholdingPercent.Value = IsDBNumberNull(.Rows(intCntr).Item("AdditionalShareholdingPercent"))
                        paraCost.Value = IsDBNumberNull(.Rows(intCntr).Item("Cost"))
                        paraDisposalProceed.Value = IsDBNumberNull(.Rows(intCntr).Item("DisposalProceed"))
                        paraGoodwillCOACode.Value = pf_COA4(IsDBStrNull(.Rows(intCntr).Item("GoodwillCOACode")))
                        paraGoodwillAmt.Value = IsDBNumberNull(.Rows(intCntr).Item("GoodwillAmt"))
                        paraGoodwillForexRate.Value = IsDBNumberNull(.Rows(intCntr).Item("Goodwill_ForexRate"))
                        paraGoodwillForexAmt.Value = IsDBNumberNull(.Rows(intCntr).Item("GoodwillForexAmt"))
                        paraGoodwillWrittenOff.Value = IsDBNumberNull(.Rows(intCntr).Item("GoodwillWrittenOff"))
                        paraGoodwillAmortised.Value = IsDBNumberNull(.Rows(intCntr).Item("GoodwillAmortised"))
                        paraReserveConsolidation.Value = IsDBNumberNull(.Rows(intCntr).Item("ReserveConsolidation"))
                        paraGainLossDisposal.Value = IsDBNumberNull(.Rows(intCntr).Item("GainLossDisposal"))
                        paraGoodwillOnAcquisition.Value = IsDBNumberNull(.Rows(intCntr).Item("GoodwillOnAcquisition"))
                        paraRemark.Value = IsDBStrNull(.Rows(intCntr).Item("Remark"))
                        paraAggregateCode.Value = IsDBStrNull(.Rows(intCntr).Item("AggregateCode"))
                        paraLoginId.Value = IsDBNumberNothing(.Rows(intCntr).Item("LoginId"))
                        ' IsGroup is also taken without a null helper and fills a Bit parameter.
                        paraIsGroup.Value = .Rows(intCntr).Item("IsGroup")
                        paraOriShareholdingPercent.Value = IsDBNumberNull(.Rows(intCntr).Item("OriShareholdingPercent"))

                        lParam = New SqlParameter() {paraFinGoodwillType, paraFinPeriodCode, paraGroupCode, paraEntityCode, paraFinScheduleCode, paraFinJournalCode, _
                                                     paraShareholdingPercent, paraAdditionalShareholdingPercent, paraCost, paraDisposalProceed, paraGoodwillCOACode, _
                                                     paraGoodwillAmt, paraGoodwillForexRate, paraGoodwillForexAmt, paraGoodwillWrittenOff, paraGoodwillAmortised, _
                                                     paraReserveConsolidation, paraGainLossDisposal, paraGoodwillOnAcquisition, paraRemark, paraAggregateCode, _
                                                     paraLoginId, paraIsGroup, paraOriShareholdingPercent, paraFinGoodwillCodeReturn}

                        ' The main insert must succeed before the children run, because the output
                        ' key exists only after this call.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSql, lParam) = 0 Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        ' The source Fin_GoodwillCode picks the child rows out of the DataSet, and
                        ' the returned key is what gets written. The same pair of keys goes to
                        ' each of the following routines in turn.
                        If Not GoodwillDetail(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        ' Each later child routine follows the same pattern. A False from any of
                        ' them ends the whole import at that main row.
                        If Not gf_GoodwillExtra(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        If Not gf_GoodwillOCI(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        If Not gf_GoodwillRemainShares(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        If Not gf_GoodwillJournalData(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        If Not gf_GoodwillRemeasureGainLossPreSubsi(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If

                        If Not gf_GoodwillGainLossREWorking(IsDBStrNull(.Rows(intCntr).Item("Fin_GoodwillCode")), paraFinGoodwillCodeReturn.Value) Then
                            pf_Goodwill = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' An exception anywhere, including inside a child routine that throws instead of
            ' returning False, gives a False result after the error is reported.
            pf_Goodwill = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts the detail lines of one goodwill record. It takes every row in dtGoodwillDetail
    ''' whose Fin_GoodwillCode equals the source key and writes it under the new key. It returns
    ''' True when there are no matching rows, and False on the first failed insert or on an
    ''' exception.
    ''' </summary>
    Private Function GoodwillDetail(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean

        Dim lRowCollection() As DataRow
        Dim paraCredit As SqlParameter
        Dim paraDebit As SqlParameter
        Dim paraFinCOACode As SqlParameter
        Dim paraFinGoodwillCode As SqlParameter
        Dim paraFinGoodwillGroup As SqlParameter
        Dim paraFinGoodwillGroupType As SqlParameter
        Dim paraForexCredit As SqlParameter
        Dim paraForexDebit As SqlParameter
        Dim paraForexRate As SqlParameter
        Dim strSql As String
        Dim intCntr As Integer

        Try
            GoodwillDetail = True

            strSql = "Finproc_Trx_Goodwill_Detail_Insert"

            ' The new key arrives as a string and fills an Int parameter, so it is converted when
            ' the command runs.
            paraFinGoodwillCode = New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            paraFinGoodwillGroup = New SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            paraFinGoodwillGroupType = New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            paraFinCOACode = New SqlParameter("@FinCOACode", SqlDbType.Int)
            paraDebit = New SqlParameter("@Debit", SqlDbType.Float)
            paraCredit = New SqlParameter("@Credit", SqlDbType.Float)
            paraForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Float)
            paraForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Float)
            paraForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Float)

            ' For example, with source key "7" and new key 42, every detail row tagged 7 is
            ' inserted with @Fin_GoodwillCode 42. Rows tagged with other codes are left for their
            ' own parent.
            lRowCollection = dtGoodwillDetail.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")

            Dim lParam() As SqlParameter

            ' With no matching rows the loop is skipped and the function stays True, so a goodwill
            ' record without detail lines is not an error.
            If lRowCollection.Length > 0 Then

                For intCntr = 0 To lRowCollection.Length - 1

                    paraFinGoodwillCode.Value = sFinGoodwillCode
                    ' Fin_GoodwillGroup is sent as read into a DateTime parameter, without a null
                    ' helper.
                    paraFinGoodwillGroup.Value = lRowCollection(intCntr).Item("Fin_GoodwillGroup")
                    paraFinGoodwillGroupType.Value = IsDBStrNull(lRowCollection(intCntr).Item("Fin_GoodwillGroupType"))
                    ' The detail account goes through pf_COA4, the same mapping used for the main
                    ' row's GoodwillCOACode.
                    paraFinCOACode.Value = pf_COA4(IsDBStrNull(lRowCollection(intCntr).Item("Fin_COA_Code")))
                    paraDebit.Value = IsDBNumberNull(lRowCollection(intCntr).Item("Debit"))
                    paraCredit.Value = IsDBNumberNull(lRowCollection(intCntr).Item("Credit"))
                    paraForexRate.Value = IsDBNumberNull(lRowCollection(intCntr).Item("Forex_Rate"))
                    paraForexDebit.Value = IsDBNumberNull(lRowCollection(intCntr).Item("Forex_Debit"))
                    paraForexCredit.Value = IsDBNumberNull(lRowCollection(intCntr).Item("Forex_Credit"))

                    lParam = New SqlParameter() {paraFinGoodwillCode, paraFinGoodwillGroup, paraFinGoodwillGroupType, paraFinCOACode, paraDebit, paraCredit, _
                                                 paraForexRate, paraForexDebit, paraForexCredit}

                    ' A zero result stops at this line. Detail rows already inserted for this
                    ' parent remain, and pf_Goodwill then ends the import.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSql, lParam) = 0 Then
                        GoodwillDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            GoodwillDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
