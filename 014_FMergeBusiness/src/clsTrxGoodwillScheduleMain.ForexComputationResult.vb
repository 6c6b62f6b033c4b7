' Recalculates the Amount cell of one row in a result grid, picking a formula by the code of the
' selected lookup entry and tidying the input cells with the shared number formats. Inputs are
' read from named cells of the row, and formatted strings are written back into those cells.
' Several branches then read those strings again with CDbl, so the order of formatting and
' calculating decides whether rounded or raw values feed the result. Each listed code checks its
' own required cells and writes an Amount of zero when the check fails. The MIExchange flag picks
' between two formulas for two of the exchange reserve codes.
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' iRows must name an existing row, and the grid must carry every column the chosen branch
    ''' reads, since cells are looked up by name. MIExchange defaults to True and only matters for
    ''' W_MinorityInterestForexExchangeReserve and W_ComputationMIExchangeReservePMAcqTB.
    ''' </summary>
    Public Sub ForexComputationResult(ByRef dgResult As FMerge_DataGridViewEntry, _
                                      ByVal iRows As Integer, ByRef cboType As FMerge_LookUp, Optional ByVal MIExchange As Boolean = True)

        Dim strTag As String
        ' The "code" value of the current lookup entry is the string that drives the Select Case
        ' below.
        strTag = cboType.Text("code")

        ' With no code selected, the lookup caption is set and the acquisition goodwill formula is
        ' used as the default, so the row still gets an Amount.
        If strTag = "" Then
            cboType.Text = "Goodwill Wizard"
            strTag = "W_AcquisitionGoodwill"
        End If

        ' Codes not listed below leave the row untouched, including its Amount.
        Select Case strTag
            Case "W_AcquisitionGoodwill", "W_AssociatedGoodwill", "W_ComputationMinorityInterest", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
                ' All four inputs must be present and nonzero. A zero in any factor would make the
                ' product zero anyway, so the else branch writes 0 directly.
                If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" And _
                   IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value) <> 0 And _
                   IsDBNumberNull(dgResult.Rows(iRows).Cells("Rate").Value) <> 0 And _
                   IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value) <> 0 Then
                    ' TB_Amount is rounded to the decimal format first, and the next line reads
                    ' that rounded string back with CDbl. Amount is therefore built from the
                    ' displayed value rather than the raw entry.
                    dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                    ' Percentage is a plain multiplier here, not divided by 100. Example:
                    ' TB_Amount 1000, Rate 1.5 and Percentage 0.6 give 1000 × 1.5 × 0.6 = 900,
                    ' stored with the integer format.
                    dgResult.Rows(iRows).Cells("Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value) * _
                                       CDbl(dgResult.Rows(iRows).Cells("Rate").Value) * _
                                       CDbl(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                Else
                    dgResult.Rows(iRows).Cells("Amount").Value = 0
                End If
                ' Rate is formatted only after the product, so the calculation uses the unrounded
                ' rate. This line runs whether or not the check passed.
                dgResult.Rows(iRows).Cells("Rate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("Rate").Value), FinmergeExRateDecimalFormat)

            Case "W_PiecemealAcquisitionGoodwill"
                ' Same shape without a rate. Example: TB_Amount 1000 and Percentage 0.4 give 400.
                If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" And _
                   IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value) <> 0 And _
                   IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value) <> 0 Then
                    dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                    dgResult.Rows(iRows).Cells("Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value) * _
                                       CDbl(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                Else
                    dgResult.Rows(iRows).Cells("Amount").Value = 0
                End If

            Case "W_ComputationMinorityInterestPL"
                ' Only the account code is required here. The numbers are read through
                ' IsDBNumberNull instead of CDbl, and no nonzero check is made on them.
                If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" Then
                    dgResult.Rows(iRows).Cells("PTB_Amount").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("PTB_Amount").Value), FinmergeDecimalFormat)
                    dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                    ' The grid named dgResult8 takes the plain difference of the two balances,
                    ' while other grids scale it by Rate and Percentage. Example: PTB_Amount 500,
                    ' TB_Amount 200, Rate 2 and Percentage 0.4 give 300 on dgResult8 and 300 × 2 ×
                    ' 0.4 = 240 elsewhere.
                    If dgResult.Name = "dgResult8" Then
                        dgResult.Rows(iRows).Cells("Amount").Value = Format((IsDBNumberNull(dgResult.Rows(iRows).Cells("PTB_Amount").Value) - _
                                           IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value)), FinmergeIntegerFormat)
                    Else
                        dgResult.Rows(iRows).Cells("Amount").Value = Format((IsDBNumberNull(dgResult.Rows(iRows).Cells("PTB_Amount").Value) - _
                                           IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value)) * _
                                           IsDBNumberNull(dgResult.Rows(iRows).Cells("Rate").Value) * _
                                           IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                    End If

                Else
                    dgResult.Rows(iRows).Cells("Amount").Value = 0
                End If
                ' Rate is formatted on both paths, read through IsDBNumberNull rather than CDbl as
                ' in the branch above.
                dgResult.Rows(iRows).Cells("Rate").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("Rate").Value), FinmergeExRateDecimalFormat)

            Case "W_MinorityInterestForexExchangeReserve"
                ' With MIExchange True, the formula uses one balance and the move from PRate to
                ' CRate. With False, it uses the change from TB_Amount to PTB_Amount and the
                ' spread between CRate and ARate.
                If MIExchange = True Then
                    If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("CRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value) <> 0 Then
                        dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                        ' Example: TB_Amount 1000, Percentage 0.25, CRate 1.2 and PRate 1.0 give
                        ' 1000 × 0.25 × 0.2 = 50. Equal rates pass the check but yield zero, and
                        ' CRate below PRate yields a negative Amount.
                        dgResult.Rows(iRows).Cells("Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value) * _
                                           CDbl(dgResult.Rows(iRows).Cells("Percentage").Value) * _
                                           (CDbl(dgResult.Rows(iRows).Cells("CRate").Value) - CDbl(dgResult.Rows(iRows).Cells("PRate").Value)), FinmergeIntegerFormat)
                    Else
                        dgResult.Rows(iRows).Cells("Amount").Value = 0
                    End If
                    ' Both rates are rounded after the calculation on either outcome of the check,
                    ' so the formula saw the unrounded values.
                    dgResult.Rows(iRows).Cells("CRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("CRate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("PRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PRate").Value), FinmergeExRateDecimalFormat)
                Else
                    If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PTB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("CRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("ARate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value) <> 0 Then
                        dgResult.Rows(iRows).Cells("PTB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PTB_Amount").Value), FinmergeDecimalFormat)
                        dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                        ' Example: PTB_Amount 800, TB_Amount 500, Percentage 0.5, CRate 1.4 and
                        ' ARate 1.2 give 300 × 0.5 × 0.2 = 30.
                        dgResult.Rows(iRows).Cells("Amount").Value = Format((CDbl(dgResult.Rows(iRows).Cells("PTB_Amount").Value) - _
                                           CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value)) * _
                                           CDbl(dgResult.Rows(iRows).Cells("Percentage").Value) * _
                                           (CDbl(dgResult.Rows(iRows).Cells("CRate").Value) - CDbl(dgResult.Rows(iRows).Cells("ARate").Value)), FinmergeIntegerFormat)
                    Else
                        dgResult.Rows(iRows).Cells("Amount").Value = 0
                    End If
                    dgResult.Rows(iRows).Cells("CRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("CRate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("ARate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("ARate").Value), FinmergeExRateDecimalFormat)
                End If

            Case "W_DisposalGainLoss", "W_PiecemealDisposalGainLoss", "W_MinorityInterestDisposal", "W_ComputationMIPnLForPMAcqTB", "W_DisposalGainLoss_SubsiToAss"
                ' These disposal codes share one formula that needs only the account code: the
                ' balance at disposal less the balance at acquisition, times Percentage. Example:
                ' DispTB_Amount 800, AcqTB_Amount 500 and Percentage 0.3 give 90.
                If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" Then
                    ' Both balances are formatted before the subtraction, and the formula reads
                    ' back the values just written.
                    dgResult.Rows(iRows).Cells("DispTB_Amount").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("DispTB_Amount").Value), FinmergeDecimalFormat)
                    dgResult.Rows(iRows).Cells("AcqTB_Amount").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("AcqTB_Amount").Value), FinmergeDecimalFormat)
                    dgResult.Rows(iRows).Cells("Amount").Value = Format((IsDBNumberNull(dgResult.Rows(iRows).Cells("DispTB_Amount").Value) - _
                                       IsDBNumberNull(dgResult.Rows(iRows).Cells("AcqTB_Amount").Value)) * _
                                       IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                Else
                    dgResult.Rows(iRows).Cells("Amount").Value = 0
                End If

            Case "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus"
                ' Only the disposal balance is scaled. Example: DispTB_Amount 800 and Percentage
                ' 0.25 give 200.
                If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" Then
                    dgResult.Rows(iRows).Cells("DispTB_Amount").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("DispTB_Amount").Value), FinmergeDecimalFormat)
                    dgResult.Rows(iRows).Cells("Amount").Value = Format(IsDBNumberNull(dgResult.Rows(iRows).Cells("DispTB_Amount").Value) * _
                                       IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                Else
                    dgResult.Rows(iRows).Cells("Amount").Value = 0
                End If

            Case "W_ComputationMIExchangeReservePMAcqTB"
                If MIExchange = True Then
                    ' PrevRate must be nonzero to pass this check, even though it cancels out of
                    ' the formula below.
                    If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PrevRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("CRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PieceRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value) <> 0 Then
                        dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                        ' PrevRate appears in both terms and cancels, so the result equals (CRate
                        ' − PieceRate) × TB_Amount × Percentage. Example: CRate 1.3, PrevRate 1.0,
                        ' PieceRate 1.1, TB_Amount 1000 and Percentage 0.5 give (300 − 100) × 0.5
                        ' = 100.
                        dgResult.Rows(iRows).Cells("Amount").Value = Format(((CDbl(dgResult.Rows(iRows).Cells("CRate").Value) - CDbl(dgResult.Rows(iRows).Cells("PrevRate").Value)) * CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value) - (CDbl(dgResult.Rows(iRows).Cells("PieceRate").Value) - CDbl(dgResult.Rows(iRows).Cells("PrevRate").Value)) * CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value)) * CDbl(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                    Else
                        dgResult.Rows(iRows).Cells("Amount").Value = 0
                    End If
                    ' The three rates are rounded after the calculation on either outcome of the
                    ' check.
                    dgResult.Rows(iRows).Cells("PrevRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PrevRate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("CRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("CRate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("PieceRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PieceRate").Value), FinmergeExRateDecimalFormat)
                Else
                    ' The False path needs the account code plus eight nonzero inputs: three
                    ' balances, two pairs of rates and Percentage.
                    If IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PrevTB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PieceTB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("TB_Amount").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("PARate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("CurRate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("CurARate").Value) <> 0 And _
                       IsDBNumberNull(dgResult.Rows(iRows).Cells("Percentage").Value) <> 0 Then
                        ' PrevTB_Amount and PieceTB_Amount are rounded before the formula reads
                        ' them back, so Amount follows the displayed balances.
                        dgResult.Rows(iRows).Cells("PrevTB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PrevTB_Amount").Value), FinmergeDecimalFormat)
                        dgResult.Rows(iRows).Cells("PieceTB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PieceTB_Amount").Value), FinmergeDecimalFormat)
                        ' This branch formats TB_Amount with the decimal format, like the other
                        ' branches. The calculation below reads back this
                        ' formatted value.
                        dgResult.Rows(iRows).Cells("TB_Amount").Value = Format(CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value), FinmergeDecimalFormat)
                        ' Example: PieceTB_Amount 600, PrevTB_Amount 400, PRate 1.2, PARate 1.0,
                        ' TB_Amount 900, CurRate 1.5, CurARate 1.3 and Percentage 0.5 give (200 ×
                        ' 0.2 − 500 × 0.2) × 0.5 = −30.
                        dgResult.Rows(iRows).Cells("Amount").Value = Format(((CDbl(dgResult.Rows(iRows).Cells("PieceTB_Amount").Value) - _
                                           CDbl(dgResult.Rows(iRows).Cells("PrevTB_Amount").Value)) * _
                                           (CDbl(dgResult.Rows(iRows).Cells("PRate").Value) - _
                                           CDbl(dgResult.Rows(iRows).Cells("PARate").Value)) - _
                                           (CDbl(dgResult.Rows(iRows).Cells("TB_Amount").Value) - _
                                           CDbl(dgResult.Rows(iRows).Cells("PrevTB_Amount").Value)) * _
                                           (CDbl(dgResult.Rows(iRows).Cells("CurRate").Value) - _
                                           CDbl(dgResult.Rows(iRows).Cells("CurARate").Value))) * _
                                           CDbl(dgResult.Rows(iRows).Cells("Percentage").Value), FinmergeIntegerFormat)
                    Else
                        dgResult.Rows(iRows).Cells("Amount").Value = 0
                    End If
                    ' The four rates are formatted after the calculation on both outcomes of the
                    ' check, so the formula used the unrounded rates.
                    dgResult.Rows(iRows).Cells("PRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PRate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("PARate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("PARate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("CurRate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("CurRate").Value), FinmergeExRateDecimalFormat)
                    dgResult.Rows(iRows).Cells("CurARate").Value = Format(CDbl(dgResult.Rows(iRows).Cells("CurARate").Value), FinmergeExRateDecimalFormat)
                End If

        End Select
    End Sub


End Class
