' Calculates a disposal gain or loss for a partial class that extends clsWAcquisitionGoodwill. It
' takes the amounts shown in form controls, writes formatted results back into text boxes, and
' returns the total through a ByRef Double. A second overload of gf_IntializeForm calls a stored
' procedure to fill closing and average rate boxes for an entity and date. gf_initializeJEResult
' copies the lines of a result grid into a journal-entry grid, folding retained-earnings lines and
' other-income lines into one balancing row each. Shared state comes from globals such as
' gCompanyCode and gRetainedEarning and from pclsChartOfAccount, and none of the three methods
' requires another to run first.
Imports System.Data.SqlClient
Partial Public Class clsWDisposalGainLoss
    Inherits clsWAcquisitionGoodwill

    ''' <summary>
    ''' All inputs and outputs are form controls passed ByRef. Any exception is swallowed, so a
    ''' failed conversion partway through leaves the later boxes and numGainLossDisposal as they
    ''' were.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, ByRef txtDisposalProceed As DrateTix.FMerge_TextBox, ByRef txtCostOfInvestment As DrateTix.FMerge_TextBox, ByRef numAcquisition As DrateTix.FMerge_NumberBox, ByRef txtDisposalCompany As DrateTix.FMerge_TextBox, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef txtAcquisition As DrateTix.FMerge_TextBox, ByRef cboOtherIncome As DrateTix.FMerge_LookUp, ByRef txtAmortised As DrateTix.FMerge_TextBox, ByRef numAmortised As DrateTix.FMerge_NumberBox, ByRef txtRemeasurement As DrateTix.FMerge_TextBox, ByRef txtGainLossRemeaurement As DrateTix.FMerge_NumberBox, ByRef txtPostAcqReserveEquity As DrateTix.FMerge_TextBox, ByRef txtPostAcqEquityInterest As DrateTix.FMerge_NumberBox, ByRef txtOCIItem As DrateTix.FMerge_TextBox, ByRef numWriteOff As DrateTix.FMerge_NumberBox, ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, ByRef numWriteOffNCI As DrateTix.FMerge_NumberBox, ByRef numReserved As DrateTix.FMerge_NumberBox, ByRef numReservedTax As DrateTix.FMerge_NumberBox, ByRef numReservedNCI As DrateTix.FMerge_NumberBox, ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, ByRef numOtherGoodwillNCI As DrateTix.FMerge_NumberBox, ByRef txtDisposalGroup As DrateTix.FMerge_TextBox, ByRef numGainLossDisposal As Double, ByRef numOtherInterst As Double, ByRef numRemainTotalGainRemeasurementAmt As DrateTix.FMerge_NumberBox, ByRef txtRemainRsltGainRemeasurement As DrateTix.FMerge_TextBox) As Boolean
        Try
            ' The box text is converted to Double implicitly, so non-numeric text throws here and
            ' nothing below runs.
            Dim AcquisitionAmount As Double = numAcquisition.Text
            Dim GainLossOCI, GainLossReserve, GainLossGoodwill As Double
            ' Cost of investment is always treated as a positive amount. For example, -600 becomes
            ' 600.
            If AcquisitionAmount < 0 Then AcquisitionAmount = AcquisitionAmount * -1
            txtDisposalProceed.Text = clsExtended.FormatNumber(numDisposalProceed.Text)
            txtCostOfInvestment.Text = AcquisitionAmount
            ' The cost is rounded to whole units before formatting, so 600.4 shows as 600.
            txtCostOfInvestment.Text = clsExtended.FormatNumber(Math.Round(CDbl(txtCostOfInvestment.Text), 0))
            ' The two formatted strings are converted back to numbers implicitly before
            ' subtracting. For example, proceeds 1,000 less cost 600 gives 400.
            txtDisposalCompany.Text = txtDisposalProceed.Text - txtCostOfInvestment.Text
            txtDisposalCompany.Text = clsExtended.FormatNumber(Math.Round(CDbl(txtDisposalCompany.Text), 0))
            ' The other-interest amount is shown with its sign flipped, so 50 appears as -50.
            txtAcquisition.Text = numOtherInterst * -1
            txtAcquisition.Text = clsExtended.FormatNumber(txtAcquisition.Text)
            txtAmortised.Text = clsExtended.FormatNumber(numAmortised.Text)
            txtRemeasurement.Text = clsExtended.FormatNumber(txtGainLossRemeaurement.Text)
            txtPostAcqReserveEquity.Text = clsExtended.FormatNumber(txtPostAcqEquityInterest.Text)
            txtRemainRsltGainRemeasurement.Text = clsExtended.FormatNumber(numRemainTotalGainRemeasurementAmt.Text)
            ' Each gain/loss component is the gross amount minus its tax amount, rounded to whole
            ' units on its own before the three are added.
            GainLossOCI = IsDBNumberNull(numWriteOff.Text) - IsDBNumberNull(numWriteOffTax.Text)
            GainLossOCI = Math.Round(GainLossOCI)
            GainLossReserve = IsDBNumberNull(numReserved.Text) - IsDBNumberNull(numReservedTax.Text)
            GainLossReserve = Math.Round(GainLossReserve)
            GainLossGoodwill = IsDBNumberNull(numOtherGoodwill.Text) - IsDBNumberNull(numOtherGoodwillTax.Text)
            GainLossGoodwill = Math.Round(GainLossGoodwill)
            ' The sum is built from the already rounded parts. For example, 10.4-0 and 5.4-0 round
            ' to 10 and 5, giving 15 rather than rounding 15.8 to 16.
            txtOCIItem.Text = clsExtended.FormatNumber((GainLossOCI + GainLossReserve + GainLossGoodwill))

            numGainLossDisposal = 0
            ' The total reads the formatted text boxes written above, not the raw inputs. For
            ' example, with 400 for the company, -50 acquisition, 20 amortised, 30 remeasurement,
            ' 10 reserve, 0 remaining and 15 OCI, the total is 400+50+20-30-10+0+15 = 445.
            numGainLossDisposal = (IsDBNumberNull(txtDisposalCompany.Text) - IsDBNumberNull(txtAcquisition.Text)) + (IsDBNumberNull(txtAmortised.Text)) - (IsDBNumberNull(txtRemeasurement.Text)) - IsDBNumberNull(txtPostAcqReserveEquity.Text) + IsDBNumberNull(txtRemainRsltGainRemeasurement.Text) + IsDBNumberNull(txtOCIItem.Text)
            txtDisposalGroup.Text = clsExtended.FormatNumber(numGainLossDisposal)

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Fills the disposal closing-rate and average-rate boxes from rows returned by
    ''' Movement_GainLoss_RateTypeLevelOneCode. If the call fails, the error is swallowed and both
    ''' boxes keep their previous values.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef sImportType As String, ByRef numDispClosingRate As DrateTix.FMerge_NumberBox, ByRef numDispAvrRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim sSQL As String
            Dim i As Integer
            sSQL = "Movement_GainLoss_RateTypeLevelOneCode"
            Dim cmdparam1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim cmdparam2 As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim cmdparam3 As New SqlParameter("@sDisposalType", SqlDbType.NVarChar, 100)
            Dim cmdparam4 As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim cmdparam5 As New SqlParameter("@sTrxDate", SqlDbType.NVarChar, 100)
            With cmdparam1
                .Value = gCompanyCode
            End With
            With cmdparam2
                ' The entity lookup supplies its Fin_Entity_Main_Code column as the entity
                ' parameter.
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With
            With cmdparam3
                .Value = sImportType
            End With
            With cmdparam4
                .Value = gf_Period(dtDate.Value)
            End With
            With cmdparam5
                ' The transaction date is sent as text in "dd MMM yyyy" form, alongside the period
                ' code derived from the same date.
                .Value = Format(dtDate.Value, "dd MMM yyyy")
            End With

            Dim ds As DataSet
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQL, cmdparam1, cmdparam2, cmdparam3, cmdparam4, cmdparam5)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The closing rate is searched only when a closing-rate box was
                            ' supplied. The average-rate search below runs regardless.
                            If numDispClosingRate IsNot Nothing Then
                                For i = 0 To .Rows.Count - 1
                                    With .Rows(i)
                                        If .Item("Type") = "BS" Then
                                            ' Only BS rows with a level-one code below 49 and a
                                            ' positive rate qualify.
                                            If .Item("COA_LevelOne_Code") < 49 Then
                                                If IsDBNumberNull(.Item("Forex_ImportRate")) > 0 Then
                                                    numDispClosingRate.Text = .Item("Forex_ImportRate")
                                                    DrateTix.clsExtend.gf_NumBoxFormatNumber(numDispClosingRate, numDispClosingRate.DecimalPoint, True)
                                                    ' The first qualifying row wins, so the row order
                                                    ' returned by the procedure decides which rate is
                                                    ' used.
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    End With
                                Next i
                            End If
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    If .Item("Type") = "PL" Then
                                        ' Only PL rows with a level-one code above 59 and a
                                        ' positive rate qualify, and again the first match ends
                                        ' the loop.
                                        If .Item("COA_LevelOne_Code") > 59 Then
                                            If IsDBNumberNull(.Item("Forex_ImportRate")) > 0 Then
                                                numDispAvrRate.Text = .Item("Forex_ImportRate")
                                                DrateTix.clsExtend.gf_NumBoxFormatNumber(numDispAvrRate, numDispAvrRate.DecimalPoint, True)
                                                Exit For
                                            End If
                                        End If
                                    End If

                                End With
                            Next i
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Appends rows to dgJE and does not clear rows already there, so calling it twice duplicates
    ''' lines. Errors go to gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Function gf_initializeJEResult(ByRef dgJE As DrateTix.FMerge_DataGridViewEntry, ByVal dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboOtherIncome As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dsResult As DataSet
            Dim i As Integer
            Dim amtRetainEarning As Double = 0
            Dim amtOtherIncome As Double = 0
            Dim newRow As System.Windows.Forms.DataGridViewRow
            Dim retainRow As System.Windows.Forms.DataGridViewRow
            Dim otherIncomeRow As System.Windows.Forms.DataGridViewRow

            With dgResult
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Rows whose account tag is empty or zero are skipped entirely and
                            ' contribute to no total.
                            If IsDBNumberNothing(.Cells("Fin_COA_Code").Tag) <> 0 Then
                                ' Accounts that gf_RetrieveCOALevelCode accepts are not copied.
                                ' Their debit minus credit is accumulated into one
                                ' retained-earnings net amount instead.
                                If gf_RetrieveCOALevelCode(.Cells("Fin_COA_Code").Tag) = True Then
                                    amtRetainEarning = amtRetainEarning + (CDbl(.Cells("Debit").Value) - CDbl(.Cells("Credit").Value))
                                ElseIf cboOtherIncome.Text("Fin_COA_Code") = .Cells("Fin_COA_Code").Tag Then
                                    amtOtherIncome = amtOtherIncome + (IsDBNumberNull(.Cells("Debit").Value) - IsDBNumberNull(.Cells("Credit").Value))
                                ElseIf cboOtherIncome.Text("Fin_COA_Code") <> .Cells("Fin_COA_Code").Tag Then
                                    Call dgJE.Rows.Add(1)
                                    newRow = dgJE.Rows(dgJE.RowCount - 1)
                                    newRow.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                    newRow.Cells(1).Value = .Cells("Description").Value
                                    newRow.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                    newRow.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                    newRow.Cells(7).Value = .Cells("Type").Value
                                    newRow.Cells(7).Tag = .Cells("Type").Value
                                    newRow.Cells(8).Value = .Cells("COA_LevelOne_Code").Value
                                    newRow.Cells(8).Tag = .Cells("COA_LevelOne_Code").Value
                                    ' Amount columns 2 to 6 are copied by position, so both grids
                                    ' must share that column layout.
                                    newRow.Cells(2).Value = .Cells(2).Value
                                    newRow.Cells(3).Value = .Cells(3).Value
                                    newRow.Cells(4).Value = .Cells(4).Value
                                    newRow.Cells(5).Value = .Cells(5).Value
                                    newRow.Cells(6).Value = .Cells(6).Value
                                End If


                            End If
                        End With

                    Next i
                End If
            End With

            ' The retained-earnings account is looked up by the global code. If it is not found,
            ' the netted amount is dropped and no row is added.
            dsResult = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            ' For example, a debit of 100 and a credit of 250 on retained-earnings accounts net to
            ' -150, which adds a row with a credit of 150.
            If amtRetainEarning <> 0 And dsResult.Tables(0).Rows.Count > 0 Then
                Call dgJE.Rows.Add(1)
                retainRow = dgJE.Rows(dgJE.RowCount - 1)
                With retainRow
                    .Cells(0).Value = dsResult.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dsResult.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    If amtRetainEarning > 0 Then
                        .Cells(2).Value = clsExtended.FormatNumber(amtRetainEarning, True)
                        .Cells(3).Value = clsExtended.FormatNumber(0, True)
                    Else
                        .Cells(2).Value = clsExtended.FormatNumber(0, True)
                        .Cells(3).Value = clsExtended.FormatNumber((amtRetainEarning * -1), True)
                    End If
                    ' Column 4 is set to 1, so columns 5 and 6 repeat the debit and credit amounts
                    ' multiplied by 1.
                    .Cells(4).Value = 1
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                    ' The debit column rounds halves away from zero while the credit column uses
                    ' Math.Round's default banker's rounding. So 2.5 becomes 3 as a debit but 2 as
                    ' a credit.
                    .Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0, MidpointRounding.AwayFromZero))
                    .Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0))
                End With
            End If
            ' Other income gets one balancing row using the lookup's own code and description,
            ' with a positive net going to debit and a negative net going to credit.
            If amtOtherIncome <> 0 Then
                Call dgJE.Rows.Add(1)
                otherIncomeRow = dgJE.Rows(dgJE.RowCount - 1)
                With otherIncomeRow
                    .Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    .Cells(1).Value = cboOtherIncome.Text("Description")
                    .Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    If amtOtherIncome > 0 Then
                        .Cells(2).Value = clsExtended.FormatNumber(amtOtherIncome, True)
                        .Cells(3).Value = clsExtended.FormatNumber(0, True)
                    Else
                        .Cells(2).Value = clsExtended.FormatNumber(0, True)
                        .Cells(3).Value = clsExtended.FormatNumber((amtOtherIncome * -1), True)
                    End If
                    .Cells(4).Value = 1
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                    .Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0, MidpointRounding.AwayFromZero))
                    .Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0))
                End With
            End If

        Catch ex As Exception
            ' The True argument is passed through to the shared error handler, and the method then
            ' returns without a value.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
