' Copies imported goodwill remeasurement rows, goodwill retained-earnings working rows and segment
' information rows into the database, calling one insert stored procedure per row. Each insert
' method builds its SqlParameters once, then for each matching DataRow overwrites their values and
' calls gf_ExecuteStoredProcedure. A zero result or an exception makes the method return False and
' stops its loop. Segment data is written in two levels: SegmentEntry stores the main and detail
' tables from the DataSet in class fields, inserts each main row, then has SegmentEntryDetail
' insert that row's details under the new main code returned by the procedure.
' pf_AdditionalDescription maps an imported description code to the code of the matching database
' master record.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Partial Public Class clsImport
    Inherits clsData

#Region "Declaration"

#End Region

#Region "3. Goodwill"

    ''' <summary>
    ''' Inserts every row of dtGoodwillRemeasureGainLossPreSubsi whose Fin_GoodwillCode equals
    ''' sdtblFinGoodwillCode, the code as it appears in the imported table. Each insert is written
    ''' under sFinGoodwillCode, the code the caller supplies for the database. Returns True when
    ''' every insert succeeds or no row matches, and False on the first failed insert or any
    ''' exception.
    ''' </summary>
    Private Function gf_GoodwillRemeasureGainLossPreSubsi(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean
        Try
            ' The result starts as True, so a goodwill code with no matching rows counts as
            ' success.
            gf_GoodwillRemeasureGainLossPreSubsi = True
            Dim cSQL As String = "Finproc_Trx_Goodwill_RemeasureGainLossPreSubsi_Insert"

            ' These parameters are created once and reused for every row. Each one must be
            ' reassigned inside the loop, or a previous row's value would be sent again.
            Dim prmFinGoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFinGainLossDisp_Code As New SqlParameter("@Fin_GainLossDisp_Code", SqlDbType.Int)
            Dim prmFinAccImpairment_Code As New SqlParameter("@Fin_AccImpairment_Code", SqlDbType.Int)
            Dim prmFinInvestment_Code As New SqlParameter("@Fin_Investment_Code", SqlDbType.Int)
            Dim prmFinShareOfResult_Code As New SqlParameter("@Fin_ShareOfResult_Code", SqlDbType.Int)
            Dim prmFairValueGainLoss_Code As New SqlParameter("@Fin_FairValueGainLoss_Code", SqlDbType.Int)
            Dim prmFairValueShareHeldPriorSubsi As New SqlParameter("@FairValueShareHeldPriorSubsi", SqlDbType.Float)
            Dim prmCostOfInvestment As New SqlParameter("@CostOfInvestment", SqlDbType.Float)
            Dim prmFairValueFVTPLCompLvlBF As New SqlParameter("@FairValueFVTPLCompLvlBF", SqlDbType.Float)
            Dim prmFairValueFVTPLCompLvlCurYr As New SqlParameter("@FairValueFVTPLCompLvlCurYr", SqlDbType.Float)
            Dim prmGainLossRemeasurementCompLvl As New SqlParameter("@GainLossRemeasurementCompLvl", SqlDbType.Float)
            Dim prmPostAcqReserveBF As New SqlParameter("@PostAcqReserveBF", SqlDbType.Float) '12.
            Dim prmPostAcqReserveCurYr As New SqlParameter("@PostAcqReserveCurYr", SqlDbType.Float)
            Dim prmAccImpairment As New SqlParameter("@AccImpairment", SqlDbType.Float)
            Dim prmFairValueFVTPL As New SqlParameter("@FairValueFVTPL", SqlDbType.Float)
            Dim prmGainLossRemeasurementBeforeOCI As New SqlParameter("@GainLossRemeasurementBeforeOCI", SqlDbType.Float)
            Dim prmOtherCIncome As New SqlParameter("@OtherCIncome", SqlDbType.Float)
            Dim prmGainLossRemeasurementShareHeldPriorSubsi As New SqlParameter("@GainLossRemeasurementShareHeldPriorSubsi", SqlDbType.Float)
            Dim prmFinOtherComprehensiveIncome As New SqlParameter("@Fin_OCI_Code", SqlDbType.Int)
            Dim prmFairValueReserveCompLvl As New SqlParameter("@FairValueReserveCompLvl", SqlDbType.Float)
            Dim prmRemeasurementRecognisedCompLvl As New SqlParameter("@RemeasurementRecognisedCompLvl", SqlDbType.Float)
            Dim prmSameAsGainLossRemeasurementCompLvl As New SqlParameter("@SameAsGainLossRemeasurementCompLvl", SqlDbType.Bit)
            Dim prmAdjRemeasurementOCIGrpLvl As New SqlParameter("@AdjRemeasurementOCIGrpLvl", SqlDbType.Float)

            Dim prmFinInvestment_Subsi_Code As New SqlParameter("@Fin_Investment_Subsi_Code", SqlDbType.Int)
            Dim prmFinShareOfTax_Code As New SqlParameter("@Fin_ShareOfTax_Code", SqlDbType.Int)

            ' The filter puts the code in quotes, so a code of 7 gives the expression
            ' "Fin_GoodwillCode = '7'", and only that goodwill's rows are inserted.
            Dim drdtblRow() As DataRow = dtGoodwillRemeasureGainLossPreSubsi.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")
            If drdtblRow.Length > 0 Then
                For i As Integer = 0 To drdtblRow.Length - 1
                    ' Every row is given the same caller-supplied goodwill code, so all inserted
                    ' rows attach to one goodwill record.
                    prmFinGoodwillCode.Value = sFinGoodwillCode
                    ' Code columns are read as strings through IsDBStrNull and converted by
                    ' pf_COA4 before being bound as Int. Amount columns below go through
                    ' IsDBNumberNull instead.
                    prmFinGainLossDisp_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_GainLossDisp_Code")))
                    prmFinAccImpairment_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_AccImpairment_Code")))
                    prmFinInvestment_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_Investment_Code")))
                    prmFinShareOfResult_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_ShareOfResult_Code")))
                    prmFairValueGainLoss_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_FairValueGainLoss_Code")))
                    prmFairValueShareHeldPriorSubsi.Value = IsDBNumberNull(drdtblRow(i).Item("FairValueShareHeldPriorSubsi"))
                    prmCostOfInvestment.Value = IsDBNumberNull(drdtblRow(i).Item("CostOfInvestment"))
                    prmFairValueFVTPLCompLvlBF.Value = IsDBNumberNull(drdtblRow(i).Item("FairValueFVTPLCompLvlBF"))
                    prmFairValueFVTPLCompLvlCurYr.Value = IsDBNumberNull(drdtblRow(i).Item("FairValueFVTPLCompLvlCurYr"))
                    prmGainLossRemeasurementCompLvl.Value = IsDBNumberNull(drdtblRow(i).Item("GainLossRemeasurementCompLvl"))
                    prmPostAcqReserveBF.Value = IsDBNumberNull(drdtblRow(i).Item("PostAcqReserveBF"))
                    prmPostAcqReserveCurYr.Value = IsDBNumberNull(drdtblRow(i).Item("PostAcqReserveCurYr"))
                    prmAccImpairment.Value = IsDBNumberNull(drdtblRow(i).Item("AccImpairment"))
                    prmFairValueFVTPL.Value = IsDBNumberNull(drdtblRow(i).Item("FairValueFVTPL"))
                    prmGainLossRemeasurementBeforeOCI.Value = IsDBNumberNull(drdtblRow(i).Item("GainLossRemeasurementBeforeOCI"))
                    prmOtherCIncome.Value = IsDBNumberNull(drdtblRow(i).Item("OtherCIncome"))
                    prmGainLossRemeasurementShareHeldPriorSubsi.Value = IsDBNumberNull(drdtblRow(i).Item("GainLossRemeasurementShareHeldPriorSubsi"))
                    prmFinOtherComprehensiveIncome.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_OCI_Code")))
                    prmFairValueReserveCompLvl.Value = IsDBNumberNull(drdtblRow(i).Item("FairValueReserveCompLvl"))
                    prmRemeasurementRecognisedCompLvl.Value = IsDBNumberNull(drdtblRow(i).Item("RemeasurementRecognisedCompLvl"))
                    ' This flag is bound as the raw cell value with no null helper. A DBNull cell
                    ' therefore reaches the procedure as SQL NULL.
                    prmSameAsGainLossRemeasurementCompLvl.Value = drdtblRow(i).Item("SameAsGainLossRemeasurementCompLvl")
                    prmAdjRemeasurementOCIGrpLvl.Value = IsDBNumberNull(drdtblRow(i).Item("AdjRemeasurementOCIGrpLvl"))

                    prmFinInvestment_Subsi_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_Investment_Subsi_Code")))
                    prmFinShareOfTax_Code.Value = pf_COA4(IsDBStrNull(drdtblRow(i).Item("Fin_ShareOfTax_Code")))
                    ' The procedure receives all 25 parameters on each call. A return of 0 is
                    ' treated as failure, and Exit For skips the remaining rows.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, cSQL, prmFinGoodwillCode, prmFinGainLossDisp_Code, prmFinAccImpairment_Code, prmFinInvestment_Code, prmFinShareOfResult_Code, prmFairValueGainLoss_Code, prmFairValueShareHeldPriorSubsi, prmCostOfInvestment, prmFairValueFVTPLCompLvlBF, prmFairValueFVTPLCompLvlCurYr, prmGainLossRemeasurementCompLvl, prmPostAcqReserveBF, prmPostAcqReserveCurYr, prmAccImpairment, prmFairValueFVTPL, prmGainLossRemeasurementBeforeOCI, prmOtherCIncome, prmGainLossRemeasurementShareHeldPriorSubsi, prmFinOtherComprehensiveIncome, prmFairValueReserveCompLvl, prmRemeasurementRecognisedCompLvl, prmSameAsGainLossRemeasurementCompLvl, prmAdjRemeasurementOCIGrpLvl, prmFinInvestment_Subsi_Code, prmFinShareOfTax_Code) = 0 Then
                        gf_GoodwillRemeasureGainLossPreSubsi = False
                        Exit For
                    End If
                Next i
            End If

        Catch ex As Exception
            ' Any exception, including a missing column in the DataRow, makes the method return
            ' False after the error is passed to gf_ErrorHandler.
            gf_GoodwillRemeasureGainLossPreSubsi = False
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as the remeasurement insert. It filters dtGoodwillGainLossREWorking
    ''' by the imported goodwill code, writes each row under the caller-supplied code, and returns
    ''' False on the first failed insert or exception.
    ''' </summary>
    Private Function gf_GoodwillGainLossREWorking(ByRef sdtblFinGoodwillCode As String, ByRef sFinGoodwillCode As String) As Boolean
        Try
            gf_GoodwillGainLossREWorking = True
            Dim cSQL As String = "Finproc_Trx_Goodwill_GainLossREWorking_Insert"

            Dim prmFinGoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            ' These amounts are bound as Decimal, whereas the remeasurement amounts above use
            ' Float.
            Dim prmPostAcq As New SqlParameter("@PostAcq", SqlDbType.Decimal)
            ' The spelling PsotAcqRemainShares is used both for the procedure parameter and the
            ' DataTable column. Renaming either one means changing the other side to match.
            Dim prmPsotAcqRemainShares As New SqlParameter("@PsotAcqRemainShares", SqlDbType.Decimal)
            Dim prmCurYrProfit As New SqlParameter("@CurYrProfit", SqlDbType.Decimal)
            Dim prmPostAcqPriorSubsi As New SqlParameter("@PostAcqPriorSubsi", SqlDbType.Decimal)
            Dim prmPostAcqPriorSubsiRemainShares As New SqlParameter("@PostAcqPriorSubsiRemainShares", SqlDbType.Decimal)
            ' The variable name is shorter than the parameter it binds. The value comes from the
            ' RErecyclingOCIitems column.
            Dim prmREOCIitems As New SqlParameter("@RErecyclingOCIitems", SqlDbType.Decimal)
            Dim prmWorkingTotal As New SqlParameter("@Workingtotal", SqlDbType.Decimal)

            Dim drdtblRow() As DataRow = dtGoodwillGainLossREWorking.Select("Fin_GoodwillCode = '" & sdtblFinGoodwillCode & "'")
            If drdtblRow.Length > 0 Then
                For i As Integer = 0 To drdtblRow.Length - 1
                    prmFinGoodwillCode.Value = sFinGoodwillCode
                    prmPostAcq.Value = IsDBNumberNull(drdtblRow(i).Item("PostAcq"))
                    prmPsotAcqRemainShares.Value = IsDBNumberNull(drdtblRow(i).Item("PsotAcqRemainShares"))
                    prmCurYrProfit.Value = IsDBNumberNull(drdtblRow(i).Item("CurYrProfit"))
                    prmPostAcqPriorSubsi.Value = IsDBNumberNull(drdtblRow(i).Item("PostAcqPriorSubsi"))
                    prmPostAcqPriorSubsiRemainShares.Value = IsDBNumberNull(drdtblRow(i).Item("PostAcqPriorSubsiRemainShares"))
                    prmREOCIitems.Value = IsDBNumberNull(drdtblRow(i).Item("RErecyclingOCIitems"))
                    ' The column is named WorkingTotal while the parameter is @Workingtotal.
                    ' DataRow column lookup ignores case, so this read finds the column.
                    prmWorkingTotal.Value = IsDBNumberNull(drdtblRow(i).Item("WorkingTotal"))

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, cSQL, prmFinGoodwillCode, prmPostAcq, prmPsotAcqRemainShares, prmCurYrProfit, prmPostAcqPriorSubsi, prmPostAcqPriorSubsiRemainShares, prmREOCIitems, prmWorkingTotal) = 0 Then
                        gf_GoodwillGainLossREWorking = False
                        Exit For
                    End If
                Next i
            End If

        Catch ex As Exception
            gf_GoodwillGainLossREWorking = False
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "4. Segment Info"

