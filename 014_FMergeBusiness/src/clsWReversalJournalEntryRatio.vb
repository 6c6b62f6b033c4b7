' Builds reversal journals from journals the user ticks in a grid. gf_InitializeJournalCode turns
' the ticked rows into a comma-separated code list, which is shared by generation, the listing
' report and the detail save. gf_Generate_Journal sends that list and a ratio to a stored
' procedure, fills the result grid and works out the debit, credit and variance totals. Saving
' needs a set order: gf_ReversePreviousJE_SupSchedule first deletes any earlier reversal for the
' same scope. The header overload of gf_SaveReversalJournal then returns the new reversal code,
' and the detail overload and gf_SaveReversalJournalExtra both need that code.
Imports System.Data
Imports System.Data.SqlClient
Imports DrateTix
Imports MelbeTor
Public Class clsWReversalJournalEntryRatio
    ''' <summary>
    ''' Report helper used only by gf_ProcessReport to render the listing report.
    ''' </summary>
    Dim gclsReport As New clsReportView
    Dim pclsJournal As New clsJournalEntry

    ''' <summary>
    ''' Clears dgResult and asks Movement_JournalReversal for reversal lines for the ticked
    ''' journals, scaled by numRatioFrom/numRatioTo. It loads one grid row per returned row, then
    ''' sums the Debit and Credit cells into numDebit and numCredit and writes their difference to
    ''' txtVariance. Errors go to gclsError and the rest of the method is skipped.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                        ByRef dgJournal As FMerge_DataGridViewEntry, _
                                        ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef numDebit As FMerge_TextBox, _
                                        ByRef numCredit As FMerge_TextBox, _
                                        ByRef txtVariance As FMerge_TextBox, _
                                        ByRef numRatioFrom As FMerge_NumberBox, _
                                        ByRef numRatioTo As FMerge_NumberBox, _
                                        ByRef sFormText As String, _
                                        ByRef cboGoodwill As FMerge_LookUp, _
                                        ByRef cboInvestment As FMerge_LookUp, _
                                        ByRef sFormName As String) As Boolean
        Try
            Dim sJournalCode As String = ""
            Dim dbl_Ratio As Double = 0
            Dim strProcedureName As String = "Movement_JournalReversal"

            Dim dtsAmt As New DataSet
            Dim i As Integer
            ' The ratio is only computed when both number boxes exist. Otherwise it stays 0 and is
            ' sent as 0. Example: From 30 and To 100 gives 0.3.
            If numRatioFrom IsNot Nothing And numRatioTo IsNot Nothing Then
                dbl_Ratio = CDbl(numRatioFrom.Text) / CDbl(numRatioTo.Text)
            End If

            ' Clearing first makes a second run replace the lines instead of adding to them.
            With dgResult
                .Rows.Clear()
            End With

            ' An empty list means nothing is ticked. The procedure is then not called, dtsAmt
            ' stays an empty new DataSet, the grid stays empty and the totals come out as 0.
            sJournalCode = gf_InitializeJournalCode(dgJournal)

            If sJournalCode.Length > 0 Then
                Dim paramCompanyCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                Dim paramFinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
                Dim paramnumRatio As New SqlClient.SqlParameter("@numRatio", SqlDbType.Decimal)
                ' The 3200-character limit caps how long the comma list of journal codes can be.
                Dim paramFinJournalCode As New SqlClient.SqlParameter("@FinJournalCode", SqlDbType.NVarChar, 3200)
                Dim paramType As New SqlClient.SqlParameter("@iType", SqlDbType.Int)
                Dim paramFinAmortisedCode As New SqlClient.SqlParameter("@FinAmortisedCode", SqlDbType.Int)
                Dim paramFinGoodwillCode As New SqlClient.SqlParameter("@FinGoodwillCode", SqlDbType.Int)
                Dim paramFinInvestmentCode As New SqlClient.SqlParameter("FinInvestmentCode", SqlDbType.Int)

                paramCompanyCode.Value = gCompanyCode
                paramFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
                paramnumRatio.Value = dbl_Ratio
                paramFinJournalCode.Value = sJournalCode

                ' The form name match takes priority and sends 260 with all three account codes at
                ' 0. Otherwise the type is picked from keywords in the lower-cased form text, and
                ' the first test that matches wins.
                If sFormName = "W_PiecemealAssociatedDisposalDeamed" Then
                    paramType.Value = 260
                    paramFinAmortisedCode.Value = 0
                    paramFinGoodwillCode.Value = 0
                    paramFinInvestmentCode.Value = 0
                Else
                    ' Because of the order, "Reclassified Goodwill" gives 630, not 250. "Goodwill
                    ' on Deemed Disposal" gives 250 because goodwill is tested before deemed. Text
                    ' with none of the keywords gives 0.
                    If sFormText.ToLower.Contains("reclassified") Then
                        paramType.Value = 630
                    ElseIf sFormText.ToLower.Contains("minority") Then
                        paramType.Value = 640
                    ElseIf sFormText.ToLower.Contains("noncontrolling") Then
                        paramType.Value = 640
                    ElseIf sFormText.ToLower.Contains("goodwill") Then
                        paramType.Value = 250
                    ElseIf sFormText.ToLower.Contains("deemed") Then
                        paramType.Value = 260
                    Else
                        paramType.Value = 0
                    End If

                    ' This test is separate from the type choice above. Any text containing
                    ' "goodwill", even one that got type 630, sends the goodwill and investment
                    ' account codes from the two lookups. The amortised code is 0 in every branch.
                    If sFormText.ToLower.Contains("goodwill") Then
                        paramFinAmortisedCode.Value = 0
                        paramFinGoodwillCode.Value = cboGoodwill.Text("Fin_COA_Code")
                        paramFinInvestmentCode.Value = cboInvestment.Text("Fin_COA_Code")
                    Else
                        paramFinAmortisedCode.Value = 0
                        paramFinGoodwillCode.Value = 0
                        paramFinInvestmentCode.Value = 0
                    End If
                End If

                ' All eight parameters go to the procedure in this order. The result is read from
                ' its first table.
                dtsAmt = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedureName, _
                                                        paramCompanyCode, _
                                                        paramFinPeriodCode, _
                                                        paramnumRatio, _
                                                        paramFinJournalCode, _
                                                        paramType, _
                                                        paramFinAmortisedCode, _
                                                        paramFinGoodwillCode, _
                                                        paramFinInvestmentCode)
            End If
            ' The checks on table count and row count leave the grid empty when the procedure
            ' returns nothing.
            With dtsAmt
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim myDataRow As DataRow
                            Dim myNewRow As System.Windows.Forms.DataGridViewRow
                            For i = 0 To .Rows.Count - 1
                                myDataRow = .Rows(i)
                                With dgResult
                                    ' The new row is taken as the last one after Add. Cells 0 and
                                    ' 1 show the account code and description, and both Tags keep
                                    ' Fin_COA_Code so the detail save can read the account back.
                                    .Rows.Add()
                                    myNewRow = .Rows(.RowCount - 1)
                                    myNewRow.Cells(0).Value = myDataRow("COA_Code")
                                    myNewRow.Cells(1).Value = myDataRow("Description")
                                    myNewRow.Cells(0).Tag = myDataRow("Fin_COA_Code")
                                    myNewRow.Cells(1).Tag = myDataRow("Fin_COA_Code")
                                    ' Amounts are rounded to whole units, and FormatNumber with
                                    ' False (0) gives no decimals. Math.Round on a Double rounds
                                    ' halves to even, so 1234.5 becomes 1,234 and 1235.5 becomes
                                    ' 1,236.
                                    myNewRow.Cells(5).Value = FormatNumber(Math.Round(myDataRow("Debit"), 0), False)
                                    myNewRow.Cells(6).Value = FormatNumber(Math.Round(myDataRow("Credit"), 0), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            With numDebit
                .TextAlign = HorizontalAlignment.Right
            End With
            With numCredit
                .TextAlign = HorizontalAlignment.Right
            End With
            With txtVariance
                .TextAlign = HorizontalAlignment.Right
            End With

            ' Resetting to 0 stops totals from a previous run carrying over.
            numDebit.Text = 0
            numCredit.Text = 0

            ' The loop reads the cells by column name, Debit and Credit. These must be the same
            ' columns written by index 5 and 6 above. Each text total is parsed back with CDbl
            ' before adding.
            For i = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(i).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(i).Cells("Credit").Value)
            Next

            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
            ' Variance is debit minus credit. Example: debits 1,000 and 2,500 make 3,500, and a
            ' credit of 3,400 leaves a variance of 100. A negative value means credits are larger.
            txtVariance.Text = CDbl(numDebit.Text) - CDbl(numCredit.Text)
            txtVariance.Text = FormatNumber(txtVariance.Text, False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Joins the Fin_JournalCode of every row whose Select cell is True, in grid order. Example:
    ''' ticked rows 12 and 15 give "12,15". The result is empty when nothing is ticked or when any
    ''' exception occurs.
    ''' </summary>
    Public Function gf_InitializeJournalCode(ByRef dgJournal As FMerge_DataGridViewEntry) As String
        Try
            Dim sJournalCode As String = ""
            Dim i As Integer
            With dgJournal
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        ' Rows whose check cell was never set are skipped before the True test.
                        If Not .Cells("Select").Value = Nothing Then
                            If .Cells("Select").Value = True Then
                                sJournalCode = sJournalCode & .Cells("Fin_JournalCode").Value & ","
                            End If
                        End If
                    End With
                Next
            End With

            ' Drops the trailing comma. The guard avoids calling Remove on an empty string, which
            ' would throw.
            If sJournalCode <> "" Then
                sJournalCode = sJournalCode.Remove(sJournalCode.Length - 1, 1)
            End If

            Return sJournalCode
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Returns True when at least one journal row is ticked. Otherwise it puts the NoJERecord
    ''' resource message on the grid and returns False. Clearing the ErrorProvider first removes a
    ''' message left from an earlier check.
    ''' </summary>
    Public Function gf_ValidateRecords(ByRef dgJournal As FMerge_DataGridViewEntry, _
                                       ByRef ErrorProvider As ErrorProvider) As Boolean
        Try
            ErrorProvider.Clear()
            Dim iCount As Integer
            iCount = 0
            ' Assigning to the function name sets the default result, so reaching the end without
            ' an early Return yields True.
            gf_ValidateRecords = True
            Dim i As Integer
            With dgJournal
                For i = 0 To .Rows.Count - 1
                    If Not .Rows(i).Cells("Select").Value = Nothing Then
                        If .Rows(i).Cells("Select").Value = True Then
                            iCount = iCount + 1
                        End If
                    End If
                Next

                If iCount = 0 Then
                    ErrorProvider.SetError(dgJournal, clsError.resourcesError.GetString("NoJERecord"))
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Any exception counts as a failed validation.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs Finproc_Rpt_ReversalJournalWizardListingReport for the ticked journals. The dataset,
    ''' title, RDLC file, table name and entity text go to gclsReport.gf_ExecuteReport, and ShowForm
    ''' displays what it returns. Nothing is shown when no journal is ticked or the procedure
    ''' returns no tables.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, _
                                ByRef Rpt_Container As rpt_container, _
                                ByRef dgJournal As FMerge_DataGridViewEntry, _
                                ByRef cboEntity As FMerge_LookUp)
        Try
            Dim strJournalCode As String = ""
            ErrorProvider.Clear()
            Dim sTitle As String = "Journal Transaction Listing Report"
            Dim strRDLC As String = "Rpt_JournalTransactionListingReport.rdlc"
            Dim strTableName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim paramCompanyCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramJournalCode As New SqlClient.SqlParameter("@FinJournalCode", SqlDbType.NVarChar, 3200)

            strJournalCode = gf_InitializeJournalCode(dgJournal)
            If strJournalCode.Length > 0 Then
                paramCompanyCode.Value = gCompanyCode
                paramJournalCode.Value = strJournalCode
                Dim dts As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                    "Finproc_Rpt_ReversalJournalWizardListingReport", _
                                                                                    paramCompanyCode, _
                                                                                    paramJournalCode)
                If dts.Tables.Count > 0 Then
                    With Me.gclsReport
                        ShowForm(.gf_ExecuteReport(Rpt_Container, _
                                               dts, _
                                               sTitle, _
                                               strTableName, _
                                               strRDLC, _
                                               cboEntity.Text, _
                                               ""))
                    End With
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Public Function gf_ReversePreviousJE_SupSchedule(ByRef cboGroup As FMerge_LookUp, _
                                                     ByRef cboEntity As FMerge_LookUp, _
                                                     ByRef dtpDate As FMergeControl.FMerge_DatePicker, _
                                                     ByRef sAggregateCode As String, _
                                                     ByRef cboPeriod As FMerge_LookUp, _
                                                     ByRef ChkIsGroup As CheckBox, _
                                                     ByRef sWType As String, _
                                                     ByRef sJournalNo As String, _
                                                     ByRef sFinJournalCode As String, _
                                                     Optional ByRef CheckBatch As Boolean = False) As Boolean
        Try
            gf_ReversePreviousJE_SupSchedule = True
            Dim dtsAmt As DataSet
            ' The code stays "0" when the @Type 4 call returns no row. In that case a hit on @Type
            ' 1 alone runs the deletes against code '0'.
            Dim sFinReversalJournalCode As String = "0"
            Dim iCount As Integer = 0
            Dim strSQL As String
            Dim strCmd As String = "Movement_BatchReserve_Validation"
            Dim paramCompanyCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim paramAggregateEntityCode As New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            Dim paramDate As New SqlClient.SqlParameter("@Date", SqlDbType.DateTime)
            Dim paramFinPeriodCode As New SqlClient.SqlParameter("@@FinPeriodCode", SqlDbType.Int)
            Dim paramAggregateCode As New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            Dim paramWType As New SqlClient.SqlParameter("@WType", SqlDbType.NVarChar)
            Dim paramType As New SqlClient.SqlParameter("@Type", SqlDbType.Int)
            Dim paramIsGroup As New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)

            paramCompanyCode.Value = gCompanyCode
            paramGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            paramAggregateEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramDate.Value = dtpDate.Value
            paramAggregateCode.Value = sAggregateCode
            paramWType.Value = sWType
            paramType.Value = 1
            paramFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ' IsGroup goes to the procedure as a bit taken from the check box.
            paramIsGroup.Value = ChkIsGroup.Checked

            dtsAmt = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strCmd, paramCompanyCode, paramGroupCode, paramAggregateEntityCode, paramDate, paramAggregateCode, paramWType, _
                paramFinPeriodCode, paramType, paramIsGroup)

            ' Only the first row is read. Tables(0) is used without a count check, so a result
            ' with no tables raises an exception that the catch turns into False.
            If dtsAmt.Tables(0).Rows.Count > 0 Then
                iCount = 1
                sFinJournalCode = IsDBStrNull(dtsAmt.Tables(0).Rows(0)("Fin_JournalCode"))
                sJournalNo = IsDBStrNull(dtsAmt.Tables(0).Rows(0)("JournalNo"))
            End If
            ' The same parameter objects are sent again with only @Type changed. The first dataset
            ' is disposed before its variable is reused.
            paramType.Value = 4
            dtsAmt.Dispose()
            dtsAmt = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strCmd, _
                paramCompanyCode, _
                paramGroupCode, _
                paramAggregateEntityCode, _
                paramDate, _
                paramAggregateCode, _
                paramWType, _
                paramFinPeriodCode, _
                paramType, _
                paramIsGroup)

            If dtsAmt.Tables(0).Rows.Count > 0 Then
                iCount = iCount + 1
                sFinReversalJournalCode = IsDBStrNull(dtsAmt.Tables(0).Rows(0)("Fin_ReversalJournalCode"))
            End If

            ' iCount is 1 or 2 when either call found a row, and either case triggers the delete
            ' path.
            If iCount > 0 Then
                If Not CheckBatch Then
                    Dim Response As DialogResult
                    ' The ReversePrevJournal message is shown with OK and Cancel. Only OK leads to
                    ' deletion.
                    Response = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk, False)
                    If Response = System.Windows.Forms.DialogResult.OK Then
                        ' Extra and Detail rows go before the Main row they share the code with.
                        ' Single quotes are doubled so the value cannot end the SQL literal.
                        strSQL = "DELETE FROM Trx_JournalReversal_Extra WHERE Fin_ReversalJournalCode='" & Replace(sFinReversalJournalCode, "'", "''") & "'"
                        clsConnection.gf_ExecuteDataset(strSQL)
                        strSQL = "DELETE FROM Trx_JournalReversal_Detail WHERE Fin_ReversalJournalCode='" & Replace(sFinReversalJournalCode, "'", "''") & "'"
                        clsConnection.gf_ExecuteDataset(strSQL)
                        strSQL = "DELETE FROM Trx_JournalReversal_Main WHERE Fin_ReversalJournalCode='" & Replace(sFinReversalJournalCode, "'", "''") & "'"
                        clsConnection.gf_ExecuteDataset(strSQL)
                    Else
                        ' On Cancel the found journal code and number are blanked so the caller
                        ' sees none. The method still returns True.
                        sFinJournalCode = ""
                        sJournalNo = ""
                        Return gf_ReversePreviousJE_SupSchedule
                    End If
                Else
                    ' In batch mode the same three deletes run without asking.
                    strSQL = "DELETE FROM Trx_JournalReversal_Extra WHERE Fin_ReversalJournalCode='" & Replace(sFinReversalJournalCode, "'", "''") & "'"
                    clsConnection.gf_ExecuteDataset(strSQL)
                    strSQL = "DELETE FROM Trx_JournalReversal_Detail WHERE Fin_ReversalJournalCode='" & Replace(sFinReversalJournalCode, "'", "''") & "'"
                    clsConnection.gf_ExecuteDataset(strSQL)
                    strSQL = "DELETE FROM Trx_JournalReversal_Main WHERE Fin_ReversalJournalCode='" & Replace(sFinReversalJournalCode, "'", "''") & "'"
                    clsConnection.gf_ExecuteDataset(strSQL)
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the reversal header through Finproc_Trx_JournalReversal_Main_Insert. The new code
    ''' from the output parameter is written into sFinReversalJournalCode, which the detail overload
    ''' and gf_SaveReversalJournalExtra need. The result is True only after a successful insert. On
    ''' an exception the transaction is rolled back and the result keeps its default of False.
    ''' </summary>
    Public Function gf_SaveReversalJournal(ByRef sFormName As String, _
                                           ByRef cboPeriod As FMerge_LookUp, _
                                           ByRef cboEntity As FMerge_LookUp, _
                                           ByRef sInvestingCompanyCode As String, _
                                           ByRef sFinCOACode As String, _
                                           ByRef numReversalJournalAmt As Double, _
                                           ByRef sAggregateCode2 As String, _
                                           ByRef sFinReversalJournalCode As String) As Boolean
        Try
            Dim sSaveReversal As String

            sSaveReversal = "Finproc_Trx_JournalReversal_Main_Insert"

            Dim paramFinReversalJournalType As New SqlClient.SqlParameter("@Fin_ReversalJournalType", SqlDbType.NVarChar, 100)
            Dim paramFinGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramFinPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim paramEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramInvestingCompanyCode As New SqlClient.SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
            Dim paramFinCOACode As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim paramReversalJournalAmt As New SqlClient.SqlParameter("@ReversalJournalAmt", SqlDbType.Float)
            Dim paramAggregateCode As New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            Dim paramRemark As New SqlClient.SqlParameter("@Remark", SqlDbType.NVarChar, 100)
            Dim paramLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim paramFinReversalReturnCode As New SqlClient.SqlParameter("@Fin_ReversalReturnCode", SqlDbType.Int)

            ' The form name is stored as the reversal journal type.
            paramFinReversalJournalType.Value = sFormName
            paramFinGroupCode.Value = gCompanyCode
            paramFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramInvestingCompanyCode.Value = sInvestingCompanyCode
            paramFinCOACode.Value = sFinCOACode
            paramReversalJournalAmt.Value = numReversalJournalAmt
            paramAggregateCode.Value = sAggregateCode2
            paramRemark.Value = ""
            paramLoginId.Value = gLoginId
            ' Marking the parameter as Output lets its value be read back after the procedure
            ' runs.
            paramFinReversalReturnCode.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSaveReversal, _
                                       paramFinReversalJournalType, paramFinGroupCode, paramFinPeriodCode, _
                                       paramEntityCode, paramInvestingCompanyCode, paramFinCOACode, _
                                       paramReversalJournalAmt, paramAggregateCode, paramRemark, _
                                       paramLoginId, _
                                       paramFinReversalReturnCode)

            sFinReversalJournalCode = paramFinReversalReturnCode.Value
            gf_SaveReversalJournal = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
        End Try
    End Function

    ''' <summary>
    ''' Saves detail rows under sFinReversalJournalCode in two passes through
    ''' Finproc_Trx_JournalReversal_Detail_Insert. Rows tagged "Data" copy the lines of the ticked
    ''' original journals. Rows tagged "Result" copy the generated lines in dgResult. In both
    ''' passes, a line whose debit and credit are both zero is skipped. On an exception the
    ''' transaction is rolled back and False is returned.
    ''' </summary>
    Public Function gf_SaveReversalJournal(ByRef dgJournal As FMerge_DataGridViewEntry, _
                                           ByRef sFinReversalJournalCode As String, _
                                           ByRef dgResult As FMerge_DataGridViewEntry, _
                                           ByRef dtpDate As FMergeControl.FMerge_DatePicker) As Boolean
        Try
            gf_SaveReversalJournal = True
            Dim sSaveDetailReversal As String
            Dim sJournalCode As String
            Dim strSQL As String

            sSaveDetailReversal = "Finproc_Trx_JournalReversal_Detail_Insert"

            Dim dtsGetJournal As New DataSet
            Dim i As Integer

            Dim paramFinReversalJournalCode As New SqlClient.SqlParameter("@Fin_ReversalJournalCode", SqlDbType.Int)
            Dim paramFinReversalJournalType As New SqlClient.SqlParameter("@Fin_ReversalJournalType", SqlDbType.NVarChar, 100)
            Dim paramJournalNo As New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            Dim paramJournalDate As New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            Dim paramFinCOACode As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim paramDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            Dim paramCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            Dim paramtForex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim paramForex_Debit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim paramtForex_Credit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            sJournalCode = gf_InitializeJournalCode(dgJournal)
            If sJournalCode.Length > 0 Then
                ' Reads every detail line of the ticked journals for the current group. The comma
                ' list goes straight into the IN clause. Style 106 turns JournalDate into text
                ' such as "dd mon yyyy", and that text is later given to the DateTime parameter.
                strSQL = "SELECT JournalNo, CONVERT(varchar, JournalDate,106) AS JournalDate, " & _
                        "Fin_COA_Code, Debit, Credit, Forex_Rate, " & _
                        "       Forex_Debit, Forex_Credit FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON " & _
                        "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                        "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND A.Fin_JournalCode IN (" & sJournalCode & ")"

                dtsGetJournal = clsConnection.gf_ExecuteDataset(strSQL)
                With dtsGetJournal
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim myDataRow As DataRow
                                For i = 0 To .Rows.Count - 1
                                    myDataRow = .Rows(i)
                                    ' One set of parameter objects is reused for every row, and
                                    ' only the values are replaced before each call.
                                    paramFinReversalJournalCode.Value = sFinReversalJournalCode
                                    paramFinReversalJournalType.Value = "Data"
                                    paramJournalNo.Value = myDataRow("JournalNo")
                                    paramJournalDate.Value = myDataRow("JournalDate")
                                    paramFinCOACode.Value = myDataRow("Fin_COA_Code")
                                    paramDebit.Value = IsDBNumberNull(myDataRow("Debit"))
                                    paramCredit.Value = IsDBNumberNull(myDataRow("Credit"))
                                    paramtForex_Rate.Value = IsDBNumberNull(myDataRow("Forex_Rate"))
                                    paramForex_Debit.Value = IsDBNumberNull(myDataRow("Forex_Debit"))
                                    paramtForex_Credit.Value = IsDBNumberNull(myDataRow("Forex_Credit"))
                                    ' Lines are skipped when both Debit and Credit come back as 0
                                    ' from IsDBNumberNull.
                                    If IsDBNumberNull(myDataRow("Debit")) <> 0 Or IsDBNumberNull(myDataRow("Credit")) <> 0 Then
                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSaveDetailReversal, _
                                            paramFinReversalJournalCode, paramFinReversalJournalType, paramJournalNo, paramJournalDate, _
                                            paramFinCOACode, paramDebit, _
                                            paramCredit, paramtForex_Rate, paramForex_Debit, _
                                            paramtForex_Credit)
                                    End If

                                Next

                            End If
                        End With
                    End If
                End With


            End If

            ' This pass runs even when no journal is ticked, so generated lines are still saved.
            With dgResult
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        paramFinReversalJournalCode.Value = sFinReversalJournalCode
                        paramFinReversalJournalType.Value = "Result"
                        paramJournalNo.Value = ""
                        paramJournalDate.Value = dtpDate.Value
                        ' The account comes from the Tag of the Fin_COA_Code column. This relies
                        ' on that column being one of the first two cells whose Tag
                        ' gf_Generate_Journal sets.
                        paramFinCOACode.Value = .Rows(i).Cells("Fin_COA_Code").Tag
                        paramDebit.Value = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                        paramCredit.Value = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                        ' Generated lines use a forex rate of 1, so their forex debit and credit
                        ' equal the local amounts.
                        paramtForex_Rate.Value = 1
                        paramForex_Debit.Value = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                        paramtForex_Credit.Value = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                        If IsDBNumberNull(.Rows(i).Cells("Debit").Value) <> 0 Or IsDBNumberNull(.Rows(i).Cells("Credit").Value) <> 0 Then
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSaveDetailReversal, _
                                paramFinReversalJournalCode, paramFinReversalJournalType, paramJournalNo, paramJournalDate, _
                                paramFinCOACode, paramDebit, _
                                paramCredit, paramtForex_Rate, paramForex_Debit, _
                                paramtForex_Credit)
                        End If

                    Next

                End If

            End With
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gf_SaveReversalJournal = False
        End Try
    End Function


    ''' <summary>
    ''' Stores the two filter account codes and the ratio bounds against an existing reversal code
    ''' through Finproc_Trx_JournalReversal_Extra_Insert. Omitted codes default to "0". Omitted
    ''' ratios are Nothing, which for a Double means 0. On an exception the transaction is rolled
    ''' back and False is returned.
    ''' </summary>
    Public Function gf_SaveReversalJournalExtra(ByRef sFinReversalJournalCode As String, _
                                 Optional ByRef sFinFilterCOACodeOne As String = "0", _
                                 Optional ByRef sFinFilterCOACodeTwo As String = "0", _
                                 Optional ByRef numRatioFrom As Double = Nothing, _
                                 Optional ByRef numRatioTo As Double = Nothing) As Boolean
        Try
            gf_SaveReversalJournalExtra = True
            Dim sSaveExtraReversal As String

            sSaveExtraReversal = "Finproc_Trx_JournalReversal_Extra_Insert"


            Dim paramFinReversalJournalCode As New SqlClient.SqlParameter("@Fin_ReversalJournalCode", SqlDbType.Int)
            Dim paramFinFilterCOACodeOne As New SqlClient.SqlParameter("@FinFilterCOACodeOne", SqlDbType.Int)
            Dim paramFinFilterCOACodeTwo As New SqlClient.SqlParameter("@FinFilterCOACodeTwo", SqlDbType.Int)
            Dim paramRatioFrom As New SqlClient.SqlParameter("@RatioFrom", SqlDbType.Float)
            Dim paramRatioTo As New SqlClient.SqlParameter("@RatioTo", SqlDbType.Float)

            paramFinReversalJournalCode.Value = sFinReversalJournalCode
            paramFinFilterCOACodeOne.Value = sFinFilterCOACodeOne
            paramFinFilterCOACodeTwo.Value = sFinFilterCOACodeTwo
            paramRatioFrom.Value = numRatioFrom
            paramRatioTo.Value = numRatioTo
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSaveExtraReversal, _
                paramFinReversalJournalCode, paramFinFilterCOACodeOne, paramFinFilterCOACodeTwo, _
                paramRatioFrom, paramRatioTo)


        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gf_SaveReversalJournalExtra = False
        End Try
    End Function

    ''' <summary>
    ''' Sets up the investment lookup to list level-four accounts joined up through levels three,
    ''' two and one. The list is limited to the current group and to level-one codes '10', '20' and
    ''' '25', and the lookup shows Description. Any exception is ignored.
    ''' </summary>
    Function gf_InitializeForm(ByRef cboInvestment As FMerge_LookUp) As Boolean
        Try
            With cboInvestment
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                                   "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                   "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                   "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                   "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                   "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                                   "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' The group code has its single quotes doubled before it goes into the WHERE text.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                                   "' AND COA_LevelOne_Code IN ('10', '20', '25')"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With
        Catch ex As Exception
        End Try
    End Function

End Class
