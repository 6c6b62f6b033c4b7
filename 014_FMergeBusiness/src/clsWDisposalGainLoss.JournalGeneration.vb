' Builds the journal for disposing of a subsidiary interest by appending rows to a result grid,
' and returns the gain or loss on disposal, the share percentage and an other-interest total
' through ByRef arguments. The ratio of shares purchased to shares issued scales the movement
' between the disposal grid and the acquisition grid. That movement is taken first per account for
' level-one codes 50, 51 and 56, then for profit-and-loss, capital and forex reserve amounts.
' Amounts typed into the form's number boxes and accounts picked in its lookups then add fixed
' lines, and a final other-income line is posted from the sum of those amounts. The Debit and
' Credit columns are then totalled into two text boxes, and any exception goes to the shared error
' handler instead of being raised.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports FMergeControl.FMerge_AlertBox
Imports FMergeControl.FMerge_ToolTip
Imports FMergeControl.clsExtended

Imports DrateTix
Imports DrateTix.FMerge_DataGridView
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_NumberBox
Imports DrateTix.FMerge_TextBox

Imports MelbeTor
Imports System.ComponentModel
#End Region

Partial Public Class clsWDisposalGainLoss
    Inherits clsWAcquisitionGoodwill

    ''' <summary>
    ''' Inputs come from the disposal, acquisition and forex reserve grids and from the form's
    ''' number boxes and lookups. Output goes to dgResult, the numDebit and numCredit boxes, and the
    ''' Double arguments numGainLossDisposal, numPercentage and numOtherInterst, whose incoming
    ''' values are overwritten rather than added to. Lookups are read through Text with a column
    ''' name and number boxes through their Text, so a blank box reaching CDbl throws and ends the
    ''' call in the catch.
    ''' </summary>
    Function gf_Generate_Journal(ByRef dgAcquisition As FMerge_DataGridViewEntry, ByVal dgResult As FMerge_DataGridViewEntry, ByVal dgDisposal As FMerge_DataGridViewEntry, ByRef dgForexReserve As FMerge_DataGridViewEntry, ByRef numDisposalProceed As FMerge_NumberBox, ByRef numAcquisition As FMerge_NumberBox, ByRef numTotalShareIssue As FMerge_NumberBox, ByRef numTotalSharePurchase As FMerge_NumberBox, ByRef numRate As FMerge_NumberBox, ByRef numDebit As FMerge_TextBox, ByRef numCredit As FMerge_TextBox, ByRef cboWriteOff As FMerge_LookUp, ByRef numWriteOff As FMerge_NumberBox, ByRef numWriteOffTax As FMerge_NumberBox, ByRef numWriteOffNCI As FMerge_NumberBox, ByRef cboAmortised As FMerge_LookUp, ByRef numAmortised As FMerge_NumberBox, ByRef cboReserved As FMerge_LookUp, ByRef numReserved As FMerge_NumberBox, ByRef numReservedTax As FMerge_NumberBox, ByRef numReservedNCI As FMerge_NumberBox, ByRef cboRealised As FMerge_LookUp, ByRef cboOtherIncome As FMerge_LookUp, ByRef numGainLossDisposal As Double, ByRef numPercentage As Double, ByRef numOtherInterst As Double, ByRef numGainLossRemeasurement As FMerge_NumberBox, ByRef numPostAcqEquityInterest As FMerge_NumberBox, ByRef cboOtherGoodwill As FMerge_LookUp, ByRef numOtherGoodwill As FMerge_NumberBox, ByRef numOtherGoodwillTax As FMerge_NumberBox, ByRef numOtherGoodwillNCI As FMerge_NumberBox, ByRef cboInvestment As FMerge_LookUp, ByRef numRemainTotalGainRemeasurementAmt As FMerge_NumberBox) As Boolean
        Try
            Dim dblCapital As Double = 0
            Dim dblVarWriteOff As Double
            Dim dblAmortisedGainLoss As Double

            ' Parsed with CDbl, so text that is not a number throws here, before any row has been
            ' added to dgResult.
            Dim numAcquistion As Double = CDbl(numAcquisition.Text)
            Dim numTotalOtherInterestAcquistion As Double = 0
            Dim numTotalOtherInterestDisposal As Double = 0

            Dim i As Integer
            Dim numOtherInterest As Double
            numOtherInterest = (CDbl(numWriteOff.Text) + CDbl(numAmortised.Text)) - CDbl(numReserved.Text)

            ' The holding fraction that scales the later movements, e.g. 300,000 purchased of
            ' 1,000,000 issued gives 0.3. With Double division a zero issue count yields Infinity
            ' or NaN instead of an exception, and that value then flows into every scaled amount.
            numPercentage = CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)

            ' Only magnitudes are kept, so a purchase entered as -300,000 still gives 0.3, and an
            ' acquisition cost of -3,000 is used as 3,000 when the gain is started below.
            If numPercentage < 0 Then numPercentage = numPercentage * (-1)
            If numAcquistion < 0 Then numAcquistion = numAcquistion * (-1)

            Dim numBalWriteOff As Double
            ' Net write-off is the gross less its tax and NCI parts, e.g. 1,200 - 150 - 50 =
            ' 1,000, rounded to a whole number with Math.Round's default banker's rounding (2.5
            ' becomes 2). This net figure is posted on the write-off line, added to and later
            ' removed from the gain, and included in the other-income total.
            numBalWriteOff = IsDBNumberNull(numWriteOff.Text) - IsDBNumberNull(numWriteOffTax.Text) - IsDBNumberNull(numWriteOffNCI.Text)
            numBalWriteOff = Math.Round(numBalWriteOff)
            Dim numBalReserve As Double
            ' Net reserve follows the same rule, e.g. 400 - 60 - 40 = 300, but it enters the gain
            ' with the opposite sign to the write-off and amortised amounts.
            numBalReserve = IsDBNumberNull(numReserved.Text) - IsDBNumberNull(numReservedTax.Text) - IsDBNumberNull(numReservedNCI.Text)
            numBalReserve = Math.Round(numBalReserve)
            Dim numBalOtherGoodwill As Double

            ' Reset because the argument is ByRef, so whatever the caller passed in is discarded.
            ' The gain then starts from proceeds less the positive acquisition cost, e.g. 5,000 -
            ' 3,000 = 2,000.
            numGainLossDisposal = 0
            numGainLossDisposal = numGainLossDisposal + CDbl(numDisposalProceed.Text) - numAcquistion
            ' Adds the net write-off and amortised amount and takes off the net reserve, for
            ' example 1,000 + 650 + 100 - 300 = 1,450. The same three terms are taken back out
            ' at the other-income step, whether or not that line is posted.
            numGainLossDisposal = numGainLossDisposal + numBalWriteOff + CDbl(numAmortised.Text) - numBalReserve

            Dim dtCode() As DataRow

            ' One row per distinct Fin_COA_Code tag met in either grid, holding the code and
            ' description of its first occurrence; it drives the per-account loop further down.
            Dim dtAmortised As DataTable
            dtAmortised = New DataTable
            With dtAmortised
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            ' Summed debits and credits per account from the disposal grid. dtAcquisistion below
            ' holds the same sums from the acquisition grid, so the two can be subtracted account
            ' by account.
            Dim dtDebitCredit As DataTable
            dtDebitCredit = New DataTable
            With dtDebitCredit
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            Dim dtAcquisistion As DataTable
            dtAcquisistion = New DataTable

            With dtAcquisistion
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            'With Disposal of Subsidiary & Acquisition
            ' dgDisposal & dgAcquisition
            With dgDisposal
                ' Level-one code 50 rows count only when gf_COALevelCode gives 52 for their tag,
                ' codes 51 and 56 count unconditionally, and every other code is skipped. A
                ' repeated tag adds to the existing row's sums instead of creating a second row,
                ' and a new tag is also registered in dtAmortised.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        Select Case .Rows(i).Cells("COA_LevelOne_Code").Value
                            Case 50
                                If pclsTrxGoodwillScheduleMain.gf_COALevelCode(.Rows(i).Cells("Fin_COA_Code").Tag) = 52 Then
                                    ' The filtered Select is the duplicate check: an empty result
                                    ' means the account has not yet been seen in either grid.
                                    dtCode = dtAmortised.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                    If dtCode.Length = 0 Then
                                        ' A new account keeps the Tag as its key and the cell's
                                        ' displayed value as the code later shown in the result
                                        ' grid.
                                        Dim dr As DataRow = dtAmortised.NewRow
                                        dr("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                        dr("COA_Code") = .Rows(i).Cells("Fin_COA_Code").Value
                                        dr("Description") = .Rows(i).Cells("Description").Value
                                        dtAmortised.Rows.Add(dr)
                                    End If

                                    dtCode = dtDebitCredit.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                    If dtCode.Length = 0 Then
                                        Dim drow As DataRow = dtDebitCredit.NewRow
                                        drow("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                        drow("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                        drow("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                        dtDebitCredit.Rows.Add(drow)
                                    Else
                                        ' Debits and credits are summed separately, so an account
                                        ' with a 500 debit in one row and a 200 credit in another
                                        ' holds 500 and 200, not 300; the net is taken only at
                                        ' Compute time.
                                        dtCode(0).Item("Debit") = IsDBNumberNull(dtCode(0).Item("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                        dtCode(0).Item("Credit") = IsDBNumberNull(dtCode(0).Item("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                    End If
                                End If
                            Case 51, 56
                                dtCode = dtAmortised.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If dtCode.Length = 0 Then
                                    Dim dr As DataRow = dtAmortised.NewRow
                                    dr("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    dr("COA_Code") = .Rows(i).Cells("Fin_COA_Code").Value
                                    dr("Description") = .Rows(i).Cells("Description").Value
                                    dtAmortised.Rows.Add(dr)
                                End If

                                dtCode = dtDebitCredit.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If dtCode.Length = 0 Then
                                    Dim drow As DataRow = dtDebitCredit.NewRow
                                    drow("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    drow("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    drow("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                    dtDebitCredit.Rows.Add(drow)
                                Else
                                    dtCode(0).Item("Debit") = IsDBNumberNull(dtCode(0).Item("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    dtCode(0).Item("Credit") = IsDBNumberNull(dtCode(0).Item("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                End If
                        End Select
                    Next
                End If
            End With

            ' Same selection rules as the disposal pass, but the sums go to dtAcquisistion.
            ' Because dtAmortised is shared, an account found in only one grid still gets a list
            ' entry and is compared against no rows in the other table.
            With dgAcquisition
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        Select Case .Rows(i).Cells("COA_LevelOne_Code").Value
                            Case 50
                                If pclsTrxGoodwillScheduleMain.gf_COALevelCode(.Rows(i).Cells("Fin_COA_Code").Tag) = 52 Then
                                    dtCode = dtAmortised.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                    If dtCode.Length = 0 Then
                                        Dim dr As DataRow = dtAmortised.NewRow
                                        dr("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                        dr("COA_Code") = .Rows(i).Cells("Fin_COA_Code").Value
                                        dr("Description") = .Rows(i).Cells("Description").Value
                                        dtAmortised.Rows.Add(dr)
                                    End If

                                    dtCode = dtAcquisistion.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                    If dtCode.Length = 0 Then
                                        Dim drow As DataRow = dtAcquisistion.NewRow
                                        drow("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                        drow("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                        drow("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                        dtAcquisistion.Rows.Add(drow)
                                    Else
                                        dtCode(0).Item("Debit") = IsDBNumberNull(dtCode(0).Item("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                        dtCode(0).Item("Credit") = IsDBNumberNull(dtCode(0).Item("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                    End If
                                End If
                            Case 51, 56
                                dtCode = dtAmortised.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If dtCode.Length = 0 Then
                                    Dim dr As DataRow = dtAmortised.NewRow
                                    dr("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    dr("COA_Code") = .Rows(i).Cells("Fin_COA_Code").Value
                                    dr("Description") = .Rows(i).Cells("Description").Value
                                    dtAmortised.Rows.Add(dr)
                                End If

                                dtCode = dtAcquisistion.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If dtCode.Length = 0 Then
                                    Dim drow As DataRow = dtAcquisistion.NewRow
                                    drow("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    drow("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    drow("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                    dtAcquisistion.Rows.Add(drow)
                                Else
                                    dtCode(0).Item("Debit") = IsDBNumberNull(dtCode(0).Item("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    dtCode(0).Item("Credit") = IsDBNumberNull(dtCode(0).Item("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                End If
                        End Select
                    Next
                End If
            End With

            With dtAmortised
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        Dim dblCreditDebtiRows As Double = 0
                        Dim dblAcquisitonAfter As Double = 0
                        ' Compute returns one table's debit minus credit for the account. Example:
                        ' a disposal net of 10,000 and an acquisition net of 4,000 give a movement
                        ' of 6,000; at 0.3 that becomes 1,800, which is posted in column 5.
                        dblCreditDebtiRows = IsDBNumberNull(dtDebitCredit.Compute("SUM(Debit) - SUM(Credit)", "Fin_COA_Code = '" & .Rows(i).Item("Fin_COA_Code") & "'"))
                        dblAcquisitonAfter = IsDBNumberNull(dtAcquisistion.Compute("SUM(Debit) - SUM(Credit)", "Fin_COA_Code = '" & .Rows(i).Item("Fin_COA_Code") & "'"))

                        Dim numGainLoss = dblCreditDebtiRows - dblAcquisitonAfter
                        ' A zero movement posts no line and adds nothing to dblAmortisedGainLoss.
                        ' Otherwise the rounded scaled amount is accumulated there and later
                        ' becomes one of the four parts of numOtherInterst.
                        If numGainLoss <> 0 Then
                            numGainLoss = numGainLoss * numPercentage
                            dblAmortisedGainLoss = dblAmortisedGainLoss + Math.Round(numGainLoss, 0)

                            ' Rows.Add(1) appends a single row, which the With block then fills by
                            ' addressing the grid's last row.
                            dgResult.Rows.Add(1)
                            With dgResult.Rows(dgResult.RowCount - 1)
                                .Cells(0).Value = dtAmortised.Rows(i).Item("COA_Code")
                                .Cells(1).Value = dtAmortised.Rows(i).Item("Description")
                                .Cells(0).Tag = dtAmortised.Rows(i).Item("Fin_COA_Code")
                                .Cells(1).Tag = dtAmortised.Rows(i).Item("Fin_COA_Code")
                                ' Columns 7 and 8 are blanked here; only the forex reserve lines
                                ' carry a type and level-one code in them.
                                .Cells(7).Value = ""
                                .Cells(7).Tag = ""
                                .Cells(8).Value = ""
                                .Cells(8).Tag = ""
                                ' The sign decides the column: positive movements go to column 5
                                ' and negative ones to column 6 as their magnitude, with zero in
                                ' the other.
                                If numGainLoss > 0 Then
                                    .Cells(5).Value = FormatNumber(numGainLoss)
                                    .Cells(6).Value = FormatNumber(0)
                                Else
                                    .Cells(5).Value = FormatNumber(0)
                                    .Cells(6).Value = FormatNumber(numGainLoss * (-1))
                                End If
                                ' Columns 2 and 3 here are columns 5 and 6 multiplied by the rate
                                ' in column 4, e.g. 1,800 at a rate of 3.2 gives 5,760. The cells
                                ' already hold formatted text, so the arithmetic relies on Visual
                                ' Basic's late-bound conversion of that text back to numbers.
                                .Cells(4).Value = FormatNumber(numRate.Text)
                                .Cells(2).Value = FormatNumber(.Cells(5).Value * .Cells(4).Value)
                                .Cells(3).Value = FormatNumber(.Cells(6).Value * .Cells(4).Value)

                                ' All four amounts are then rounded to whole numbers; False passed
                                ' as FormatNumber's digit count converts to zero decimal places.
                                .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                                .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                                .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                                .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                            End With
                        End If
                    Next
                End If
            End With

            ' Disposal rows of type "PL" whose level-one code is not 52 build the profit-and-loss
            ' total as debit minus credit. Rows with level-one code 52, of any type, build the
            ' capital total instead.
            For i = 0 To dgDisposal.Rows.Count - 1
                Select Case dgDisposal.Rows(i).Cells("Type").Value
                    Case "PL"
                        If dgDisposal.Rows(i).Cells("COA_LevelOne_Code").Value <> "52" Then
                            numTotalOtherInterestDisposal = numTotalOtherInterestDisposal + IsDBNumberNull(dgDisposal.Rows(i).Cells("Debit").Value) - IsDBNumberNull(dgDisposal.Rows(i).Cells("Credit").Value)
                        End If
                End Select

                Select Case dgDisposal.Rows(i).Cells("COA_LevelOne_Code").Value
                    Case 52
                        dblCapital = dblCapital + IsDBNumberNull(dgDisposal.Rows(i).Cells("Debit").Value) - IsDBNumberNull(dgDisposal.Rows(i).Cells("Credit").Value)
                End Select
            Next

            ' Unlike the disposal pass, every acquisition row of type "PL" counts here, whatever
            ' its level-one code.
            Dim dblNum As Double = 0
            With dgAcquisition
                For i = 0 To .Rows.Count - 1
                    Select Case dgAcquisition.Rows(i).Cells("Type").Value
                        Case "PL"
                            dblNum = dblNum + IsDBNumberNull(dgAcquisition.Rows(i).Cells("Debit").Value) - IsDBNumberNull(dgAcquisition.Rows(i).Cells("Credit").Value)
                    End Select
                Next
            End With

            ' The capital movement is disposal capital less acquisition profit and loss, e.g.
            ' 8,000 - 3,000 = 5,000. dblVarWriteOff copies it now, before the forex amounts are
            ' added to dblCapital, and is scaled by the percentage further down.
            dblCapital = dblCapital - dblNum
            dblVarWriteOff = dblCapital

            ' Rows without a Fin_COA_Code value are skipped. For the rest, the reserve net is
            ' reduced by the net of every acquisition row with the same Fin_COA_Code cell value
            ' and a non-zero debit or credit, e.g. 2,000 less 500 gives 1,500. A line is posted
            ' only when the scaled figure is non-zero.
            With dgForexReserve
                For i = 0 To .Rows.Count - 1
                    If IsDBStrNull(dgForexReserve.Rows(i).Cells("Fin_COA_Code").Value) <> "" Then
                        Dim dblVAR As Double
                        ' The reserve net is rounded to a whole number before the acquisition
                        ' amounts are taken off. The scaled result is not rounded again until it
                        ' is posted and summed.
                        dblVAR = Math.Round(dgForexReserve.Rows(i).Cells("Debit").Value - dgForexReserve.Rows(i).Cells("Credit").Value, 0)
                        For z As Integer = 0 To dgAcquisition.Rows.Count - 1
                            If dgAcquisition.Rows(z).Cells("Fin_COA_Code").Value = dgForexReserve.Rows(i).Cells("Fin_COA_Code").Value Then
                                If IsDBNumberNull(dgAcquisition.Rows(z).Cells("Debit").Value) <> 0 Or IsDBNumberNull(dgAcquisition.Rows(z).Cells("Credit").Value) <> 0 Then
                                    dblVAR = dblVAR - (IsDBNumberNull(dgAcquisition.Rows(z).Cells("Debit").Value) - IsDBNumberNull(dgAcquisition.Rows(z).Cells("Credit").Value))
                                End If
                            End If
                        Next

                        ' dblCapital takes the unscaled difference, while
                        ' numTotalOtherInterestAcquistion takes the scaled one (1,500 at 0.3 gives
                        ' 450), even when no line is posted.
                        dblCapital = dblCapital + dblVAR
                        dblVAR = dblVAR * numPercentage
                        numTotalOtherInterestAcquistion += dblVAR
                        If dblVAR <> 0 Then
                            dgResult.Rows.Add(1)
                            With dgResult.Rows(dgResult.RowCount - 1)
                                .Cells(0).Value = dgForexReserve.Rows(i).Cells("Fin_COA_Code").Value
                                .Cells(1).Value = dgForexReserve.Rows(i).Cells("Description").Value
                                .Cells(0).Tag = dgForexReserve.Rows(i).Cells("Fin_COA_Code").Tag
                                .Cells(1).Tag = dgForexReserve.Rows(i).Cells("Fin_COA_Code").Tag

                                ' The reserve row's type and level-one code are kept in columns 7
                                ' and 8, in both value and tag.
                                .Cells(7).Value = dgForexReserve.Rows(i).Cells("Type").Value
                                .Cells(7).Tag = dgForexReserve.Rows(i).Cells("Type").Value
                                .Cells(8).Value = dgForexReserve.Rows(i).Cells("COA_LevelOne_Code").Value
                                .Cells(8).Tag = dgForexReserve.Rows(i).Cells("COA_LevelOne_Code").Value

                                If dblVAR < 0 Then
                                    .Cells(5).Value = FormatNumber(0)
                                    .Cells(6).Value = FormatNumber(dblVAR * (-1))
                                Else
                                    .Cells(5).Value = FormatNumber(dblVAR)
                                    .Cells(6).Value = FormatNumber(0)
                                End If
                                ' Here columns 2 and 3 are columns 5 and 6 divided by the rate,
                                ' e.g. 450 at 3.2 gives 140.625, which is rounded to 141 below.
                                .Cells(4).Value = FormatNumber(numRate.Text)
                                .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                                .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                                .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                                .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                                .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                                .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                            End With
                        End If
                    End If
                Next
            End With

            ' Scales the capital movement, e.g. 5,000 × 0.3 = 1,500. The result is posted against
            ' the CurrentPLPreAcq account and is one of the parts of numOtherInterst.
            dblVarWriteOff = dblVarWriteOff * numPercentage

            Dim dtReserveOfExchange As New DataSet

            ' The record is fetched whether or not the line is posted. Only the first row of its
            ' first table is read for the code and description, so an empty result throws at that
            ' read and ends the run in the catch.
            dtReserveOfExchange = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")

            ' Positive amounts go to column 5 and negative ones to column 6 as their magnitude.
            ' Columns 2 and 3 are the rate product, as in the per-account lines.
            If dblVarWriteOff <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dtReserveOfExchange.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dtReserveOfExchange.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = CurrentPLPreAcq
                    .Cells(1).Tag = CurrentPLPreAcq
                    If dblVarWriteOff > 0 Then
                        .Cells(5).Value = FormatNumber(dblVarWriteOff)
                        .Cells(6).Value = FormatNumber(0)
                    Else
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(dblVarWriteOff * (-1))
                    End If
                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value * .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value * .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' The disposal profit-and-loss total is scaled, e.g. 2,000 × 0.3 = 600, and posted to
            ' the account picked in cboRealised when non-zero, positive in column 5. This scaled
            ' value is the fourth part of numOtherInterst.
            numTotalOtherInterestDisposal = numTotalOtherInterestDisposal * numPercentage

            If numTotalOtherInterestDisposal <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    ' The account code, description and Fin_COA_Code tag come from the lookup's
                    ' Text read with a column name, the same pattern as the other lookup-driven
                    ' lines.
                    .Cells(0).Value = cboRealised.Text("COA_Code")
                    .Cells(1).Value = cboRealised.Text("Description")
                    .Cells(0).Tag = cboRealised.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboRealised.Text("Fin_COA_Code")
                    If numTotalOtherInterestDisposal > 0 Then
                        .Cells(5).Value = FormatNumber(numTotalOtherInterestDisposal)
                        .Cells(6).Value = FormatNumber(0)
                    Else
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numTotalOtherInterestDisposal * (-1))
                    End If
                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value * .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value * .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Only a positive amortised amount is posted, in column 5 at its entered value, not
            ' scaled. A negative one posts nothing here yet still counts in the other-income total
            ' and the gain.
            If IsDBNumberNull(numAmortised.Text) > 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboAmortised.Text("COA_Code")
                    .Cells(1).Value = cboAmortised.Text("Description")
                    .Cells(0).Tag = cboAmortised.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboAmortised.Text("Fin_COA_Code")

                    If IsDBNumberNull(numAmortised.Text) > 0 Then
                        .Cells(5).Value = FormatNumber(numAmortised.Text, False)
                        .Cells(6).Value = FormatNumber(0)
                    End If

                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' One retained-earnings record serves both the remeasurement and the post-acquisition
            ' equity lines, so both post to the gRetainedEarning account.
            Dim dtRetainedEarning As New DataSet
            dtRetainedEarning = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")

            ' The sign is reversed compared with the per-account lines: a positive remeasurement
            ' goes to column 6, and a negative one goes to column 5 as its magnitude, e.g. -700
            ' puts 700 in column 5. Columns 2 and 3 divide by the rate.
            If IsDBNumberNull(numGainLossRemeasurement.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dtRetainedEarning.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dtRetainedEarning.Tables(0).Rows(0).Item("Description")

                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning
                    If IsDBNumberNull(numGainLossRemeasurement.Text) > 0 Then
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numGainLossRemeasurement.Text, False)
                    Else
                        .Cells(5).Value = FormatNumber(numGainLossRemeasurement.Text * (-1), False)
                        .Cells(6).Value = FormatNumber(0)
                    End If

                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Same layout and sign rule as the remeasurement line, driven by
            ' numPostAcqEquityInterest.
            If IsDBNumberNull(numPostAcqEquityInterest.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dtRetainedEarning.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dtRetainedEarning.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning
                    If IsDBNumberNull(numPostAcqEquityInterest.Text) > 0 Then
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numPostAcqEquityInterest.Text, False)
                    Else
                        .Cells(5).Value = FormatNumber(numPostAcqEquityInterest.Text * (-1), False)
                        .Cells(6).Value = FormatNumber(0)
                    End If

                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Posting is triggered by the gross write-off, but the amount is the net from the top
            ' of the method. A gross 200 fully offset by 150 tax and 50 NCI therefore still posts
            ' a row of zeros, and a positive net goes to column 5.
            If IsDBNumberNull(numWriteOff.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboWriteOff.Text("COA_Code")
                    .Cells(1).Value = cboWriteOff.Text("Description")
                    .Cells(0).Tag = cboWriteOff.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboWriteOff.Text("Fin_COA_Code")
                    If numBalWriteOff > 0 Then
                        .Cells(5).Value = FormatNumber(numBalWriteOff, False)
                        .Cells(6).Value = FormatNumber(0)
                    Else
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numBalWriteOff * (-1), False)
                    End If
                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Same rule for the reserve: triggered by the gross amount, posted at the net, with a
            ' positive net in column 5.
            If IsDBNumberNull(numReserved.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboReserved.Text("COA_Code")
                    .Cells(1).Value = cboReserved.Text("Description")
                    .Cells(0).Tag = cboReserved.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboReserved.Text("Fin_COA_Code")
                    If numBalReserve > 0 Then
                        .Cells(5).Value = FormatNumber(numBalReserve, False)
                        .Cells(6).Value = FormatNumber(0)
                    Else
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numBalReserve * (-1), False)
                    End If
                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Net other goodwill, e.g. 900 - 100 - 50 = 750, rounded as the other nets; only this
            ' line and the other-income total use it.
            numBalOtherGoodwill = IsDBNumberNull(numOtherGoodwill.Text) - IsDBNumberNull(numOtherGoodwillTax.Text) - IsDBNumberNull(numOtherGoodwillNCI.Text)
            numBalOtherGoodwill = Math.Round(numBalOtherGoodwill)

            ' Triggered by the gross other goodwill and posted at the net to the account in
            ' cboOtherGoodwill, with a positive net in column 5.
            If IsDBNumberNull(numOtherGoodwill.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboOtherGoodwill.Text("COA_Code")
                    .Cells(1).Value = cboOtherGoodwill.Text("Description")
                    .Cells(0).Tag = cboOtherGoodwill.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOtherGoodwill.Text("Fin_COA_Code")
                    If numBalOtherGoodwill > 0 Then
                        .Cells(5).Value = FormatNumber(numBalOtherGoodwill, False)
                        .Cells(6).Value = FormatNumber(0)
                    Else
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numBalOtherGoodwill * (-1), False)
                    End If

                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Posted to the account in cboInvestment, positive in column 5. True as FormatNumber's
            ' digit count converts to -1, meaning the regional default number of decimals, but the
            ' rounding below still leaves whole numbers.
            If IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboInvestment.Text("COA_Code")
                    .Cells(1).Value = cboInvestment.Text("Description")
                    .Cells(0).Tag = cboInvestment.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboInvestment.Text("Fin_COA_Code")
                    If IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text) > 0 Then
                        .Cells(5).Value = FormatNumber(IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text), True)
                        .Cells(6).Value = FormatNumber(0)
                    Else
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text) * (-1), True)
                    End If
                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' Sum of four separately rounded parts: forex share, capital share, per-account share
            ' and profit-and-loss share, e.g. 450 + 1,500 + 1,800 + 600 = 4,350. It is returned
            ' through the ByRef numOtherInterst and also starts the other-income total.
            numOtherInterst = (Math.Round(numTotalOtherInterestAcquistion, 0) + Math.Round(dblVarWriteOff, 0) + Math.Round(dblAmortisedGainLoss, 0) + Math.Round(numTotalOtherInterestDisposal, 0))

            'Reversal of All other items
            dblCapital = numOtherInterst + (IsDBNumberNull(numAmortised.Text) - IsDBNumberNull(numGainLossRemeasurement.Text) - IsDBNumberNull(numPostAcqEquityInterest.Text) + numBalWriteOff + numBalReserve + numBalOtherGoodwill + IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text))

            'Insert Other Income
            If dblCapital <> 0 Then
                ' A zero net posts no other-income line.
                dgResult.Rows.Add(1)
                ' A positive total goes to column 6 and a negative one to column 5. Unlike most
                ' earlier lines, the amount is first formatted with the default digits, and only
                ' the rounding below reduces it to whole numbers.
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    .Cells(1).Value = cboOtherIncome.Text("Description")
                    .Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    If dblCapital > 0 Then
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(dblCapital)

                        ' Both branches add the signed total, so the sign of dblCapital alone
                        ' decides the direction. Example: a gain of 3,450 after the opening steps
                        ' plus a total of 5,000 gives 8,450, and removing the 1,450 added earlier
                        ' leaves 7,000.
                        numGainLossDisposal = numGainLossDisposal + dblCapital
                        numGainLossDisposal = Math.Round(numGainLossDisposal, 0)
                    Else
                        .Cells(5).Value = FormatNumber(dblCapital * (-1))
                        .Cells(6).Value = FormatNumber(0)

                        numGainLossDisposal = numGainLossDisposal + dblCapital
                        numGainLossDisposal = Math.Round(numGainLossDisposal, 0)
                    End If
                    numGainLossDisposal = numGainLossDisposal - (numBalWriteOff + IsDBNumberNull(numAmortised.Text) - numBalReserve)

                    .Cells(4).Value = FormatNumber(numRate.Text)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)

                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            Else
                ' With no other-income line, only the earlier addition is removed, leaving
                ' proceeds less acquisition cost, e.g. 3,450 - 1,450 = 2,000.
                numGainLossDisposal = numGainLossDisposal - (numBalWriteOff + IsDBNumberNull(numAmortised.Text) - numBalReserve)
            End If

            ' Totals are reset to zero and rebuilt from the named Debit and Credit columns of
            ' every row in dgResult. Nothing here clears the grid, so rows left by a previous call
            ' are summed together with the new ones.
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0

            For i = 0 To dgResult.RowCount - 1
                ' Text plus a Double is a numeric addition under late binding, so the running
                ' total stays a number even though it is stored back as text between rows.
                numDebit.Text = numDebit.Text + CDbl(dgResult.Rows(i).Cells("Debit").Value)
                numCredit.Text = numCredit.Text + CDbl(dgResult.Rows(i).Cells("Credit").Value)
            Next

            ' Final totals are shown with no decimal places, False again converting to a zero
            ' digit count.
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)

        Catch ex As Exception
            ' Any exception, such as a failed CDbl or a missing chart-of-account row, is passed to
            ' gf_ErrorHandler with True. Rows already appended to dgResult and ByRef values
            ' already assigned stay as they were when the failure happened.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
