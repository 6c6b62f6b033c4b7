' Builds consolidation journal lines in a result grid from two account grids, one for the
' acquisition and one for the additional purchase. Each account's net debit-minus-credit is scaled
' by a share ratio, and the additional amount is subtracted from the acquisition amount. After the
' account lines, it appends a pre-acquisition profit line and a retained-earnings line, then
' totals the Debit and Credit columns into two text boxes. Account lookups go through two
' clsCOA_LevelFour instances and the globals CurrentPLPreAcq, gRetainedEarning and
' FinmergeExRateDecimalFormat. The clsData overrides have empty bodies.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class clsWComputationAcquisitionReserve
    Inherits clsData

    ''' <summary>
    ''' Both fields are clsCOA_LevelFour instances. This one serves the "All" lookups for the
    ''' pre-acquisition and retained-earnings accounts, and the next one serves the per-row
    ''' "LevelOne" lookups.
    ''' </summary>
    Dim pclsChartOfAccount As New clsCOA_LevelFour
    Dim pclsCOA_LevelFour As New clsCOA_LevelFour

    ''' <summary>
    ''' With empty bodies, these Boolean overrides return False and gf_RetrieveRecord returns
    ''' Nothing.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns True once the grid and totals are built. The two Double parameters are ByRef outputs
    ''' that receive the computed share ratios for the caller.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dgAdditional As DrateTix.FMerge_DataGridViewEntry, ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                       ByRef numAdditionalTotalShareIssue As DrateTix.FMerge_NumberBox, ByRef numAdditionalTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                       ByRef numRate As DrateTix.FMerge_NumberBox, ByRef numDebit As DrateTix.FMerge_TextBox, ByRef numCredit As DrateTix.FMerge_TextBox, _
                                       ByRef numPercentage As Double, ByRef numAdditionalPercentage As Double) As Boolean
        Try
            Dim numTotProf As Double
            Dim numAddProf As Double
            Dim numCapAcq As Double
            Dim dstRetrievedCOA As DataSet
            Dim dstRE As DataSet
            Dim intCount As Integer
            Dim dstCoa As DataSet
            Dim intCount2 As Integer
            Dim dgrNewRowResult As DataGridViewRow, dgrNewRetainEarn As DataGridViewRow, dgrNewPreAcq As DataGridViewRow


            ' Both ratios use the additional shares purchased as numerator. Because these are
            ' Double divisions, a zero share count gives Infinity or NaN rather than an exception.
            numAdditionalPercentage = CDbl(numAdditionalTotalSharePurchase.Text) / CDbl(numAdditionalTotalShareIssue.Text)
            numPercentage = CDbl(numAdditionalTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)
            ' Rows are rebuilt from scratch on every call, so repeated generation never appends to
            ' an old journal.
            dgResult.Rows.Clear()
            With dgAcquisition
                Dim intRow As Integer
                For intRow = 0 To .Rows.Count - 1 Step 1
                    ' Profit-and-loss rows feed the pre-acquisition total. Each adds its scaled
                    ' acquisition amount, and the first additional row with the same Fin_COA_Code
                    ' is subtracted later through numAddProf.
                    If .Rows(intRow).Cells("Type").Value = "PL" Then
                        numTotProf += (.Rows(intRow).Cells("Forex_Debit").Value - .Rows(intRow).Cells("Forex_Credit").Value) * numPercentage
                        For intCount = 0 To dgAdditional.Rows.Count - 1
                            If dgAdditional.Rows(intCount).Cells("Fin_COA_Code").Value = .Rows(intRow).Cells("Fin_COA_Code").Value Then
                                numAddProf += (dgAdditional.Rows(intCount).Cells("Forex_Debit").Value - dgAdditional.Rows(intCount).Cells("Forex_Credit").Value) * numAdditionalPercentage
                                Exit For
                            End If
                        Next
                    End If
                    ' Any row in these level-one groups is handled here whatever its Type, so a PL
                    ' row in one of them counts toward both numTotProf and numCapAcq.
                    Select Case .Rows(intRow).Cells("COA_LevelOne_Code").Value
                        Case 50, 51, 52, 55, 56
                            dstCoa = pclsCOA_LevelFour.gf_RetrieveRecord(.Rows(intRow).Cells("Fin_COA_Code").Tag, "LevelOne")
                            ' A lookup that returns no table or no row skips the account silently.
                            If dstCoa.Tables.Count > 0 Then
                                If dstCoa.Tables(0).Rows.Count > 0 Then
                                    Dim dbltemp As Double
                                    Dim dbltemp2 As Double

                                    ' Only the first returned row's Description is checked. Share
                                    ' Capital accounts get no journal line and add nothing to
                                    ' numCapAcq.
                                    If Not dstCoa.Tables(0).Rows(0).Item("Description") = "Share Capital" Then
                                        dbltemp = (.Rows(intRow).Cells("Forex_Debit").Value - .Rows(intRow).Cells("Forex_Credit").Value) * numPercentage
                                        dbltemp2 = 0
                                        For intCount = 0 To dgAdditional.Rows.Count - 1
                                            If dgAdditional.Rows(intCount).Cells("Fin_COA_Code").Value = .Rows(intRow).Cells("Fin_COA_Code").Value Then
                                                dbltemp2 = (dgAdditional.Rows(intCount).Cells("Forex_Debit").Value - dgAdditional.Rows(intCount).Cells("Forex_Credit").Value) * numAdditionalPercentage
                                                Exit For
                                            End If
                                        Next
                                        ' The running total is rounded to whole units per account
                                        ' (Math.Round rounds halves to even), while the line below
                                        ' keeps the unrounded difference. The retained-earnings
                                        ' line can therefore differ slightly from the sum of these
                                        ' lines.
                                        numCapAcq += Math.Round((dbltemp - dbltemp2), 0)
                                        If dbltemp - dbltemp2 <> 0 Then
                                            dgResult.Rows.Add(1)
                                            dgrNewRowResult = dgResult.Rows(dgResult.RowCount - 1)
                                            dgrNewRowResult.Cells(0).Value = .Rows(intRow).Cells("Fin_COA_Code").Value
                                            dgrNewRowResult.Cells(1).Value = .Rows(intRow).Cells("Description").Value
                                            dgrNewRowResult.Cells(0).Tag = .Rows(intRow).Cells("Fin_COA_Code").Tag
                                            dgrNewRowResult.Cells(1).Tag = .Rows(intRow).Cells("Fin_COA_Code").Tag
                                            dgrNewRowResult.Cells(7).Value = .Rows(intRow).Cells("Type").Value
                                            dgrNewRowResult.Cells(7).Tag = .Rows(intRow).Cells("Type").Value
                                            dgrNewRowResult.Cells(8).Value = .Rows(intRow).Cells("COA_LevelOne_Code").Value
                                            dgrNewRowResult.Cells(8).Tag = .Rows(intRow).Cells("COA_LevelOne_Code").Value

                                            ' For example, acquisition 1,000 debit at 0.6 gives
                                            ' 600 and additional 200 debit at 0.5 gives 100. The
                                            ' difference of 500 goes to column 3 with column 2 at
                                            ' 0, and a negative difference would be negated into
                                            ' column 2.
                                            If (dbltemp - dbltemp2) > 0 Then
                                                dgrNewRowResult.Cells(2).Value = FormatNumber(0, True)
                                                dgrNewRowResult.Cells(3).Value = FormatNumber((dbltemp - dbltemp2), True)
                                            Else

                                                dgrNewRowResult.Cells(2).Value = FormatNumber(((dbltemp - dbltemp2) * -1), True)
                                                dgrNewRowResult.Cells(3).Value = FormatNumber(0, True)
                                            End If

                                            ' Column 4 holds the exchange rate from numRate,
                                            ' formatted with the shared rate format. Columns 5 and
                                            ' 6 are column 2 and column 3 multiplied by it.
                                            dgrNewRowResult.Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                                            dgrNewRowResult.Cells(5).Value = FormatNumber(dgrNewRowResult.Cells(2).Value * dgrNewRowResult.Cells(4).Value, True)
                                            dgrNewRowResult.Cells(6).Value = FormatNumber(dgrNewRowResult.Cells(3).Value * dgrNewRowResult.Cells(4).Value, True)
                                            ' The converted amounts are rounded to whole numbers
                                            ' and reformatted. Passing False as the digits
                                            ' argument means zero decimal places, while True
                                            ' elsewhere selects the regional default.
                                            dgrNewRowResult.Cells(5).Value = FormatNumber(Math.Round(CDbl(dgrNewRowResult.Cells(5).Value), 0), False)
                                            dgrNewRowResult.Cells(6).Value = FormatNumber(Math.Round(CDbl(dgrNewRowResult.Cells(6).Value), 0), False)
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                  
                Next
            End With

            dstRetrievedCOA = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")
            ' And does not short-circuit, so Tables(0) is read even when the profit difference is
            ' zero. A missing table throws and ends in the Catch block.
            If (numTotProf - numAddProf) <> 0 And dstRetrievedCOA.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    dgrNewPreAcq = dgResult.Rows(dgResult.RowCount - 1)
                    dgrNewPreAcq.Cells(0).Value = dstRetrievedCOA.Tables(0).Rows(0).Item("COA_Code")
                    dgrNewPreAcq.Cells(1).Value = dstRetrievedCOA.Tables(0).Rows(0).Item("Description")
                    dgrNewPreAcq.Cells(0).Tag = CurrentPLPreAcq
                    dgrNewPreAcq.Cells(1).Tag = CurrentPLPreAcq
                    dgrNewPreAcq.Cells(7).Value = ""
                    dgrNewPreAcq.Cells(7).Tag = ""
                    dgrNewPreAcq.Cells(8).Value = ""
                    dgrNewPreAcq.Cells(8).Tag = ""
                    ' Same side rule as the account lines: a positive net profit difference is
                    ' credited and a negative one debited. This figure is not rounded before
                    ' posting.
                    If (numTotProf - numAddProf) > 0 Then
                        dgrNewPreAcq.Cells(2).Value = FormatNumber(0, True)
                        dgrNewPreAcq.Cells(3).Value = FormatNumber((numTotProf - numAddProf), True)
                    Else
                        dgrNewPreAcq.Cells(2).Value = FormatNumber(((numTotProf - numAddProf) * -1), True)
                        dgrNewPreAcq.Cells(3).Value = FormatNumber(0, True)
                    End If
                    dgrNewPreAcq.Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                    dgrNewPreAcq.Cells(5).Value = FormatNumber(dgrNewPreAcq.Cells(2).Value * dgrNewPreAcq.Cells(4).Value, True)
                    dgrNewPreAcq.Cells(6).Value = FormatNumber(dgrNewPreAcq.Cells(3).Value * dgrNewPreAcq.Cells(4).Value, True)
                    dgrNewPreAcq.Cells(5).Value = FormatNumber(Math.Round(CDbl(dgrNewPreAcq.Cells(5).Value), 0), False)
                    dgrNewPreAcq.Cells(6).Value = FormatNumber(Math.Round(CDbl(dgrNewPreAcq.Cells(6).Value), 0), False)

                End With
            End If

            ' The retained-earnings row takes its tags from the record's Fin_COA_Code. The
            ' pre-acquisition row instead reuses the CurrentPLPreAcq key.
            dstRE = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            ' numCapAcq is included here, so this line can appear even when the profit difference
            ' is zero.
            If (numTotProf - numAddProf + numCapAcq) <> 0 And dstRE.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    dgrNewRetainEarn = dgResult.Rows(dgResult.RowCount - 1)
                    dgrNewRetainEarn.Cells(0).Value = dstRE.Tables(0).Rows(0).Item("COA_Code")
                    dgrNewRetainEarn.Cells(1).Value = dstRE.Tables(0).Rows(0).Item("Description")
                    dgrNewRetainEarn.Cells(0).Tag = dstRE.Tables(0).Rows(0).Item("Fin_COA_Code")
                    dgrNewRetainEarn.Cells(1).Tag = dstRE.Tables(0).Rows(0).Item("Fin_COA_Code")
                    dgrNewRetainEarn.Cells(7).Value = ""
                    dgrNewRetainEarn.Cells(7).Tag = ""
                    dgrNewRetainEarn.Cells(8).Value = ""
                    dgrNewRetainEarn.Cells(8).Tag = ""

                    ' Posted on the opposite side from the account and pre-acquisition lines so it
                    ' offsets their net. For example, capital lines netting 500 credit and a
                    ' pre-acquisition credit of 300 give a retained-earnings debit of 800.
                    If (numTotProf - numAddProf + numCapAcq) > 0 Then
                        dgrNewRetainEarn.Cells(2).Value = FormatNumber((numTotProf - numAddProf + numCapAcq), True)
                        dgrNewRetainEarn.Cells(3).Value = FormatNumber(0, True)
                    Else
                        dgrNewRetainEarn.Cells(2).Value = FormatNumber(0, True)
                        dgrNewRetainEarn.Cells(3).Value = FormatNumber(((numTotProf - numAddProf + numCapAcq) * -1), True)
                    End If
                    dgrNewRetainEarn.Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                    dgrNewRetainEarn.Cells(5).Value = FormatNumber(dgrNewRetainEarn.Cells(2).Value * dgrNewRetainEarn.Cells(4).Value, True)
                    dgrNewRetainEarn.Cells(6).Value = FormatNumber(dgrNewRetainEarn.Cells(3).Value * dgrNewRetainEarn.Cells(4).Value, True)
                    dgrNewRetainEarn.Cells(5).Value = FormatNumber(Math.Round(CDbl(dgrNewRetainEarn.Cells(5).Value), 0), False)
                    dgrNewRetainEarn.Cells(6).Value = FormatNumber(Math.Round(CDbl(dgrNewRetainEarn.Cells(6).Value), 0), False)
                End With
            End If

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            ' The totals start from "0" because each pass reads the box's current text back with
            ' CDbl before adding the row's value.
            numDebit.Text = 0
            numCredit.Text = 0
            ' The sums use the grid columns named Debit and Credit and run over every row,
            ' including the pre-acquisition and retained-earnings lines.
            For intCount2 = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(intCount2).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(intCount2).Cells("Credit").Value)
            Next
            ' The totals are shown with no decimal places.
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
            Return True

        Catch ex As Exception
            ' After the handler runs, the function returns False. The ratio outputs may already be
            ' set and dgResult may be partly filled at that point.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
