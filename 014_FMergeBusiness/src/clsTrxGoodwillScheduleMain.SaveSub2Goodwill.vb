' Saves the detail lines of one goodwill record by calling the Finproc_Trx_Goodwill_Detail_Insert
' stored procedure once for each qualifying grid row. Nine SqlParameter objects are built once,
' and their values are overwritten before each call, so every insert carries the caller's goodwill
' code and date. Rows come first from two entry grids and then from result grids chosen by the
' wizard name. Each result row is written as a "Result" line, and the sign of its amount decides
' whether the debit or the credit side is filled. Nothing is returned, and errors pass to the
' caller.
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports FMergeControl.clsBusiness
Imports DrateTix.clsMDIMain
Imports DrateTix.clsInitialMain
Imports DrateTix.clsMainMenu
Imports DrateTix.clsConsole
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsTrxAuditTrail
Imports FMergeBusiness.clsTrxLogSystem
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports FMergeSecurity.clsSecurity


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


    ''' <summary>
    ''' The parameters are ByRef, but none is assigned in the body, so callers see no change.
    ''' sWizard decides both the zero-line filter on dgTB and which result grids are saved.
    ''' dgResult3 and dgResult4 are read only for the forex reserve wizard, and dgResult only for
    ''' the other wizards named below.
    ''' </summary>
    Private Sub gf_SaveSub2Goodwill(ByRef sFinGoodwillCode As Integer, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgTB2 As FMerge_DataGridViewEntry, ByRef dgResult As FMerge_DataGridViewEntry, ByRef dgResult3 As FMerge_DataGridViewEntry, ByRef dgResult4 As FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef Remarks As String, ByRef sType As String, ByRef sType2 As String, ByRef sWizard As String)
        ' The same nine parameter objects go to every call, and only their Value changes per row.
        ' Each branch below sets all nine before its insert, so no value carries over from a
        ' previous row.
        Dim cmdSave As SqlParameter
        Dim cmdSave2 As SqlParameter
        Dim cmdSave3 As SqlParameter
        Dim cmdSave4 As SqlParameter
        Dim cmdSave5 As SqlParameter
        Dim cmdSave6 As SqlParameter
        Dim cmdSave7 As SqlParameter
        Dim cmdSave8 As SqlParameter
        Dim cmdSave9 As SqlParameter
        Dim sProcName As String
        Dim i As Integer
        Dim j As Integer
        Dim dTemp As Double
        Dim dTemp2 As Double
        Dim sResult As Double
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim s As Integer
        Try
            ' One procedure name serves every insert. Source lines get sType, sType2 or Remarks as
            ' @Fin_GoodwillGroupType, while computed lines get the literal "Result".
            sProcName = "Finproc_Trx_Goodwill_Detail_Insert"

            cmdSave = New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            cmdSave2 = New SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            cmdSave3 = New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            cmdSave4 = New SqlParameter("@FinCOACode", SqlDbType.Int)
            cmdSave5 = New SqlParameter("@Debit", SqlDbType.Float)
            cmdSave6 = New SqlParameter("@Credit", SqlDbType.Float)
            cmdSave7 = New SqlParameter("@Forex_Rate", SqlDbType.Float)
            cmdSave8 = New SqlParameter("@Forex_Debit", SqlDbType.Float)
            cmdSave9 = New SqlParameter("@Forex_Credit", SqlDbType.Float)


            If dgTB.Rows.Count > 0 Then
                ' Each row of dgTB can become one detail line. The account code comes from the
                ' cell's Tag rather than its displayed Value.
                For i = 0 To dgTB.Rows.Count - 1
                    cmdSave.Value = sFinGoodwillCode
                    cmdSave2.Value = dtDate.Value
                    ' Falls back to Remarks only when sType is empty. For example, sType "" with
                    ' Remarks "Opening" stores "Opening". IIf evaluates both arguments, but both
                    ' are plain strings here.
                    cmdSave3.Value = IIf(sType <> "", sType, Remarks)
                    cmdSave4.Value = dgTB.Rows(i).Cells("Fin_COA_Code").Tag
                    cmdSave5.Value = IsDBNumberNull(dgTB.Rows(i).Cells("Forex_Debit").Value)
                    cmdSave6.Value = IsDBNumberNull(dgTB.Rows(i).Cells("Forex_Credit").Value)
                    ' The rate is passed as the raw cell Value, not through IsDBNumberNull like
                    ' the amount cells.
                    cmdSave7.Value = dgTB.Rows(i).Cells("Rate").Value
                    cmdSave8.Value = IsDBNumberNull(dgTB.Rows(i).Cells("Debit").Value)
                    cmdSave9.Value = IsDBNumberNull(dgTB.Rows(i).Cells("Credit").Value)

                    ' For the minority-interest P&L wizard, every dgTB row is inserted, including
                    ' lines whose debit and credit are both zero. For any other wizard, such zero
                    ' lines are skipped.
                    If sWizard = "W_ComputationMinorityInterestPL" Then
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)
                    Else
                        ' Uses Or, so a row with Debit 0 and Credit 150 is still saved. Both tests
                        ' use the IsDBNumberNull results of the same cells just placed in
                        ' @Forex_Debit and @Forex_Credit.
                        If IsDBNumberNull(dgTB.Rows(i).Cells("Debit").Value) <> 0 Or IsDBNumberNull(dgTB.Rows(i).Cells("Credit").Value) <> 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)
                        End If
                    End If
                Next
            End If

            ' dgTB2 rows use sType2 (or Remarks) as the group type. They are always filtered on a
            ' nonzero Debit or Credit, whatever the wizard.
            If dgTB2.Rows.Count > 0 Then
                For j = 0 To dgTB2.Rows.Count - 1
                    cmdSave.Value = sFinGoodwillCode
                    cmdSave2.Value = dtDate.Value
                    cmdSave3.Value = IIf(sType2 <> "", sType2, Remarks)
                    cmdSave4.Value = dgTB2.Rows(j).Cells("Fin_COA_Code").Tag
                    cmdSave5.Value = IsDBNumberNull(dgTB2.Rows(j).Cells("Forex_Debit").Value)
                    cmdSave6.Value = IsDBNumberNull(dgTB2.Rows(j).Cells("Forex_Credit").Value)
                    cmdSave7.Value = dgTB2.Rows(j).Cells("Rate").Value
                    cmdSave8.Value = IsDBNumberNull(dgTB2.Rows(j).Cells("Debit").Value)
                    cmdSave9.Value = IsDBNumberNull(dgTB2.Rows(j).Cells("Credit").Value)

                    If IsDBNumberNull(dgTB2.Rows(j).Cells("Debit").Value) <> 0 Or IsDBNumberNull(dgTB2.Rows(j).Cells("Credit").Value) <> 0 Then
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)
                    End If
                Next
            End If
            'Save Result Adjustment
            '---------------------------------------------------------------------------------------
            Select Case sWizard
                ' The result is Amount × Percentage × Rate, rounded to whole units, and its sign
                ' picks the side. Example: Amount 1000, Percentage 0.3 and Rate 2 give 600, so
                ' @Forex_Debit is 600 and @Debit is round(600/2, 2) = 300. Amount −1000 gives
                ' −600, stored as @Forex_Credit 600 and @Credit 300.
                Case "W_ComputationMinorityInterestPL"
                    If dgResult.Rows.Count > 0 Then
                        For k = 0 To dgResult.Rows.Count - 1
                            cmdSave.Value = sFinGoodwillCode
                            cmdSave2.Value = dtDate.Value
                            ' Tags these lines with "Result" instead of sType or Remarks, so they
                            ' differ in group type from the source lines under the same goodwill
                            ' code.
                            cmdSave3.Value = "Result"
                            cmdSave4.Value = dgResult.Rows(k).Cells("FinCOACode").Tag
                            cmdSave7.Value = dgResult.Rows(k).Cells("Rate").Value
                            dTemp = 0
                            dTemp2 = 0
                            sResult = 0

                            dTemp = IsDBNumberNull(dgResult.Rows(k).Cells("Amount").Value)
                            dTemp2 = IsDBNumberNull(dgResult.Rows(k).Cells("Percentage").Value)

                            ' cmdSave7.Value holds the raw Rate cell object, so this product
                            ' relies on late-bound conversion. When the rate is reused as a
                            ' divisor below, it goes through IsDBNumberNull first.
                            sResult = Math.Round((dTemp * dTemp2) * cmdSave7.Value, 0)

                            ' A result of exactly zero falls to the Else branch. With a nonzero
                            ' rate, that fills both credit parameters with zero.
                            If sResult > 0 Then
                                cmdSave5.Value = Math.Round(sResult / IsDBNumberNull(cmdSave7.Value), 2)
                                cmdSave6.Value = 0
                                cmdSave8.Value = sResult
                                cmdSave9.Value = 0
                            Else
                                cmdSave5.Value = 0
                                cmdSave6.Value = Math.Round(sResult * -1 / IsDBNumberNull(cmdSave7.Value), 2)
                                cmdSave8.Value = 0
                                cmdSave9.Value = sResult * -1
                            End If

                            ' The insert is gated on the raw Amount, not on sResult. A row with a
                            ' nonzero Amount but zero Percentage is therefore still written, as a
                            ' zero credit line.
                            If IsDBNumberNull(dgResult.Rows(k).Cells("Amount").Value) <> 0 Then
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)

                            End If

                        Next
                    End If
                ' Amounts here are already final. The rate is fixed at 1, and the same absolute
                ' value fills both the base and the forex side. Example: Amount −250 gives @Credit
                ' 250 and @Forex_Credit 250, while Amount 400 gives 400 in both debits.
                Case "W_ComputationMIPnLForPMAcqTB"
                    If dgResult.Rows.Count > 0 Then
                        For l = 0 To dgResult.Rows.Count - 1
                            cmdSave.Value = sFinGoodwillCode
                            cmdSave2.Value = dtDate.Value
                            cmdSave3.Value = "Result"
                            cmdSave4.Value = dgResult.Rows(l).Cells("FinCOACode").Tag
                            cmdSave7.Value = 1
                            If IsDBNumberNull(dgResult.Rows(l).Cells("Amount").Value) > 0 Then
                                cmdSave5.Value = IsDBNumberNull(dgResult.Rows(l).Cells("Amount").Value)
                                cmdSave6.Value = 0
                                cmdSave8.Value = IsDBNumberNull(dgResult.Rows(l).Cells("Amount").Value)
                                cmdSave9.Value = 0
                            Else
                                cmdSave5.Value = 0
                                cmdSave6.Value = IsDBNumberNull(dgResult.Rows(l).Cells("Amount").Value) * -1
                                cmdSave8.Value = 0
                                cmdSave9.Value = IsDBNumberNull(dgResult.Rows(l).Cells("Amount").Value) * -1
                            End If


                            If IsDBNumberNull(dgResult.Rows(l).Cells("Amount").Value) <> 0 Then
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)

                            End If

                        Next
                    End If
                ' Same logic as the previous case, shared by four disposal wizards, and rows with
                ' a zero Amount are skipped. Any sWizard not named in a Case saves no Result lines
                ' at all.
                Case "W_MinorityInterestDisposal", "W_DisposalGainLoss", "W_PiecemealDisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"
                    If dgResult.Rows.Count > 0 Then
                        For s = 0 To dgResult.Rows.Count - 1
                            cmdSave.Value = sFinGoodwillCode
                            cmdSave2.Value = dtDate.Value
                            cmdSave3.Value = "Result"
                            cmdSave4.Value = dgResult.Rows(s).Cells("FinCOACode").Tag
                            cmdSave7.Value = 1
                            If IsDBNumberNull(dgResult.Rows(s).Cells("Amount").Value) > 0 Then
                                cmdSave5.Value = IsDBNumberNull(dgResult.Rows(s).Cells("Amount").Value)
                                cmdSave6.Value = 0
                                cmdSave8.Value = IsDBNumberNull(dgResult.Rows(s).Cells("Amount").Value)
                                cmdSave9.Value = 0
                            Else
                                cmdSave5.Value = 0
                                cmdSave6.Value = IsDBNumberNull(dgResult.Rows(s).Cells("Amount").Value) * -1
                                cmdSave8.Value = 0
                                cmdSave9.Value = IsDBNumberNull(dgResult.Rows(s).Cells("Amount").Value) * -1
                            End If


                            If IsDBNumberNull(dgResult.Rows(s).Cells("Amount").Value) <> 0 Then
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)

                            End If

                        Next
                    End If
                ' Reads dgResult3 with its CRate column, then dgResult4 with ARate, instead of
                ' dgResult. The base-side amount is Amount divided by the row's rate, without
                ' rounding. Example: Amount 500 with CRate 4 gives @Forex_Debit 500 and @Debit
                ' 125. Amount −500 gives @Forex_Credit 500 and @Credit 125.
                Case "W_MinorityInterestForexExchangeReserve"
                    If dgResult3.Rows.Count > 0 Then
                        For m = 0 To dgResult3.Rows.Count - 1
                            cmdSave.Value = sFinGoodwillCode
                            cmdSave2.Value = dtDate.Value
                            cmdSave3.Value = "Result"
                            cmdSave4.Value = dgResult3.Rows(m).Cells("FinCOACode").Tag
                            ' The rate parameter is the raw CRate cell, while the divisions below
                            ' use the IsDBNumberNull form of the same cell.
                            cmdSave7.Value = dgResult3.Rows(m).Cells("CRate").Value
                            If IsDBNumberNull(dgResult3.Rows(m).Cells("Amount").Value) > 0 Then
                                cmdSave5.Value = IsDBNumberNull(dgResult3.Rows(m).Cells("Amount").Value) / IsDBNumberNull(dgResult3.Rows(m).Cells("CRate").Value)
                                cmdSave6.Value = 0
                                cmdSave8.Value = IsDBNumberNull(dgResult3.Rows(m).Cells("Amount").Value)
                                cmdSave9.Value = 0
                            Else
                                cmdSave5.Value = 0
                                cmdSave6.Value = (IsDBNumberNull(dgResult3.Rows(m).Cells("Amount").Value) * -1) / IsDBNumberNull(dgResult3.Rows(m).Cells("CRate").Value)
                                cmdSave8.Value = 0
                                cmdSave9.Value = IsDBNumberNull(dgResult3.Rows(m).Cells("Amount").Value) * -1
                            End If


                            ' Only rows with a nonzero Amount are saved, so zero rows in dgResult3
                            ' produce no line.
                            If IsDBNumberNull(dgResult3.Rows(m).Cells("Amount").Value) <> 0 Then
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)
                            End If

                        Next
                    End If

                    ' Second grid of the forex reserve case. Reusing the loop variable s from the
                    ' disposal case does not clash, because Select Case runs only one branch.
                    If dgResult4.Rows.Count > 0 Then
                        For s = 0 To dgResult4.Rows.Count - 1
                            cmdSave.Value = sFinGoodwillCode
                            cmdSave2.Value = dtDate.Value
                            cmdSave3.Value = "Result"
                            cmdSave4.Value = dgResult4.Rows(s).Cells("FinCOACode").Tag
                            ' ARate supplies both the stored rate and the divisor for this grid.
                            ' For example, Amount 300 with ARate 1.5 gives @Debit 200 and
                            ' @Forex_Debit 300.
                            cmdSave7.Value = dgResult4.Rows(s).Cells("ARate").Value
                            If IsDBNumberNull(dgResult4.Rows(s).Cells("Amount").Value) > 0 Then
                                cmdSave5.Value = IsDBNumberNull(dgResult4.Rows(s).Cells("Amount").Value) / IsDBNumberNull(dgResult4.Rows(s).Cells("ARate").Value)
                                cmdSave6.Value = 0
                                cmdSave8.Value = IsDBNumberNull(dgResult4.Rows(s).Cells("Amount").Value)
                                cmdSave9.Value = 0
                            Else
                                cmdSave5.Value = 0
                                cmdSave6.Value = (IsDBNumberNull(dgResult4.Rows(s).Cells("Amount").Value) * -1) / IsDBNumberNull(dgResult4.Rows(s).Cells("ARate").Value)
                                cmdSave8.Value = 0
                                cmdSave9.Value = IsDBNumberNull(dgResult4.Rows(s).Cells("Amount").Value) * -1
                            End If


                            If IsDBNumberNull(dgResult4.Rows(s).Cells("Amount").Value) <> 0 Then
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdSave, cmdSave2, cmdSave3, cmdSave4, cmdSave5, cmdSave6, cmdSave7, cmdSave8, cmdSave9, Nothing)
                            End If

                        Next
                    End If
            End Select
            '----------------------------------------------------------------------------------------

        Catch ex As Exception
            ' Rethrows with the original stack trace. Lines already inserted by earlier calls in
            ' this method are not removed here.
            Throw
        End Try
    End Sub

End Class
