' Fills a result grid by combining two trial-balance grids with a few fixed accounts. Rows of dgTB
' and dgTB2 in chosen level-one groups are summed per financial account code into two scratch
' tables. The first table supplies each result row's column 2 amount and the second its column 3
' amount, and both land on one row when the account tags match. Profit-and-loss totals, the
' CurrentPLPreAcq and gCurrentPL accounts, and an exchange-difference amount from
' Trx_Disposal_TBImport are then added as rows or written into existing ones. Last, every row's
' column 5 is recomputed from columns 2 to 4.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' Grid columns: 0 holds the account code, 1 the description, and the Tags of both hold
    ''' Fin_COA_Code, which every later lookup matches on. Column 2 is the dgTB amount, 3 the dgTB2
    ''' amount, 4 the percentage, 5 the computed result, and 6 the label "Result".
    ''' </summary>
    Public Sub gf_generateresult3(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByRef dtDate As DateTimePicker, ByVal EntityCode As String)
        Try
            ' The grid is rebuilt from scratch on each call. If an exception is raised later, the
            ' rows added up to that point stay in the grid.
            dgResult.Rows.Clear()
            Dim i, dnewrow As Integer
            Dim drow As DataGridViewRow
            Dim dsTBImportRecord As DataSet
            Dim drResult() As DataRow
            Dim drNew, drContract1, drContract2 As DataRow
            Dim strSQLQuery, strPeriodCode As String

            'initialize clone records 
            Dim dtDistinct_Trx_Contract As New DataTable
            ' Both scratch tables share one schema, so the dgTB and dgTB2 passes can run the same
            ' aggregation code. Debit and Credit are summed here and only turned into a signed
            ' amount when copied to the grid.
            Dim dt_Trx_Contract2 As New DataTable
            dtDistinct_Trx_Contract.Columns.Add("Fin_COA_Code", GetType(String))
            dtDistinct_Trx_Contract.Columns.Add("COA_Code", GetType(String))
            dtDistinct_Trx_Contract.Columns.Add("Description", GetType(String))
            dtDistinct_Trx_Contract.Columns.Add("Debit", GetType(Double))
            dtDistinct_Trx_Contract.Columns.Add("Credit", GetType(Double))
            dt_Trx_Contract2.Columns.Add("Fin_COA_Code", GetType(String))
            dt_Trx_Contract2.Columns.Add("COA_Code", GetType(String))
            dt_Trx_Contract2.Columns.Add("Description", GetType(String))
            dt_Trx_Contract2.Columns.Add("Debit", GetType(Double))
            dt_Trx_Contract2.Columns.Add("Credit", GetType(Double))
            ' dblCredit_TB1 is never assigned after this line, so it adds zero to the
            ' exchange-difference row. dblCredit_CTotal below is likewise still zero when it is
            ' used.
            Dim dblDebit_TB1, dblCredit_TB1 As Double
            dblDebit_TB1 = 0 : dblCredit_TB1 = 0
            Dim dblDebit_Contract1, dblCredit_CTotal, dblTotal_PropFixedAsset, dblTotal_SaleofRightBuilding, dblTotal_PreAcqProfit As Double
            dblTotal_PropFixedAsset = 0 : dblDebit_Contract1 = 0 : dblCredit_CTotal = 0 : dblTotal_SaleofRightBuilding = 0 : dblTotal_PreAcqProfit = 0

            'sum records that value of Debit and Credit are not '0' from dgTB
            If dgTB.Rows.Count > 0 Then
                For i = 0 To dgTB.Rows.Count - 1
                    ' A row passes only if its level-one Tag is 50, 51, 52, 55 or 56. The Value
                    ' test on the next line then drops rows whose displayed level-one code is 50.
                    If dgTB.Rows(i).Cells("COA_LevelOne_Code").Tag = 50 Or dgTB.Rows(i).Cells("COA_LevelOne_Code").Tag = 51 Or dgTB.Rows(i).Cells("COA_LevelOne_Code").Tag = 52 Or dgTB.Rows(i).Cells("COA_LevelOne_Code").Tag = 55 Or dgTB.Rows(i).Cells("COA_LevelOne_Code").Tag = 56 Then
                        If dgTB.Rows(i).Cells("COA_LevelOne_Code").Value <> 50 Then
                            ' Duplicate account codes collapse into one row. The first occurrence
                            ' creates the row, and later ones add their Debit and Credit to it.
                            ' For example, rows with debits 100 and 50 on one code give a single
                            ' row with debit 150.
                            drResult = dtDistinct_Trx_Contract.Select("Fin_COA_Code = '" & dgTB.Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            If drResult.Length = 0 Then
                                drContract1 = dtDistinct_Trx_Contract.NewRow
                                drContract1("Fin_COA_Code") = dgTB.Rows(i).Cells("Fin_COA_Code").Tag
                                drContract1("COA_Code") = dgTB.Rows(i).Cells("Fin_COA_Code").Value
                                drContract1("Description") = dgTB.Rows(i).Cells("Description").Value
                                drContract1("Debit") = clsExtended.IsDBNumberNull(dgTB.Rows(i).Cells("Debit").Value)
                                drContract1("Credit") = clsExtended.IsDBNumberNull(dgTB.Rows(i).Cells("Credit").Value)
                                dtDistinct_Trx_Contract.Rows.Add(drContract1)
                            Else
                                ' IsDBNumberNull is applied on both sides, so a blank cell counts
                                ' as a number rather than breaking the sum.
                                drResult(0)("Debit") = clsExtended.IsDBNumberNull(drResult(0)("Debit")) + clsExtended.IsDBNumberNull(dgTB.Rows(i).Cells("Debit").Value)
                                drResult(0)("Credit") = clsExtended.IsDBNumberNull(drResult(0)("Credit")) + clsExtended.IsDBNumberNull(dgTB.Rows(i).Cells("Credit").Value)
                            End If
                        End If
                    End If
                Next
            End If

            If dtDistinct_Trx_Contract.Rows.Count > 0 Then
                For i = 0 To dtDistinct_Trx_Contract.Rows.Count - 1
                    ' Rows with the exchange-difference account get no grid row in this pass. That
                    ' account's row is added later from the import table or from dgTB2.
                    If dtDistinct_Trx_Contract.Rows(i).Item("Fin_COA_Code") <> gExDiff Then
                        dgResult.Rows.Add(1)
                        ' Rows.Add(1) appends one row, and Count - 2 takes the row just added.
                        ' This assumes the grid keeps its uncommitted new row last; the same
                        ' pattern recurs below.
                        drow = dgResult.Rows(dgResult.Rows.Count - 2)
                        drNew = dtDistinct_Trx_Contract.Rows(i)
                        drow.Cells(0).Value = drNew.Item("COA_Code")
                        drow.Cells(1).Value = drNew.Item("Description")
                        drow.Cells(0).Tag = drNew.Item("Fin_COA_Code")
                        drow.Cells(1).Tag = drNew.Item("Fin_COA_Code")
                        ' The amount is credit minus debit. For example, debit 300 and credit 1000
                        ' give 700, and debit 500 and credit 200 give -300.
                        drow.Cells(2).Value = Format((clsExtended.FormatNumber(drNew.Item("Debit")) - clsExtended.FormatNumber(drNew.Item("Credit"))) * (-1), FinmergeDecimalFormat)
                        drow.Cells(3).Value = 0
                        drow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                        drow.Cells(5).Value = 0
                        drow.Cells(6).Value = "Result"
                        drNew = Nothing
                    Else
                        ' The exchange-difference account's credit-minus-debit is summed into
                        ' dblDebit_Contract1 here instead of getting a grid row.
                        dblDebit_Contract1 += Format((clsExtended.FormatNumber(dtDistinct_Trx_Contract.Rows(i).Item("Debit")) - clsExtended.FormatNumber(dtDistinct_Trx_Contract.Rows(i).Item("Credit"))) * (-1), FinmergeIntegerFormat)
                    End If
                Next
                dgResult.ClearSelection()
            End If

            'sum - PL Original 
            If dgTB.Rows.Count > 0 Then
                For i = 0 To dgTB.Rows.Count - 1
                    ' Only rows whose Type Tag is "PL" are considered. The pre-acquisition account
                    ' and the other PL accounts go to separate totals.
                    If dgTB.Rows(i).Cells("Type").Tag = "PL" Then
                        ' This is an assignment, not a sum. If several rows carry CurrentPLPreAcq,
                        ' the last one's credit-minus-debit wins.
                        If dgTB.Rows(i).Cells("Fin_COA_Code").Tag = CurrentPLPreAcq Then
                            dblTotal_PreAcqProfit = (clsExtended.FormatNumber(dgTB.Rows(i).Cells("Debit").Value) - clsExtended.FormatNumber(dgTB.Rows(i).Cells("Credit").Value)) * (-1)
                        End If
                        ' This branch also needs the displayed Type to be "PL" and excludes the
                        ' pre-acquisition account, so that amount is never counted twice.
                        If dgTB.Rows(i).Cells("Type").Value = "PL" And dgTB.Rows(i).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then
                            dblTotal_PropFixedAsset += (clsExtended.FormatNumber(dgTB.Rows(i).Cells("Debit").Value) - clsExtended.FormatNumber(dgTB.Rows(i).Cells("Credit").Value)) * (-1)
                        End If
                    End If
                Next
            End If

            'sum - prepare the intra group transactions records for Trx_Contract2's record
            If dgTB2.Rows.Count > 0 Then
                For i = 0 To dgTB2.Rows.Count - 1
                    If dgTB2.Rows(i).Cells("COA_LevelOne_Code").Tag = 50 Or dgTB2.Rows(i).Cells("COA_LevelOne_Code").Tag = 51 Or dgTB2.Rows(i).Cells("COA_LevelOne_Code").Tag = 52 Or dgTB2.Rows(i).Cells("COA_LevelOne_Code").Tag = 55 Or dgTB2.Rows(i).Cells("COA_LevelOne_Code").Tag = 56 Then
                        If dgTB2.Rows(i).Cells("COA_LevelOne_Code").Value <> 50 Then
                            ' This is the same per-account collapse as the dgTB pass, with
                            ' identical filters, feeding dt_Trx_Contract2.
                            drResult = dt_Trx_Contract2.Select("Fin_COA_Code = '" & dgTB2.Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            If drResult.Length = 0 Then
                                drContract2 = dt_Trx_Contract2.NewRow
                                drContract2("Fin_COA_Code") = dgTB2.Rows(i).Cells("Fin_COA_Code").Tag
                                drContract2("COA_Code") = dgTB2.Rows(i).Cells("Fin_COA_Code").Value
                                drContract2("Description") = dgTB2.Rows(i).Cells("Description").Value
                                drContract2("Debit") = clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Debit").Value)
                                drContract2("Credit") = clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Credit").Value)
                                dt_Trx_Contract2.Rows.Add(drContract2)
                            Else
                                drResult(0)("Debit") = clsExtended.IsDBNumberNull(drResult(0)("Debit")) + clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Debit").Value)
                                drResult(0)("Credit") = clsExtended.IsDBNumberNull(drResult(0)("Credit")) + clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Credit").Value)
                            End If
                        End If
                    End If
                Next
            End If

            ' This flag records whether a dgTB2 account found an existing result row. It is reset
            ' after each account.
            Dim blAppend As Integer = 0
            If dt_Trx_Contract2.Rows.Count > 0 Then
                For i = 0 To dt_Trx_Contract2.Rows.Count - 1
                    ' The scan has no early exit, so every result row whose column 1 Tag matches
                    ' gets column 3 overwritten with the dgTB2 amount. Column 2 keeps its dgTB
                    ' amount.
                    For dnewrow = 0 To dgResult.Rows.Count - 1
                        If dt_Trx_Contract2.Rows(i)("Fin_COA_Code") = dgResult.Rows(dnewrow).Cells(1).Tag Then
                            drNew = dt_Trx_Contract2.Rows(i)
                            dgResult.Rows(dnewrow).Cells(3).Value = Format((clsExtended.FormatNumber(drNew.Item("Debit")) - clsExtended.FormatNumber(drNew.Item("Credit"))) * (-1), FinmergeDecimalFormat)
                            drNew = Nothing
                            blAppend = 1
                        End If
                    Next
                    ' An account found only in dgTB2 gets a new row with column 2 set to 0 and
                    ' only the column 3 amount filled in.
                    If blAppend = 0 Then
                        dgResult.Rows.Add(1)
                        drow = dgResult.Rows(dgResult.Rows.Count - 2)
                        drNew = dt_Trx_Contract2.Rows(i)
                        drow.Cells(0).Value = drNew.Item("COA_Code")
                        drow.Cells(1).Value = drNew.Item("Description")
                        drow.Cells(0).Tag = drNew.Item("Fin_COA_Code")
                        drow.Cells(1).Tag = drNew.Item("Fin_COA_Code")
                        drow.Cells(2).Value = 0
                        drow.Cells(3).Value = Format((clsExtended.FormatNumber(drNew.Item("Debit")) - clsExtended.FormatNumber(drNew.Item("Credit"))) * (-1), FinmergeDecimalFormat)
                        drow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                        drow.Cells(5).Value = 0
                        drow.Cells(6).Value = "Result"
                        drNew = Nothing
                    End If
                    blAppend = 0
                Next
                dgResult.ClearSelection()
            End If

            'sum - Accumulated Result
            If dgTB2.Rows.Count > 0 Then
                For i = 0 To dgTB2.Rows.Count - 1
                    ' This test uses the displayed Type Value, unlike the dgTB pass, which first
                    ' checks the Tag. Every PL row of dgTB2 is summed as credit minus debit,
                    ' including the pre-acquisition account.
                    If dgTB2.Rows(i).Cells("Type").Value = "PL" Then
                        dblTotal_SaleofRightBuilding += (clsExtended.FormatNumber(dgTB2.Rows(i).Cells("Debit").Value) - clsExtended.FormatNumber(dgTB2.Rows(i).Cells("Credit").Value)) * (-1)
                    End If
                Next
            End If

            ' This flag checks whether a CurrentPLPreAcq row already exists, so the row is added
            ' only once. The lookup tests column 0's Tag.
            Dim blAppendGoodwill As Boolean = False
            If dgResult.Rows.Count > 0 Then
                For i = 0 To dgResult.Rows.Count - 1
                    If dgResult.Rows(i).Cells(0).Tag = CurrentPLPreAcq Then 'goodwill
                        blAppendGoodwill = True
                    End If
                Next
            End If
            If blAppendGoodwill = False Then
                ' The pre-acquisition row is created only if at least one of its two totals is
                ' nonzero. Its amounts are written in the final pass, not here.
                If dblTotal_SaleofRightBuilding <> 0 Or dblTotal_PreAcqProfit <> 0 Then
                    Dim ds As DataSet
                    ' Rows(0) is read with no count check, so an empty lookup throws before the
                    ' row is added. The handler then receives the error.
                    ds = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")
                    Dim drPLPreAcq As DataRow = ds.Tables(0).Rows(0)
                    dgResult.Rows.Add(1)
                    drow = dgResult.Rows(dgResult.Rows.Count - 2)
                    With drow
                        .Cells(0).Value = drPLPreAcq("COA_Code")
                        .Cells(1).Value = drPLPreAcq("Description")
                        .Cells(0).Tag = CurrentPLPreAcq
                        .Cells(1).Tag = CurrentPLPreAcq
                        .Cells(2).Value = 0
                        .Cells(3).Value = 0
                        .Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                        .Cells(5).Value = 0
                        .Cells(6).Value = "Result"
                    End With
                End If
            End If

            ' Because dblCredit_CTotal stays zero, this test really turns on the dgTB PL total. No
            ' check is made for an existing gCurrentPL row before adding one, and the
            ' chart-of-accounts lookup reads Rows(0) directly.
            If dblTotal_PropFixedAsset <> 0 Or dblCredit_CTotal <> 0 Then
                Dim ds As DataSet
                ds = pclsChartOfAccount.gf_RetrieveRecord(gCurrentPL, "All")
                dgResult.Rows.Add(1)
                drow = dgResult.Rows(dgResult.Rows.Count - 2)
                With drow
                    .Cells(0).Value = ds.Tables(0).Rows(0)("COA_Code")
                    .Cells(1).Value = ds.Tables(0).Rows(0)("Description")
                    .Cells(0).Tag = gCurrentPL
                    .Cells(1).Tag = gCurrentPL
                    .Cells(2).Value = 0
                    .Cells(3).Value = 0
                    .Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                    .Cells(5).Value = 0
                    .Cells(6).Value = "Result"
                End With
            End If

            ' The period code from the picked date, together with the group, entity and fixed
            ' AccSource 'Fin999', selects the import record.
            strPeriodCode = clsExtended.gf_Period(dtDate.Value)

            ' Single quotes in the group and entity codes are doubled before being embedded in the
            ' query. The period code is inserted as returned.
            strSQLQuery = "SELECT * FROM Trx_Disposal_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND AccSource='Fin999' AND EntityCode='" & Replace(EntityCode, "'", "''") & "' AND Fin_Period_Code='" & strPeriodCode & "'"
            dsTBImportRecord = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsTBImportRecord.Tables(0)
                If .Rows.Count > 0 Then
                    ' Only the first matching import row is used. Its forex credit minus debit
                    ' becomes the exchange-difference amount, and with no row the amount stays 0.
                    dblDebit_TB1 = (clsExtended.FormatNumber(.Rows(0)("Forex_ImportDebit")) - clsExtended.FormatNumber(.Rows(0)("Forex_ImportCredit"))) * (-1)
                End If
            End With

            'Insert Exchange Different information and sum the value of Debit and Credit from dgTB only for Cbal
            If dblDebit_TB1 <> 0 Or dblCredit_TB1 <> 0 Then
                ' This reuses the flag to check for an existing exchange-difference row. Such a
                ' row may already exist from the dgTB2 merge, since only the dgTB pass skips that
                ' account.
                blAppendGoodwill = False
                If dgResult.Rows.Count > 0 Then
                    For i = 0 To dgResult.Rows.Count - 1
                        If dgResult.Rows(i).Cells(0).Tag = gExDiff Then
                            blAppendGoodwill = True
                        End If
                    Next
                End If
                If blAppendGoodwill = False Then
                    Dim ds As DataSet
                    ds = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")
                    dgResult.Rows.Add(1)
                    drow = dgResult.Rows(dgResult.Rows.Count - 2)
                    With drow
                        .Cells(0).Value = ds.Tables(0).Rows(0)("COA_Code")
                        .Cells(1).Value = ds.Tables(0).Rows(0)("Description")
                        .Cells(0).Tag = gExDiff
                        .Cells(1).Tag = gExDiff
                        .Cells(2).Value = 0
                        .Cells(3).Value = 0
                        .Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                        .Cells(5).Value = 0
                        .Cells(6).Value = "Result"
                    End With
                End If


            End If


            ' This pass writes the collected totals into the special rows, matching on column 1's
            ' Tag. The pre-acquisition and gCurrentPL rows get their amounts set. The
            ' exchange-difference row instead has the import amount added to whatever columns 2
            ' and 3 already hold.
            For i = 0 To dgResult.Rows.Count - 1
                If CurrentPLPreAcq = dgResult.Rows(i).Cells(1).Tag Then
                    dgResult.Rows(i).Cells(2).Value = Format(dblTotal_PreAcqProfit, FinmergeDecimalFormat)
                    dgResult.Rows(i).Cells(3).Value = Format(dblTotal_SaleofRightBuilding, FinmergeDecimalFormat)
                ElseIf gCurrentPL = dgResult.Rows(i).Cells(1).Tag Then
                    dgResult.Rows(i).Cells(2).Value = Format(dblTotal_PropFixedAsset, FinmergeDecimalFormat)
                    dgResult.Rows(i).Cells(3).Value = Format(dblCredit_CTotal, FinmergeDecimalFormat)
                ElseIf gExDiff = dgResult.Rows(i).Cells(1).Tag Then
                    ' Adding keeps any exchange-difference amount merged from dgTB2. For example,
                    ' a column 2 of 0 plus an import amount of 250 gives 250.
                    dgResult.Rows(i).Cells(2).Value = Format(clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(2).Value) + dblDebit_TB1, FinmergeDecimalFormat)
                    dgResult.Rows(i).Cells(3).Value = Format(clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(3).Value) + dblCredit_TB1, FinmergeDecimalFormat)
                End If
            Next

            ' Column 5 is (column 2 - column 3) times column 4, formatted as an integer. For
            ' example, 700 minus 200 times a percentage cell of 0.6 gives 300. The loop runs over
            ' every row, including ones whose amounts were set above.
            For i = 0 To dgResult.Rows.Count - 1
                dgResult.Rows(i).Cells(5).Value = Format(clsExtended.IsDBNumberNull((dgResult.Rows(i).Cells(2).Value - dgResult.Rows(i).Cells(3).Value) * (dgResult.Rows(i).Cells(4).Value)), FinmergeIntegerFormat)
            Next
        Catch ex As Exception
            ' Any failure in the steps above ends here and is passed to the shared error handler
            ' with True. The grid keeps the rows already written.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
