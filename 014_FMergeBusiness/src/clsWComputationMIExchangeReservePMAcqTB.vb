' Builds a two-line consolidation journal that moves the minority-interest share of exchange
' differences between a minority interest account and an exchange reserve account.
' gf_Generate_Journal sums balances from two trial balance grids and an acquisition grid. It
' applies the ownership ratio and several rate gaps, nets them into one rounded amount, and writes
' matching debit and credit rows into the result grid. gf_RetrieveRecord maps period codes to
' financial year codes through the shared clsPeriod instance, and the journal uses that to decide
' whether one profit-and-loss total is netted off. The amount, account code and a rate of 1 are
' also handed back through ByRef parameters.
Imports System.Windows.Forms
Imports DrateTix
Public Class clsWComputationMIExchangeReservePMAcqTB
    ''' <summary>
    ''' Shared by every call to gf_RetrieveRecord and used only there, for the year code lookup.
    ''' </summary>
    Private pclsPeriod As New clsPeriod

    ''' <summary>
    ''' Returns False when the current period's year cannot be found or when any step throws.
    ''' Otherwise it fills the result grid, the debit and credit total boxes, and the ByRef outputs
    ''' numPercentage, intMICOACode, numMIAmt, numMIRate and numMIForexAmt.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry, ByRef dgAcquisitionII As FMerge_DataGridViewEntry, ByRef dgTrialBalance1 As FMerge_DataGridViewEntry, ByRef dgTrialBalance2 As FMerge_DataGridViewEntry, ByRef cboMinorityInterest As FMerge_LookUp, _
                                        ByRef cboExchangeReserve As FMerge_LookUp, ByRef numTotalShareIssue As FMerge_NumberBox, ByRef numTotalSharePurchase As FMerge_NumberBox, ByRef numCurrentClosingRate As FMerge_NumberBox, ByRef numPrevClosingRate As FMerge_NumberBox, _
                                        ByRef numCurrentAvrRate As FMerge_NumberBox, ByRef numPMDispClosingRate As FMerge_NumberBox, ByRef numPMDispAvrRate As FMerge_NumberBox, ByRef numDebit As FMerge_TextBox, _
                                        ByRef numCredit As FMerge_TextBox, ByRef numPercentage As Double, ByRef intMICOACode As Integer, ByRef numMIAmt As Double, _
                                        ByRef numMIRate As Double, ByRef numMIForexAmt As Double, ByRef cboPeriod As FMerge_LookUp, ByRef intPreviousPeriodCode As Integer) As Boolean

        Dim numClosingIS As Double
        Dim numExchangeReserve As Double
        Dim numCurrentPLExchange As Double
        Dim numPMDispExchange As Double
        Dim numPMDispPLExchange As Double
        Dim numAmortReserve As Double
        Dim numMI As Double
        Dim numACCAmort As Double
        Dim numPLExclAmort As Double
        Dim I As Integer
        Dim intFin_Period_Code As Integer
        Dim intPrevFin_Period_Code As Integer
        Dim rowRow As DataGridViewRow
        Dim row2 As DataGridViewRow
        Try

            ' Both variables hold financial year codes, not period codes; comparing them later
            ' tells whether the previous period falls in the same year as the current one.
            intFin_Period_Code = gf_RetrieveRecord(CStr(cboPeriod.Text("Fin_Period_Code")))
            If intFin_Period_Code = 0 Then Return False
            intPrevFin_Period_Code = gf_RetrieveRecord(intPreviousPeriodCode)

            ' The ownership ratio is shares purchased over shares issued, e.g. 600 / 1000 = 0.6;
            ' the sign is dropped below so a negative input cannot flip the journal direction.
            numPercentage = CType(numTotalSharePurchase.Text, Double) / CType(numTotalShareIssue.Text, Double)
            ' The grid is cleared before any row is added, so an exception further on leaves it
            ' empty or partly filled.
            dgResult.Rows.Clear()
            If numPercentage < 0 Then
                numPercentage = numPercentage * -1
            End If

            With dgTrialBalance2
                For I = 0 To .Rows.Count - 1
                    ' Level-one codes 10 to 40 feed numPLExclAmort regardless of the Type check
                    ' below, so one row can count toward both sums; each amount is Forex_Debit
                    ' minus Forex_Credit.
                    If .Rows(I).Cells("COA_LevelOne_Code").Value > 9 And .Rows(I).Cells("COA_LevelOne_Code").Value < 41 Then
                        numPLExclAmort += (.Rows(I).Cells("Forex_Debit").Value - .Rows(I).Cells("Forex_Credit").Value)
                    End If

                    ' Profit-and-loss rows other than level-one code 52 give numACCAmort; the same
                    ' filter is reused for numClosingIS and numAmortReserve below.
                    If .Rows(I).Cells("Type").Value = "PL" Then
                        If Not .Rows(I).Cells("COA_LevelOne_Code").Value = 52 Then
                            numACCAmort += (.Rows(I).Cells("Forex_Debit").Value - .Rows(I).Cells("Forex_Credit").Value)
                        End If
                    End If
                Next
            End With

            With dgTrialBalance1
                For I = 0 To .Rows.Count - 1
                    If .Rows(I).Cells("Type").Value = "PL" Then
                        If Not .Rows(I).Cells("COA_LevelOne_Code").Value = 52 Then
                            numClosingIS += (.Rows(I).Cells("Forex_Debit").Value - .Rows(I).Cells("Forex_Credit").Value)
                        End If
                    End If
                Next
            End With

            ' The acquisition grid's profit-and-loss total drives the pre-acquisition figures in
            ' part (b).
            With dgAcquisitionII
                For I = 0 To .Rows.Count - 1
                    If .Rows(I).Cells("Type").Value = "PL" Then
                        If Not .Rows(I).Cells("COA_LevelOne_Code").Value = 52 Then
                            numAmortReserve += (.Rows(I).Cells("Forex_Debit").Value - .Rows(I).Cells("Forex_Credit").Value)
                        End If
                    End If
                Next
            End With

            '(a) Current Financial Year 

            numExchangeReserve += numPLExclAmort * numPercentage * (CType(numCurrentClosingRate.Text, Double) - CType(numPrevClosingRate.Text, Double))

            ' In the same year, the second trial balance's PL total is backed out of the first's
            ' before the closing-minus-average rate gap is applied; multiplying by -1 turns
            ' credit-heavy balances positive. Example: numClosingIS -5000, numACCAmort -2000,
            ' ratio 0.6, closing 4.2, average 4.1 gives (5000 - 2000) * 0.6 * 0.1 = 180.
            If intFin_Period_Code = intPrevFin_Period_Code Then
                numCurrentPLExchange += ((numClosingIS * -1) - (numACCAmort * -1)) * numPercentage * (CType(numCurrentClosingRate.Text, Double) - CType(numCurrentAvrRate.Text, Double))
            Else
                numCurrentPLExchange += (numClosingIS * -1) * numPercentage * (CType(numCurrentClosingRate.Text, Double) - CType(numCurrentAvrRate.Text, Double))
            End If
            '(b) Pre-acquisition
            numPMDispExchange += numPLExclAmort * numPercentage * (CType(numPMDispClosingRate.Text, Double) - CType(numPrevClosingRate.Text, Double))

            ' Mirrors the current-year calculation but uses the disposal closing and average rates
            ' and the acquisition grid's PL total in place of the first trial balance.
            If intFin_Period_Code = intPrevFin_Period_Code Then
                numPMDispPLExchange += ((numAmortReserve * -1) - (numACCAmort * -1)) * numPercentage * (CType(numPMDispClosingRate.Text, Double) - CType(numPMDispAvrRate.Text, Double))
            Else
                numPMDispPLExchange += (numAmortReserve * -1) * numPercentage * (CType(numPMDispClosingRate.Text, Double) - CType(numPMDispAvrRate.Text, Double))
            End If

            ' Current-year movements less pre-acquisition movements, e.g. 1200 + 180 - (900 + 80)
            ' = 400. Math.Round with no mode rounds half to even, so 2.5 becomes 2.
            numMI += numExchangeReserve + numCurrentPLExchange - (numPMDispExchange + numPMDispPLExchange)
            numMI = Math.Round(numMI, 0)

            ' A zero result adds no rows, so the grid stays empty and both totals end at 0.
            If Not numMI = 0 Then
                dgResult.Rows.Add(1)
                rowRow = dgResult.Rows(dgResult.RowCount - 1)

                With rowRow
                    .Cells(0).Value = cboMinorityInterest.Text("COA_Code")
                    .Cells(1).Value = cboMinorityInterest.Text("Description")
                    .Cells(0).Tag = cboMinorityInterest.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboMinorityInterest.Text("Fin_COA_Code")
                    ' A positive amount credits minority interest and the row below debits the
                    ' exchange reserve; a negative one reverses both, and each row posts the
                    ' absolute value.
                    If numMI > 0 Then
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(numMI, True)
                    Else
                        .Cells(2).Value = FormatNumber(numMI * -1, True)
                        .Cells(3).Value = FormatNumber(0, True)
                    End If
                    ' FormatNumber with True passes -1 digits, the regional default, while False
                    ' passes 0 digits. Column 4 is a fixed rate of 1, so columns 5 and 6 equal
                    ' columns 2 and 3. The formatted strings convert back to numbers for the
                    ' multiplication, and the results are rounded to whole units.
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(5).Value = .Cells(2).Value * .Cells(4).Value
                    .Cells(6).Value = .Cells(3).Value * rowRow.Cells(4).Value
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            ' Set even when no rows were added, so the caller always receives the minority
            ' interest account and the possibly zero amount.
            intMICOACode = cboMinorityInterest.Text("Fin_COA_Code")
            numMIAmt = numMI
            numMIRate = 1
            numMIForexAmt = numMI

            If Not numMI = 0 Then
                dgResult.Rows.Add(1)
                row2 = dgResult.Rows(dgResult.RowCount - 1)

                With row2
                    .Cells(0).Value = cboExchangeReserve.Text("COA_Code")
                    .Cells(1).Value = cboExchangeReserve.Text("Description")
                    .Cells(0).Tag = cboExchangeReserve.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboExchangeReserve.Text("Fin_COA_Code")
                    If numMI > 0 Then
                        .Cells(2).Value = FormatNumber(numMI, True)
                        .Cells(3).Value = FormatNumber(0, True)
                    Else
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(numMI * -1, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(5).Value = .Cells(2).Value * .Cells(4).Value
                    .Cells(6).Value = .Cells(3).Value * .Cells(4).Value
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            numDebit.Text = 0
            numCredit.Text = 0

            ' Reads the columns named Debit and Credit. The running totals are kept as text in the
            ' boxes and parsed back to Double on each pass.
            For I = 0 To dgResult.RowCount - 1
                numDebit.Text = CType(numDebit.Text, Double) + CType(dgResult.Rows(I).Cells("Debit").Value, Double)
                numCredit.Text = CType(numCredit.Text, Double) + CType(dgResult.Rows(I).Cells("Credit").Value, Double)
            Next

            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)

            Return True
        Catch ex As Exception
            ' Whatever was already written to the grid and the ByRef outputs stays in place.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 if the lookup fails, so a previous period that is not found counts as another year.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef sFinPeriodCode As String) As Integer
        Try
            Dim intFin_Year_Code As Integer = 0

            ' Asks the period lookup for the Fin_Year_Code field of the given code; an exception
            ' in the lookup is swallowed by the Catch below.
            intFin_Year_Code = pclsPeriod.gf_RetrieveRecord(sFinPeriodCode, "Fin_Year_Code")

            Return intFin_Year_Code

        Catch ex As Exception

            Return 0
        End Try
    End Function
 End Class
