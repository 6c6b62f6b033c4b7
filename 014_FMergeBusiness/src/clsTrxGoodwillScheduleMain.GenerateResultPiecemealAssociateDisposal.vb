' Takes two trial-balance grids and turns them into three result grids. It first sums the balance
' of one investment account and of a set of company reserve accounts. From dgTB it writes full
' balances to dgResult6, and from dgTB2 it writes percentage-scaled balances to dgResult5. It then
' reads both result grids back and builds dgResult7 from offsetting rows that move the investment
' amount to a gain/loss account and the reserve totals and an OCI figure to retained earnings. A
' single working DataTable holds the per-account totals; it is zeroed between passes, so the pass
' order matters.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports DrateTix.clsDataGridView
Imports DrateTix.clsExtend
Imports FMergeControl.clsControl
Imports FMergeSecurity.clsSecurityFunction
Imports FMergeReport.clsCrystal

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region " Process : gf_generateresult8 "

    ''' <summary>
    ''' dgTB and dgTB2 are only read, while dgResult5, dgResult6 and dgResult7 are cleared and
    ''' rebuilt, so repeated calls replace rows rather than adding to them. rbtnAssociates.Checked
    ''' controls how the temporary lookups are initialized, and numPercentage affects only
    ''' dgResult5. The investment account id found here is handed back through
    ''' cboInvestmentAssoJVEquity at the end.
    ''' </summary>
    Public Sub gf_generateresult8(ByRef dgResult5 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult6 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult7 As DrateTix.FMerge_DataGridViewEntry, _
        ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByRef rbtnAssociates As System.Windows.Forms.RadioButton, _
        ByRef cboGainLossAssociates As DrateTix.FMerge_LookUp, ByRef cboInvestmentAssoJVEquity As DrateTix.FMerge_LookUp, ByRef txtResultOCI As DrateTix.FMerge_TextBox)
        Try
            Dim strSQL As String
            Dim dstTemp As DataSet = New DataSet
            Dim dtrTemp As DataRow
            ' The working table has one row per reserve account loaded below. ReserveAmt is an
            ' accumulator shared by three passes (dgTB, dgTB2, then the result grids) and is reset
            ' to zero between them.
            Dim tDTAssociate As DataTable = New DataTable
            With tDTAssociate
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Level4", Type.GetType("System.String"))
                .Columns.Add("ReserveAmt", Type.GetType("System.Double"))
            End With

            Dim intRowCount As Integer

            ' All three output grids start empty, so the Count - 2 indexing used after each
            ' Rows.Add lands on the row just added.
            With dgResult5
                .Rows.Clear()
            End With

            With dgResult6
                .Rows.Clear()

            End With

            With dgResult7
                .Rows.Clear()
            End With

            Dim cboCOA_Associate As New DrateTix.FMerge_LookUp
            Dim cboCOA_Liability As New DrateTix.FMerge_LookUp
            Dim cboRefBehind As New DrateTix.FMerge_LookUp
            Dim cboExDiff As New DrateTix.FMerge_LookUp

            ' The lookups built here are used only to resolve account ids and descriptions, and
            ' all of them are disposed before the method returns.
            Call pclsWProcessAssociate.gf_IntializeForm(rbtnAssociates.Checked, cboCOA_Associate, cboCOA_Liability, cboRefBehind)
            ' Prepare cboEx holder
            Call gf_InitializeCBOEX(cboExDiff)
            cboExDiff.ReturnID(gExDiff, "Fin_COA_Code")
            ' strExDiff_3 is the internal id of the investment account. Every later pass splits
            ' grid rows by comparing their Fin_COA_Code or AccCode tag against it.
            Dim strExDiff_3 As String = cboCOA_Associate.Text("Fin_COA_Code")

            ' Loads the current company's level-four accounts whose level code is in the listed
            ' set. Only the company code is embedded in the SQL, with single quotes doubled so it
            ' stays inside the literal. Ordering by COA_Code fixes the order in which reserve rows
            ' later appear in every result grid.
            strSQL = "SELECT Fin_COA_Code, COA_Code, A.Description AS Level4 " & _
                     "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                     "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                     "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                     "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                     "COA_Level_Code IN (52, 53, 57) " & _
                     "ORDER BY COA_Code"

            dstTemp = gf_ExecuteDataset(strSQL)

            With dstTemp
                If .Tables.Count > 0 Then
                    Dim dtbTemp As DataTable
                    dtbTemp = .Tables(0)
                    If dtbTemp.Rows.Count > 0 Then
                        ' Each account starts with ReserveAmt 0 so that the grid passes can add to
                        ' it. An empty query result leaves the table empty, and every later
                        ' reserve step is then skipped.
                        For intRowCount = 0 To dtbTemp.Rows.Count - 1
                            dtrTemp = tDTAssociate.NewRow
                            dtrTemp("Fin_COA_Code") = dtbTemp.Rows(intRowCount)("Fin_COA_Code")
                            dtrTemp("COA_Code") = dtbTemp.Rows(intRowCount)("COA_Code")
                            dtrTemp("Level4") = dtbTemp.Rows(intRowCount)("Level4")
                            dtrTemp("ReserveAmt") = 0
                            tDTAssociate.Rows.Add(dtrTemp)
                        Next
                    End If
                    dtbTemp = Nothing
                End If
            End With
            dstTemp = Nothing

            ' First pass: the dgTB trial balance feeds dgResult6 with unscaled balances, so cells
            ' 2 to 4 stay 0.
            With dgTB
                If .Rows.Count > 0 Then
                    Dim numBalanceTB As Double = 0
                    For intRowCount = 0 To .Rows.Count - 1
                        ' The investment balance is Debit minus Credit over all of its rows. For
                        ' example, rows with a 1,000 debit and a 250 credit give 750, and a net of
                        ' exactly 0 writes no row.
                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("Fin_COA_Code").Tag) = strExDiff_3 Then
                            numBalanceTB += clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Credit").Value)
                        End If
                    Next
                    If numBalanceTB <> 0 Then
                        With dgResult6
                            Dim dgvNewRow As DataGridViewRow
                            ' The code relies on the grid keeping a trailing new-entry row.
                            ' Rows.Add inserts before that row, so the added row sits at Count - 2
                            ' and Count - 1 is the empty entry row.
                            .Rows.Add(1)
                            dgvNewRow = .Rows(.Rows.Count - 2)
                            dgvNewRow.Cells(0).Value = cboCOA_Associate.Text("COA_Code")
                            dgvNewRow.Cells(1).Value = cboCOA_Associate.Text
                            dgvNewRow.Cells(0).Tag = cboCOA_Associate.Text("Fin_COA_Code")
                            dgvNewRow.Cells(1).Tag = cboCOA_Associate.Text("Fin_COA_Code")
                            dgvNewRow.Cells(2).Value = 0
                            dgvNewRow.Cells(3).Value = 0
                            dgvNewRow.Cells(4).Value = 0
                            ' Under Option Strict Off, False is passed as a digit count of zero,
                            ' so FormatNumber stores the amount as whole-number text with
                            ' grouping. For example, 1234.6 becomes 1,235 in a culture that groups
                            ' with commas.
                            dgvNewRow.Cells(5).Value = FormatNumber(numBalanceTB, False)
                            dgvNewRow.Cells(6).Value = "Result"
                        End With
                    End If
                    If tDTAssociate.Rows.Count > 0 Then
                        For intRowCount = 0 To .Rows.Count - 1
                            Dim rowFound() As DataRow
                            ' Finds the trial-balance row's account in the working table. Accounts
                            ' outside the loaded set return no match and are ignored.
                            rowFound = tDTAssociate.Select("Fin_COA_Code = '" & clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("Fin_COA_Code").Tag) & "'")
                            If rowFound.Length > 0 Then
                                ' Several trial-balance rows for the same account add up. For
                                ' example, debits of 300 and 100 and a credit of 50 give 350. The
                                ' subtraction works on the raw cell objects through late binding,
                                ' which Option Strict Off allows.
                                rowFound(0)("ReserveAmt") = clsExtended.IsDBNumberNull(rowFound(0)("ReserveAmt")) + (.Rows(intRowCount).Cells("Debit").Value - .Rows(intRowCount).Cells("Credit").Value)
                            End If
                        Next

                    End If
                    If tDTAssociate.Rows.Count > 0 Then
                        For intRowCount = 0 To tDTAssociate.Rows.Count - 1
                            ' Only accounts with a nonzero total get a row, so reserve accounts
                            ' that net to zero are left out of dgResult6.
                            If Not clsExtended.IsDBNumberNull(tDTAssociate.Rows(intRowCount)("ReserveAmt")) = 0 Then
                                With dgResult6
                                    Dim dgvNewRow As DataGridViewRow
                                    .Rows.Add(1)
                                    dgvNewRow = .Rows(.Rows.Count - 2)
                                    dgvNewRow.Cells(0).Value = tDTAssociate.Rows(intRowCount)("COA_Code")
                                    dgvNewRow.Cells(1).Value = tDTAssociate.Rows(intRowCount)("Level4")
                                    dgvNewRow.Cells(0).Tag = tDTAssociate.Rows(intRowCount)("Fin_COA_Code")
                                    dgvNewRow.Cells(1).Tag = tDTAssociate.Rows(intRowCount)("Fin_COA_Code")
                                    dgvNewRow.Cells(2).Value = 0
                                    dgvNewRow.Cells(3).Value = 0
                                    dgvNewRow.Cells(4).Value = 0
                                    dgvNewRow.Cells(5).Value = FormatNumber(clsExtended.IsDBNumberNull(tDTAssociate.Rows(intRowCount)("ReserveAmt")), False)
                                    dgvNewRow.Cells(6).Value = "Result"
                                End With
                            End If
                        Next
                    End If
                    dgResult6.ClearSelection()
                End If
            End With

            'Start Associates
            ' Reset ReserveAmt in tDTAssociate table.
            If tDTAssociate.Rows.Count > 0 Then
                ' Zeroing here keeps dgTB totals out of the dgTB2 pass, which reuses the same
                ' accumulator.
                For intRowCount = 0 To tDTAssociate.Rows.Count - 1
                    tDTAssociate.Rows(intRowCount)("ReserveAmt") = 0
                Next
            End If


            ' Second pass: dgTB2 feeds dgResult5 in the same way, except that cell 3 holds the
            ' balance, cell 4 the percentage and cell 5 their product.
            With dgTB2
                If .Rows.Count > 0 Then
                    Dim numBalanceTB As Double = 0
                    For intRowCount = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("Fin_COA_Code").Tag) = strExDiff_3 Then
                            numBalanceTB += clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Credit").Value)
                        End If
                    Next
                    If numBalanceTB <> 0 Then
                        With dgResult5
                            Dim dgvNewRow As DataGridViewRow
                            .Rows.Add(1)
                            dgvNewRow = .Rows(.Rows.Count - 2)
                            dgvNewRow.Cells(0).Value = cboCOA_Associate.Text("COA_Code")
                            dgvNewRow.Cells(1).Value = cboCOA_Associate.Text
                            dgvNewRow.Cells(0).Tag = cboCOA_Associate.Text("Fin_COA_Code")
                            dgvNewRow.Cells(1).Tag = cboCOA_Associate.Text("Fin_COA_Code")
                            dgvNewRow.Cells(2).Value = 0
                            dgvNewRow.Cells(3).Value = FormatNumber(numBalanceTB, False)
                            ' The percentage is formatted with FinmergeExRateDecimalFormat before
                            ' display. Cell 5 multiplies the text of cells 3 and 4, so the product
                            ' is built from the rounded, displayed values: a balance of 1,000 and
                            ' a percentage shown as 0.4 give 400.
                            dgvNewRow.Cells(4).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                            dgvNewRow.Cells(5).Value = FormatNumber((clsExtended.IsDBNumberNull(dgvNewRow.Cells(3).Value) * clsExtended.IsDBNumberNull(dgvNewRow.Cells(4).Value)), False)
                            dgvNewRow.Cells(6).Value = "Result"
                        End With
                    End If
                    If tDTAssociate.Rows.Count > 0 Then
                        For intRowCount = 0 To .Rows.Count - 1
                            Dim rowFound() As DataRow
                            rowFound = tDTAssociate.Select("Fin_COA_Code = '" & clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("Fin_COA_Code").Tag) & "'")
                            If rowFound.Length > 0 Then
                                rowFound(0)("ReserveAmt") = clsExtended.IsDBNumberNull(rowFound(0)("ReserveAmt")) + (.Rows(intRowCount).Cells("Debit").Value - .Rows(intRowCount).Cells("Credit").Value)
                            End If
                        Next

                    End If
                    If tDTAssociate.Rows.Count > 0 Then
                        For intRowCount = 0 To tDTAssociate.Rows.Count - 1
                            If Not clsExtended.IsDBNumberNull(tDTAssociate.Rows(intRowCount)("ReserveAmt")) = 0 Then
                                With dgResult5
                                    Dim dgvNewRow As DataGridViewRow
                                    .Rows.Add(1)
                                    dgvNewRow = .Rows(.Rows.Count - 2)
                                    dgvNewRow.Cells(0).Value = tDTAssociate.Rows(intRowCount)("COA_Code")
                                    dgvNewRow.Cells(1).Value = tDTAssociate.Rows(intRowCount)("Level4")
                                    dgvNewRow.Cells(0).Tag = tDTAssociate.Rows(intRowCount)("Fin_COA_Code")
                                    dgvNewRow.Cells(1).Tag = tDTAssociate.Rows(intRowCount)("Fin_COA_Code")
                                    dgvNewRow.Cells(2).Value = 0
                                    ' Reserve rows use the same scaling as the investment row. For
                                    ' example, a dgTB2 total of 250 at 0.4 shows 250 in cell 3 and
                                    ' 100 in cell 5.
                                    dgvNewRow.Cells(3).Value = FormatNumber(clsExtended.IsDBNumberNull(tDTAssociate.Rows(intRowCount)("ReserveAmt")), False)
                                    dgvNewRow.Cells(4).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                    dgvNewRow.Cells(5).Value = FormatNumber((clsExtended.IsDBNumberNull(dgvNewRow.Cells(3).Value) * clsExtended.IsDBNumberNull(dgvNewRow.Cells(4).Value)), False)
                                    dgvNewRow.Cells(6).Value = "Result"
                                End With
                            End If
                        Next
                    End If
                    dgResult5.ClearSelection()
                End If
            End With

            'End Associates
            ' Reset ReserveAmt in tDTAssociate table.
            If tDTAssociate.Rows.Count > 0 Then
                ' Third reset: the accumulator now collects amounts read back from dgResult5 and
                ' dgResult6, not from the trial balances.
                For intRowCount = 0 To tDTAssociate.Rows.Count - 1
                    tDTAssociate.Rows(intRowCount)("ReserveAmt") = 0
                Next
            End If

            ' numProfitLose sums the investment account's Amount values from both result grids,
            ' and the amounts of every other account go into the working table.
            Dim numProfitLose As Double = 0

            With dgResult5
                If .Rows.Count > 0 Then
                    ' The loop stops at Count - 2 to skip the trailing entry row.
                    ' Investment-account rows stay visible, while every other row is hidden after
                    ' its Amount is added, even when its account is not in the working table.
                    For intRowCount = 0 To .Rows.Count - 2
                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("AccCode").Tag) = strExDiff_3 Then
                            ' Amounts are read back from the formatted cell text, so the
                            ' whole-number rounding and the percentage scaling applied earlier
                            ' carry into these sums.
                            numProfitLose += clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Amount").Value)
                        Else
                            If tDTAssociate.Rows.Count > 0 Then
                                Dim rowFinds() As DataRow
                                rowFinds = tDTAssociate.Select("Fin_COA_Code = '" & clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("AccCode").Tag) & "'")
                                If rowFinds.Length > 0 Then
                                    rowFinds(0)("ReserveAmt") = clsExtended.IsDBNumberNull(rowFinds(0)("ReserveAmt")) + clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Amount").Value)
                                End If
                            End If
                            .Rows(intRowCount).Visible = False
                        End If
                    Next
                End If
            End With

            With dgResult6
                If .Rows.Count > 0 Then
                    ' dgResult6 adds to the same totals, so an account found in both grids gets
                    ' both amounts. For example, a scaled 400 from dgResult5 and 1,000 from
                    ' dgResult6 give 1,400.
                    For intRowCount = 0 To .Rows.Count - 2
                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("AccCode").Tag) = strExDiff_3 Then
                            numProfitLose += clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Amount").Value)
                        Else
                            If tDTAssociate.Rows.Count > 0 Then
                                Dim rowFinds() As DataRow
                                rowFinds = tDTAssociate.Select("Fin_COA_Code = '" & clsExtended.IsDBStrNull(.Rows(intRowCount).Cells("AccCode").Tag) & "'")
                                If rowFinds.Length > 0 Then
                                    rowFinds(0)("ReserveAmt") = clsExtended.IsDBNumberNull(rowFinds(0)("ReserveAmt")) + clsExtended.IsDBNumberNull(.Rows(intRowCount).Cells("Amount").Value)
                                End If
                            End If
                            .Rows(intRowCount).Visible = False
                        End If
                    Next
                End If
            End With

            If tDTAssociate.Rows.Count > 0 Then
                ' The loop walks backwards because Delete on rows added in this session removes
                ' them from the table at once, which would shift later indices in a forward loop.
                ' Afterwards only accounts with a nonzero total remain.
                For intRowCount = tDTAssociate.Rows.Count - 1 To 0 Step -1
                    If clsExtended.IsDBNumberNull(tDTAssociate.Rows(intRowCount)("ReserveAmt")) = 0 Then
                        tDTAssociate.Rows(intRowCount).Delete()
                    End If
                Next
            End If

            ' The investment amount is posted as a pair of rows. The investment account gets the
            ' reversed sign and, if a gain/loss account is chosen, that account gets the original
            ' sign. For example, 500 gives -500 and +500.
            If numProfitLose <> 0 Then
                With dgResult7
                    .Rows.Add(1)
                    Dim dgvNewRow As DataGridViewRow
                    dgvNewRow = .Rows(.Rows.Count - 2)
                    With dgvNewRow
                        .Cells(0).Value = cboCOA_Associate.Text("COA_Code")
                        .Cells(1).Value = cboCOA_Associate.Text
                        .Cells(0).Tag = strExDiff_3
                        .Cells(1).Tag = strExDiff_3
                        .Cells(2).Value = 0
                        .Cells(3).Value = 0
                        .Cells(4).Value = 0
                        .Cells(5).Value = FormatNumber(numProfitLose * (-1), False)
                        .Cells(6).Value = "Result"
                    End With
                    ' When no gain/loss account is selected, only the reversing investment row is
                    ' written.
                    If Not cboGainLossAssociates.Text.Trim = "" Then
                        .Rows.Add(1)
                        dgvNewRow = .Rows(.Rows.Count - 2)
                        With dgvNewRow
                            .Cells(0).Value = cboGainLossAssociates.Text("COA_Code")
                            .Cells(1).Value = cboGainLossAssociates.Text
                            .Cells(0).Tag = cboGainLossAssociates.Text("Fin_COA_Code")
                            .Cells(1).Tag = dgvNewRow.Cells(0).Tag
                            .Cells(2).Value = 0
                            .Cells(3).Value = 0
                            .Cells(4).Value = 0
                            .Cells(5).Value = FormatNumber(numProfitLose, False)
                            .Cells(6).Value = "Result"
                        End With
                    End If
                End With
            End If

            ' numRetainedEarning stays 0 when no reserve account is left, and that skips the
            ' retained-earnings row below.
            Dim numRetainedEarning As Double = 0

            ' Each remaining reserve account is reversed, and their combined total is posted once
            ' to retained earnings. For example, totals of 200 and -50 give rows of -200 and +50
            ' plus one retained-earnings row of 150, so the group nets to zero.
            If tDTAssociate.Rows.Count > 0 Then
                For intRowCount = 0 To tDTAssociate.Rows.Count - 1
                    dgResult7.Rows.Add(1)
                    Dim dgvNewRow As DataGridViewRow
                    dgvNewRow = dgResult7.Rows(dgResult7.Rows.Count - 2)
                    Dim numRetainAmt As Double = 0
                    numRetainAmt = clsExtended.IsDBNumberNull(tDTAssociate.Rows(intRowCount)("ReserveAmt"))
                    With dgvNewRow
                        .Cells(0).Value = tDTAssociate.Rows(intRowCount)("COA_Code")
                        .Cells(1).Value = tDTAssociate.Rows(intRowCount)("Level4")
                        .Cells(0).Tag = tDTAssociate.Rows(intRowCount)("Fin_COA_Code")
                        .Cells(1).Tag = tDTAssociate.Rows(intRowCount)("Fin_COA_Code")
                        .Cells(2).Value = 0
                        .Cells(3).Value = 0
                        .Cells(4).Value = 0
                        .Cells(5).Value = FormatNumber(numRetainAmt * (-1), False)
                        .Cells(6).Value = "Result"
                    End With
                Next
                If tDTAssociate.Rows.Count > 0 Then
                    numRetainedEarning = 0
                    ' The sum runs over the whole table. Zero rows were deleted above, so only the
                    ' reversed accounts contribute.
                    numRetainedEarning = clsExtended.IsDBNumberNull(tDTAssociate.Compute("SUM(ReserveAmt)", ""))
                End If
            End If

            If numRetainedEarning <> 0 Then
                ' A blank gRetainedEarning setting skips the retained-earnings row, and the
                ' reversed reserve rows are then written without their offset.
                If Not gRetainedEarning = "" Then
                    Dim strAccCodeRetained As String = ""
                    Dim strAccDescRetained As String = ""
                    ' Looks up the code and description of the configured retained-earnings id
                    ' within the current company. If nothing matches, the row is still added with
                    ' an empty code and description, but the id stays in its tags.
                    strSQL = "SELECT Fin_COA_Code, COA_Code, Description " & _
                     "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                     "Fin_COA_Code = '" & Replace(gRetainedEarning, "'", "''") & "'"

                    dstTemp = gf_ExecuteDataset(strSQL)

                    With dstTemp
                        If .Tables.Count > 0 Then
                            Dim dtbTemp As DataTable
                            dtbTemp = .Tables(0)
                            If dtbTemp.Rows.Count > 0 Then
                                strAccCodeRetained = dtbTemp.Rows(0)("COA_Code")
                                strAccDescRetained = dtbTemp.Rows(0)("Description")
                            End If
                            dtbTemp = Nothing
                        End If
                    End With
                    dstTemp = Nothing

                    With dgResult7
                        .Rows.Add(1)
                        Dim dgvNewRow As DataGridViewRow
                        dgvNewRow = .Rows(.Rows.Count - 2)
                        With dgvNewRow
                            .Cells(0).Value = strAccCodeRetained
                            .Cells(1).Value = strAccDescRetained
                            .Cells(0).Tag = gRetainedEarning
                            .Cells(1).Tag = gRetainedEarning
                            .Cells(2).Value = 0
                            .Cells(3).Value = 0
                            .Cells(4).Value = 0
                            .Cells(5).Value = FormatNumber(numRetainedEarning, False)
                            .Cells(6).Value = "Result"
                        End With
                    End With
                End If
            End If

            Dim numOCI As Double = 0
            ' The OCI figure comes from the text box's text. It goes to the gain/loss account with
            ' the reversed sign and to retained earnings with the original sign, so 80 gives -80
            ' and +80.
            numOCI = clsExtended.IsDBNumberNull(txtResultOCI.Text)

            If numOCI <> 0 Then
                ' Each of the two OCI rows depends only on its own account setting, so either one
                ' can be written without the other.
                If Not cboGainLossAssociates.Text.Trim = "" Then
                    With dgResult7
                        .Rows.Add(1)
                        Dim dgvNewRow As DataGridViewRow
                        dgvNewRow = .Rows(.Rows.Count - 2)
                        With dgvNewRow
                            .Cells(0).Value = cboGainLossAssociates.Text("COA_Code")
                            .Cells(1).Value = cboGainLossAssociates.Text
                            .Cells(0).Tag = cboGainLossAssociates.Text("Fin_COA_Code")
                            .Cells(1).Tag = dgvNewRow.Cells(0).Tag
                            .Cells(2).Value = 0
                            .Cells(3).Value = 0
                            .Cells(4).Value = 0
                            .Cells(5).Value = FormatNumber(numOCI * (-1), False)
                            .Cells(6).Value = "Result"
                        End With
                    End With
                End If
                If Not gRetainedEarning = "" Then
                    Dim strAccCodeRetained As String = ""
                    Dim strAccDescRetained As String = ""
                    ' This repeats the retained-earnings lookup, because the OCI row is written
                    ' separately from the reserve total and may appear even when that total was
                    ' zero.
                    strSQL = "SELECT Fin_COA_Code, COA_Code, Description " & _
                     "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                     "Fin_COA_Code = '" & Replace(gRetainedEarning, "'", "''") & "'"

                    dstTemp = gf_ExecuteDataset(strSQL)

                    With dstTemp
                        If .Tables.Count > 0 Then
                            Dim dtbTemp As DataTable
                            dtbTemp = .Tables(0)
                            If dtbTemp.Rows.Count > 0 Then
                                strAccCodeRetained = dtbTemp.Rows(0)("COA_Code")
                                strAccDescRetained = dtbTemp.Rows(0)("Description")
                            End If
                            dtbTemp = Nothing
                        End If
                    End With
                    dstTemp = Nothing

                    With dgResult7
                        .Rows.Add(1)
                        Dim dgvNewRow As DataGridViewRow
                        dgvNewRow = .Rows(.Rows.Count - 2)
                        With dgvNewRow
                            .Cells(0).Value = strAccCodeRetained
                            .Cells(1).Value = strAccDescRetained
                            .Cells(0).Tag = gRetainedEarning
                            .Cells(1).Tag = gRetainedEarning
                            .Cells(2).Value = 0
                            .Cells(3).Value = 0
                            .Cells(4).Value = 0
                            .Cells(5).Value = FormatNumber(numOCI, False)
                            .Cells(6).Value = "Result"
                        End With
                    End With
                End If
            End If

            dgResult7.ClearSelection()

            ' Passes the investment account id back to the caller's lookup through ReturnID, the
            ' same call used at the start to set cboExDiff from gExDiff.
            cboInvestmentAssoJVEquity.ReturnID(strExDiff_3, "Fin_COA_Code")
            ' Releases the temporary lookups created at the start of the method.
            cboCOA_Associate.Dispose()
            cboCOA_Liability.Dispose()
            cboRefBehind.Dispose()
            cboExDiff.Dispose()

        Catch ex As Exception

            ' Any exception goes to the shared error handler and is not rethrown. Grids already
            ' cleared or partly filled stay in that state.
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub

#End Region


End Class