#Region "Main"
    ''' <summary>
    ''' Imports segment information. It binds the main and detail tables from lDataSet to class
    ''' fields, inserts each main row, and immediately inserts that row's details. It returns False
    ''' as soon as a main or detail insert fails, or when an exception occurs.
    ''' </summary>
    Private Function SegmentEntry(ByRef lDataSet As DataSet) As Boolean
        Try
            SegmentEntry = True
            Dim cSQL As String = "Finproc_Trx_SegmentInfo_MainInsert"

            ' When the DataSet has no tables, both fields keep whatever they held before. If a
            ' named table is missing, IndexOf returns -1, indexing with it throws, and the Catch
            ' returns False.
            If lDataSet.Tables.Count > 0 Then
                dtSegmentInfoMain = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_SegmentInfo_Main"))
                ' dtSegmentInfoDetails must be assigned here, because SegmentEntryDetail reads
                ' this field rather than taking the table as an argument.
                dtSegmentInfoDetails = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_SegmentInfo_Details"))
            End If

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmFin_SegmentInfoHeaderCode As New SqlParameter("@Fin_SegmentInfoHeaderCode", SqlDbType.Int)
            Dim prmIncludeSegment As New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            Dim prmRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            ' This output parameter is refreshed by each execute with the code the procedure
            ' assigns to the new main row. That code is then handed to the detail insert.
            Dim prmFinSegmentInfoMainCodeReturn As New SqlParameter("@FinSegmentInfoMainCodeReturn", SqlDbType.Int)
            prmFinSegmentInfoMainCodeReturn.Direction = ParameterDirection.Output

            With dtSegmentInfoMain
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' GroupCode always comes from gCompanyCode, not from the imported row, so
                        ' every main row is stored under the current company.
                        prmGroupCode.Value = gCompanyCode
                        prmSubGroupCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("SubGroupCode")))
                        prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        prmFinPeriodCode.Value = pf_Period(IsDBStrNull(.Rows(i).Item("Fin_Period_Code")))
                        prmFin_SegmentInfoHeaderCode.Value = pf_AdditionalHeader(IsDBStrNull(.Rows(i).Item("Fin_SegmentInfoHeaderCode")))
                        prmIncludeSegment.Value = .Rows(i).Item("IncludeSegment")
                        ' The Remark column is bound without a null helper, so a DBNull remark is
                        ' sent as SQL NULL.
                        prmRemarks.Value = .Rows(i).Item("Remark")
                        prmLoginId.Value = IsDBNumberNothing(.Rows(i).Item("LoginId"))

                        ' The main row must be inserted first, because the detail insert needs the
                        ' code it returns.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, cSQL, prmGroupCode, prmSubGroupCode, prmEntityCode, prmFinPeriodCode, prmFin_SegmentInfoHeaderCode, prmIncludeSegment, prmRemarks, prmLoginId, prmFinSegmentInfoMainCodeReturn) = 0 Then
                            SegmentEntry = False
                            Exit For
                        End If

                        ' Two keys are passed: the row's imported main code is used to select its
                        ' details, and the newly returned code is written onto them. For example,
                        ' imported main code 3 with returned code 41 inserts every detail row
                        ' tagged 3 under main code 41.
                        If Not SegmentEntryDetail(IsDBNumberNothing(.Rows(i).Item("Fin_SegmentInfoMainCode")), prmFinSegmentInfoMainCodeReturn.Value) Then
                            SegmentEntry = False
                            Exit For
                        End If
                    Next i
                End If
            End With

        Catch ex As Exception
            SegmentEntry = False
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Details"
    ''' <summary>
    ''' Inserts the detail rows whose Fin_SegmentInfoMainCode equals the imported main code,
    ''' attaching each one to sFinSegmentInfoMainCode. Returns True when there are no details at all
    ''' or none match, and False on the first failed insert or an exception.
    ''' </summary>
    Private Function SegmentEntryDetail(ByRef sdtblFinSegmentInfoMainCode As String, ByRef sFinSegmentInfoMainCode As String) As Boolean
        Try
            SegmentEntryDetail = True
            Dim cSQL As String = "Finproc_Trx_SegmentInfo_DetailsInsert"

            Dim prmFinSegmentInfoMainCode As New SqlParameter("@FinSegmentInfoMainCode", SqlDbType.Int)
            Dim prmFinSegmentInfoTranDescCode As New SqlParameter("@FinSegmentInfoTranDescCode", SqlDbType.Int)
            Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
            Dim prmForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim prmForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim prmForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            Dim prmFin_IndustriesCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim prmFin_Customer_Location As New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            Dim prmFin_Customer_Assets As New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            ' An empty detail table skips the filter and leaves the result True.
            If dtSegmentInfoDetails.Rows.Count > 0 Then
                Dim drdtblRow() As DataRow = dtSegmentInfoDetails.Select("Fin_SegmentInfoMainCode = '" & sdtblFinSegmentInfoMainCode & "'")
                If drdtblRow.Length > 0 Then
                    For i As Integer = 0 To drdtblRow.Length - 1
                        prmFinSegmentInfoMainCode.Value = sFinSegmentInfoMainCode
                        ' The imported description code is mapped to a database code. When no
                        ' matching master record is found, pf_AdditionalDescription yields 0.
                        prmFinSegmentInfoTranDescCode.Value = pf_AdditionalDescription(IsDBStrNull(drdtblRow(i).Item("Fin_SegmentInfoTranDescCode")))
                        prmDebit.Value = IsDBNumberNull(drdtblRow(i).Item("Debit"))
                        prmCredit.Value = IsDBNumberNull(drdtblRow(i).Item("Credit"))
                        prmForex_Rate.Value = IsDBNumberNull(drdtblRow(i).Item("Forex_Rate"))
                        prmForex_Debit.Value = IsDBNumberNull(drdtblRow(i).Item("Forex_Debit"))
                        prmForex_Credit.Value = IsDBNumberNull(drdtblRow(i).Item("Forex_Credit"))
                        prmFin_IndustriesCode.Value = pf_indusCode(IsDBStrNull(drdtblRow(i).Item("Fin_IndustriesCode")))
                        ' Customer location and assets codes are bound exactly as imported, with
                        ' no translation or null helper.
                        prmFin_Customer_Location.Value = drdtblRow(i).Item("Fin_Customer_Location")
                        prmFin_Customer_Assets.Value = drdtblRow(i).Item("Fin_Customer_Assets")

                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, cSQL, prmFinSegmentInfoMainCode, prmFinSegmentInfoTranDescCode, prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, prmFin_IndustriesCode, prmFin_Customer_Location, prmFin_Customer_Assets) = 0 Then
                            SegmentEntryDetail = False
                            Exit For
                        End If
                    Next i
                End If
            End If

        Catch ex As Exception
            SegmentEntryDetail = False
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Maps an imported segment description code to the database's Fin_SegmentInfoTranDescCode. It
    ''' finds the code in dtSegmentInfoTranDesc, takes that row's TranDescCode and Description, and
    ''' looks up a master record with the same values for the current company. The return type is
    ''' String, so each integer 0 assigned here comes back as "0", meaning no match.
    ''' </summary>
    Private Function pf_AdditionalDescription(ByRef sFinSegmentInfoTranDescCode As String) As String
        Try
            'Initiate value
            pf_AdditionalDescription = 0

            ' A Nothing code returns "0" without touching the lookup table. An empty lookup table
            ' also falls through and leaves the initial "0".
            If Not sFinSegmentInfoTranDescCode Is Nothing Then
                If dtSegmentInfoTranDesc.Rows.Count > 0 Then
                    Dim drdtblRow() As DataRow = dtSegmentInfoTranDesc.Select("Fin_SegmentInfoTranDescCode = '" & sFinSegmentInfoTranDescCode & "'")
                    If drdtblRow.Length > 0 Then
                        ' Only the first matching lookup row is used, even if several rows share
                        ' the code.
                        Dim cFieldCode As String = drdtblRow(0).Item("TranDescCode")
                        Dim cDescription As String = drdtblRow(0).Item("Description")
                        ' Single quotes in both values are doubled so the SQL literal stays
                        ' intact. For example, Men's becomes 'Men''s'. WITH (NOLOCK) lets the read
                        ' proceed without waiting on locks held by other writers.
                        Dim cSQL As String = "SELECT Fin_SegmentInfoTranDescCode FROM M_SegmentInfo_TranDesc WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                                             "TranDescCode = '" & cFieldCode.Replace("'", "''") & "' AND " & _
                                             "      Description = '" & cDescription.Replace("'", "''") & "'"

                        Dim dtblData As DataSet = gf_ExecuteDataset(cSQL)

                        With dtblData
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' When several master records match both TranDescCode and
                                        ' Description, the first row returned is used.
                                        pf_AdditionalDescription = .Rows(0).Item("Fin_SegmentInfoTranDescCode")
                                    Else
                                        pf_AdditionalDescription = 0
                                    End If
                                End With
                            Else
                                pf_AdditionalDescription = 0
                            End If
                        End With
                    Else
                        pf_AdditionalDescription = 0
                    End If
                End If
            Else
                pf_AdditionalDescription = 0
            End If

        Catch ex As Exception
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
            ' An exception is reported first, and then the method returns "0", the same value as
            ' when nothing matches.
            pf_AdditionalDescription = 0
        End Try
    End Function

#End Region

End Class
