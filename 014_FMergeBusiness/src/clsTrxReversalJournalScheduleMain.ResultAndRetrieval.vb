' Builds reversal journal lines and reloads saved reversal journals into the form. Two helpers
' turn a computed amount for one grid row into a new table row. gf_generateResult writes a debit
' or credit line into a table the caller supplies. gf_generateReversalRatioReportData adds a ratio
' line to the class-level table dtblReversalJrRatio. Each helper takes the account from the grid
' row's cell Tag and Value or, when a special account code is passed, from pclsChartOfAccount.
' gf_RetrieveRecord reads the header, sets the lookups, calls gf_RetrieveSubRecord to fill both
' grids and the totals, and then reads the Extra table; every routine reports errors through
' gclsError instead of rethrowing them.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeControl

Partial Public Class clsTrxReversalJournalScheduleMain : Inherits clsData


    ''' <summary>
    ''' Adds one line to dtblReversalJrRatio for grid row iDGVRowIndex when numCompute is non-zero,
    ''' and adds nothing for zero. Ori_Amt holds the negated amount and Reversal_Amt holds the
    ''' amount times numRatio. For example, numCompute 1000 with numRatio 0.25 gives Ori_Amt from
    ''' -1000 and Reversal_Amt from 250. The ByRef parameters are only read, so the caller's
    ''' variables keep their values.
    ''' </summary>
    Private Sub gf_generateReversalRatioReportData(ByRef numCompute As Double, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef iDGVRowIndex As Integer, ByRef numRatio As Double, Optional ByRef sSpecialAccCode As String = "")
        Try
            If numCompute <> 0 Then
                ' These defaults remain when the special account lookup returns no row: the line
                ' is still added, with Fin_COA_Code "0", Fin_DetailCOA_Code "0" and empty codes
                ' and descriptions.
                Dim sFin_COA_Code As String = "0"
                Dim sCOA_Code As String = ""
                Dim sDescription As String = ""
                Dim sFin_DetailCOA_Code As String = "0"
                Dim sDetail_COA_Code As String = ""
                Dim sDetail_Description As String = ""
                Dim sJournalNo As String = ""
                Dim dgDB As DrateTix.FMerge_DataGridViewEntry
                dgDB = dgTB
                Dim drMyRow As DataRow
                Dim dblReversalAmt As Double

                ' With no special account, the grid row supplies both the account and the detail
                ' account, so both sets of columns get the same values: the cell Tag gives the
                ' internal Fin_COA_Code and the cell Value gives the displayed COA_Code.
                If sSpecialAccCode = "" Then
                    sFin_COA_Code = dgDB.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                    sCOA_Code = dgDB.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                    sDescription = dgDB.Rows(iDGVRowIndex).Cells("Description").Value
                    'Prefix Tag So That Record Can Be Save Properly Without Affecting COA_Code & Description Display
                    sFin_DetailCOA_Code = dgDB.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                    sDetail_COA_Code = dgDB.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                    sDetail_Description = dgDB.Rows(iDGVRowIndex).Cells("Description").Value
                Else
                    ' With a special account, the account columns come from the first chart of
                    ' accounts record, while the detail columns still come from the grid row. The
                    ' stored line therefore pairs the special account with the row's own account.
                    Dim dsAccChart As DataSet = pclsChartOfAccount.gf_RetrieveRecord(sSpecialAccCode, "All")
                    If dsAccChart.Tables.Count > 0 Then
                        If dsAccChart.Tables(0).Rows.Count > 0 Then
                            sFin_COA_Code = dsAccChart.Tables(0).Rows(0).Item("Fin_COA_Code")
                            sCOA_Code = dsAccChart.Tables(0).Rows(0).Item("COA_Code")
                            sDescription = dsAccChart.Tables(0).Rows(0).Item("Description")
                            'Prefix Tag So That Record Can Be Save Properly Without Affecting COA_Code & Description Display
                            sFin_DetailCOA_Code = dgDB.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                            sDetail_COA_Code = dgDB.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                            sDetail_Description = dgDB.Rows(iDGVRowIndex).Cells("Description").Value
                        End If
                    End If
                End If


                ' JournalNo is read in both branches and takes part in both the duplicate check
                ' and the stored row.
                sJournalNo = dgDB.Rows(iDGVRowIndex).Cells("JournalNo").Value
                ' This clears only the local copy; the grid reference the caller passed in dgTB is
                ' not touched.
                dgDB = Nothing

                'Second Condition Where Sell All (remain x 0%) Both Condition Have Same Fin_COA_Code X 0

                Dim drCheck() As DataRow = dtblReversalJrRatio.Select("Fin_COA_Code='" & sFin_COA_Code & "' AND Fin_DetailCOA_Code = '" & sFin_DetailCOA_Code & "' AND " & "JournalNo='" & sJournalNo & "' AND RowIndex = " & iDGVRowIndex & " AND Reversal_Amt ='" & FormatNumber(numCompute * numRatio, False) & "'")
                ' A row is added only when no existing row matches all five filter values, so
                ' the same grid row is not added twice, while another row with the same amount
                ' is. Reversal_Amt is compared as text in the FormatNumber form.
                If drCheck.Length = 0 Then

                    ' Negating gives Ori_Amt the opposite sign of numCompute. Reversal_Amt below
                    ' multiplies by -1 again, so it equals numCompute times numRatio, the same
                    ' value the duplicate filter formats.
                    dblReversalAmt = numCompute * (-1)

                    drMyRow = dtblReversalJrRatio.NewRow
                    With drMyRow
                        .Item("Fin_COA_Code") = sFin_COA_Code
                        .Item("COA_Code") = sCOA_Code
                        .Item("Description") = sDescription
                        'Store JournalNo Info So That Able to Segregate Therefore Calculation Can Be Done
                        .Item("JournalNo") = sJournalNo
                        .Item("RowIndex") = iDGVRowIndex
                        'Merge Both Coa level 2 and Coa level 4, plus detail,
                        'Putting Fin_Detail_Coa_Code and COA_Code of Fin_Coa_Code Together, So That Only Displays One Account Name.
                        .Item("Fin_DetailCOA_Code") = sFin_DetailCOA_Code
                        .Item("Detail_COA_Code") = sDetail_COA_Code
                        .Item("Detail_Description") = sDetail_Description
                        ' FormatNumber receives False as its digits argument, which converts to 0.
                        ' Ori_Amt and Reversal_Amt are therefore stored as whole-unit text using
                        ' the regional digit grouping, so -1234.56 is stored as the text for
                        ' -1235.
                        .Item("Ori_Amt") = FormatNumber(dblReversalAmt, False)
                        ' RatioAmt keeps numRatio as passed, without formatting.
                        .Item("RatioAmt") = numRatio
                        .Item("Reversal_Amt") = FormatNumber(dblReversalAmt * numRatio * -1, False)

                        'Merge Display
                        .Item("GroupType") = "A"
                        'Level 1 for Fin_Coa_code Level, Level 2 for Detail_COA_Code
                        .Item("Level") = "2"
                    End With
                    ' This is the only place the row is added. An exception raised earlier in the
                    ' method leaves dtblReversalJrRatio unchanged.
                    dtblReversalJrRatio.Rows.Add(drMyRow)
                End If
            End If

        Catch ex As Exception
            ' The error is reported but not rethrown, so the caller continues without knowing
            ' whether a line was added.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line to dtblCompute for grid row iDGVRowIndex when numCompute is non-zero. The
    ''' sign chooses the column and the stored amount is positive: 500 gives Debit 500 and Credit 0,
    ''' while -500 gives Debit 0 and Credit 500.
    ''' </summary>
    Private Sub gf_generateResult(ByRef numCompute As Double, ByRef dtblCompute As DataTable, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef iDGVRowIndex As Integer, Optional ByRef sSpecialAccCode As String = "")
        Try
            Dim dgdb As DrateTix.FMerge_DataGridViewEntry
            dgdb = dgTB
            If numCompute <> 0 Then
                ' Rows.Add with a single value creates a new row whose first column is set to 1.
                ' That row is the last one, which iRowIndex then addresses.
                dtblCompute.Rows.Add(1)
                Dim iRowIndex As Integer = dtblCompute.Rows.Count - 1
                ' If the special account lookup returns no row, the new line gets no account
                ' values but still receives its Debit and Credit below.
                If sSpecialAccCode = "" Then
                    dtblCompute.Rows(iRowIndex).Item("Fin_COA_Code") = dgdb.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                    dtblCompute.Rows(iRowIndex).Item("COA_Code") = dgdb.Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                    dtblCompute.Rows(iRowIndex).Item("Description") = dgdb.Rows(iDGVRowIndex).Cells("Description").Value
                Else
                    Dim dsAccChart As DataSet = pclsChartOfAccount.gf_RetrieveRecord(sSpecialAccCode, "All")
                    If dsAccChart.Tables.Count > 0 Then
                        If dsAccChart.Tables(0).Rows.Count > 0 Then
                            dtblCompute.Rows(iRowIndex).Item("Fin_COA_Code") = dsAccChart.Tables(0).Rows(0).Item("Fin_COA_Code")
                            dtblCompute.Rows(iRowIndex).Item("COA_Code") = dsAccChart.Tables(0).Rows(0).Item("COA_Code")
                            dtblCompute.Rows(iRowIndex).Item("Description") = dsAccChart.Tables(0).Rows(0).Item("Description")
                        End If
                    End If
                End If

                If numCompute > 0 Then
                    dtblCompute.Rows(iRowIndex).Item("Debit") = numCompute
                    dtblCompute.Rows(iRowIndex).Item("Credit") = 0
                Else
                    dtblCompute.Rows(iRowIndex).Item("Debit") = 0
                    dtblCompute.Rows(iRowIndex).Item("Credit") = numCompute * (-1)
                End If
            End If
            ' Only the local reference is cleared; the caller's dgTB is unaffected.
            dgdb = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads one saved reversal journal into the form controls and returns True, or returns False
    ''' after reporting an error. Order matters here: cboType must be set from the header first,
    ''' because the type read back from it decides which lookup gets the header's Fin_COA_Code and
    ''' whether the Extra table is read.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinReversalJournalCode As Integer, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboMI As DrateTix.FMerge_LookUp, ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef numTotalDebit As DrateTix.FMerge_NumberBox, ByRef numTotalCredit As DrateTix.FMerge_NumberBox, ByRef numVariance As DrateTix.FMerge_NumberBox, ByRef cboGoodwill As DrateTix.FMerge_LookUp, ByRef txtRatioFrom As DrateTix.FMerge_NumberBox, ByRef txtRatioTo As DrateTix.FMerge_NumberBox, ByRef cboInvestmentDeemed As DrateTix.FMerge_LookUp, ByRef txtInvestmentAssociatesDeemed As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim sSQLStmt As String
            Dim dsData As DataSet
            Dim sEntityCode As String
            Dim sCOACode1, sCOACode As String
            sCOACode1 = ""
            sCOACode = "0"
            ' The integer code is concatenated into the SQL as a quoted value, and only the first
            ' returned row is used.
            sSQLStmt = "SELECT * FROM Trx_JournalReversal_Main WITH (NOLOCK) WHERE Fin_ReversalJournalCode = '" & sFinReversalJournalCode & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSQLStmt)

            'Retrieve Main Table
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                                sEntityCode = IsDBStrNull(.Item("EntityCode"))
                                cboType.ReturnID(IsDBStrNull(.Item("Fin_ReversalJournalType")), "Code")
                                ' This value is held until the type is known and then given to one
                                ' lookup below. It stays "0" when no header row is found.
                                sCOACode = IsDBStrNull(.Item("Fin_COA_Code"))

                                txtRemarks.Text = IsDBStrNull(.Item("Remarks"))
                                txtAggregateCode2.Text = IsDBStrNull(.Item("AggregateCode"))
                                ' The date picker is filled from the header's period code by the
                                ' goodwill schedule class.
                                Call pclsTrxGoodwillScheduleMain.gf_RetrieveHistoricalDate(.Item("Fin_period_Code"), dtDate)

                            End With
                        End If
                    End With
                End If
            End With

            ' Reads back the code of the type just selected. For any type not listed below, the
            ' header account is placed in no lookup.
            sCOACode1 = cboType.Text("code")
            Select Case sCOACode1
                Case "W_ReversalNCI"
                    cboMI.ReturnID(sCOACode, "Fin_COA_Code")
                Case "W_ReversalGoodwillAmortised"
                    cboInvestmentAssociates.ReturnID(sCOACode, "Fin_COA_Code")
                Case "W_PiecemealAssociatedDisposalDeamed"
                    cboInvestmentDeemed.ReturnID(sCOACode, "Fin_COA_Code")
            End Select
            ' The grids and totals load for every type, after the header and before the Extra
            ' table, even when no header row was found.
            Call gf_RetrieveSubRecord(sFinReversalJournalCode, dgTB1, dgResult, numTotalDebit, numTotalCredit, numVariance)

            'Retrieve Reversal Goodwill Amortised/Journal Entry Ratio Extra
            If sCOACode1 = "W_ReversalGoodwillAmortised" Or sCOACode1 = "W_ReversalJournalEntryRatio" Then
                sSQLStmt = "SELECT * FROM Trx_JournalReversal_Extra WITH (NOLOCK) WHERE Fin_ReversalJournalCode = '" & sFinReversalJournalCode & "'"
                dsData = clsConnection.gf_ExecuteDataset(sSQLStmt)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    cboGoodwill.ReturnID(IsDBStrNull(.Item("Fin_Filter_COA_Code_One")), "Fin_COA_Code")
                                    txtRatioFrom.Text = FormatNumber(IsDBNumberNull(.Item("RatioFrom")), False)
                                    txtRatioTo.Text = FormatNumber(IsDBNumberNull(.Item("RatioTo")), False)
                                End With
                            End If
                        End With
                    End If
                End With
            End If
            ' Reached only after the header, the grids and any Extra data have loaded without an
            ' exception.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Assigning to the function name makes it return False once the error has been
            ' reported.
            gf_RetrieveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Fills dgTB1 with the detail lines of type 'Data' and dgResult with those of type 'Result'
    ''' for one reversal journal. It then writes the Debit and Credit totals of dgTB1, and their
    ''' difference, into the three number boxes.
    ''' </summary>
    Public Sub gf_RetrieveSubRecord(ByRef sFinReversalJournalCode As Integer, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef numTotalDebit As DrateTix.FMerge_NumberBox, ByRef numTotalCredit As DrateTix.FMerge_NumberBox, ByRef numVariance As DrateTix.FMerge_NumberBox)
        Dim sSQLStmt As String
        Dim dsData As DataSet

        Try
            Dim iCnt As Integer
            Dim dgvRow As System.Windows.Forms.DataGridViewRow
            Dim dgvResultRow As System.Windows.Forms.DataGridViewRow
            ' 0  1  2  3  4     5     6     7     8
            'JournalNo, JournalDate, COA_Code, Description, FIN_COA_Code, Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code 
            sSQLStmt = "SELECT JournalNo, JournalDate, COA_Code, B.Description, A.Fin_COA_Code, " & _
                            "Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code " & _
                       "FROM Trx_JournalReversal_Detail A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON " & _
                                "B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON " & _
                                "D.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON " & _
                                "E.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                       "WHERE Fin_ReversalJournalType = 'Data' " & _
                        "AND Fin_ReversalJournalCode = '" & sFinReversalJournalCode & "' " & _
                       "ORDER BY JournalDate, JournalNo, COA_Code"
            ' The inner joins walk each detail account up through the four chart of accounts
            ' levels to reach its level-one code. A detail whose account has no match at any level
            ' is left out of the grid.
            dsData = clsConnection.gf_ExecuteDataset(sSQLStmt)


            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds as many empty rows as the query returned and fills them from
                            ' index 0. The rows line up with the query results only when the grid
                            ' starts empty.
                            dgTB1.Rows.Add(.Rows.Count)
                            For iCnt = 0 To .Rows.Count - 1
                                dgvRow = dgTB1.Rows(iCnt)
                                With .Rows(iCnt)
                                    ' JournalNo, Type and the level-one code are stored as both
                                    ' Value and Tag. For the account cells, the Tag holds
                                    ' Fin_COA_Code while the Value shows COA_Code or the
                                    ' description.
                                    dgvRow.Cells(0).Value = .Item("JournalNo")
                                    dgvRow.Cells(0).Tag = .Item("JournalNo")

                                    dgvRow.Cells(1).Value = .Item("JournalDate")

                                    dgvRow.Cells(2).Value = .Item("COA_Code")
                                    dgvRow.Cells(3).Value = .Item("Description")
                                    dgvRow.Cells(2).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(3).Tag = .Item("Fin_COA_Code")

                                    ' Amounts go into cells 4 and 5 as FormatNumber text, not as
                                    ' numbers.
                                    dgvRow.Cells(4).Value = FormatNumber(IsDBNumberNull(.Item("Forex_Debit")), False)

                                    dgvRow.Cells(5).Value = FormatNumber(IsDBNumberNull(.Item("Forex_Credit")), False)

                                    dgvRow.Cells(6).Value = .Item("Type")
                                    dgvRow.Cells(6).Tag = .Item("Type")

                                    dgvRow.Cells(7).Value = .Item("COA_LevelOne_Code")
                                    dgvRow.Cells(7).Tag = .Item("COA_LevelOne_Code")
                                End With
                            Next
                            dgTB1.ClearSelection()

                        End If
                    End With
                End If

            End With
            'Trx Reversal Result Tab

            ' 0  1    2     3      
            ' COA_Code, Description,Forex_Debit, Forex_Credit 
            sSQLStmt = "SELECT COA_Code, B.Description, A.Fin_COA_Code, " & _
                            "Forex_Debit, Forex_Credit " & _
                       "FROM Trx_JournalReversal_Detail A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON " & _
                                "B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON " & _
                                "D.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON " & _
                                "E.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                       "WHERE Fin_ReversalJournalType = 'Result' " & _
                        "AND Fin_ReversalJournalCode = '" & sFinReversalJournalCode & "' " & _
                       "ORDER BY COA_Code"
            ' Result lines use the same joins but are sorted by COA_Code only, and they carry no
            ' journal number, date or type.
            dsData = clsConnection.gf_ExecuteDataset(sSQLStmt)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Follows the same fill pattern as the Data grid: all rows are added
                            ' in one call and written from index 0.
                            dgResult.Rows.Add(.Rows.Count)
                            For iCnt = 0 To .Rows.Count - 1
                                dgvResultRow = dgResult.Rows(iCnt)
                                With .Rows(iCnt)
                                    dgvResultRow.Cells(0).Value = .Item("COA_Code")
                                    dgvResultRow.Cells(1).Value = .Item("Description")
                                    ' Both visible cells carry Fin_COA_Code in their Tag, as on
                                    ' the Data grid.
                                    dgvResultRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvResultRow.Cells(1).Tag = .Item("Fin_COA_Code")

                                    dgvResultRow.Cells(2).Value = FormatNumber(IsDBNumberNull(.Item("Forex_Debit")), False)

                                    dgvResultRow.Cells(3).Value = FormatNumber(IsDBNumberNull(.Item("Forex_Credit")), False)
                                End With
                            Next
                            dgResult.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' The totals start at 0, so an empty dgTB1 shows zero debit, credit and variance.
            Dim dblDebitTotal As Double
            Dim dblCreditTotal As Double


            With dgTB1
                If .Rows.Count > 0 Then
                    ' Sums over dgTB1 only, reading cells through the column names Debit and
                    ' Credit, so dgResult has no effect on the totals.
                    For iCnt = 0 To dgTB1.Rows.Count - 1
                        dblDebitTotal += IsDBNumberNull(.Rows(iCnt).Cells("Debit").Value)
                        dblCreditTotal += IsDBNumberNull(.Rows(iCnt).Cells("Credit").Value)
                    Next

                End If
            End With

            numTotalDebit.Text = FormatNumber(dblDebitTotal, False)
            numTotalCredit.Text = FormatNumber(dblCreditTotal, False)
            ' Variance is debit minus credit: totals of 1500 and 1200 show 300, and a balanced
            ' journal shows 0.
            numVariance.Text = FormatNumber(dblDebitTotal - dblCreditTotal, False)
        Catch ex As Exception
            ' Errors are reported and not rethrown. Grids and boxes keep whatever was filled
            ' before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
End Class
