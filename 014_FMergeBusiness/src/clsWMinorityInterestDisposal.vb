''' <summary>
''' Builds consolidation journal lines for a disposal from two trial-balance grids and writes them
''' into a result grid. gf_Generate_Journal first derives a percentage from the shareholding lookup
''' or the share totals. It then scans the acquisition and disposal grids for profit-and-loss sums,
''' retained-earnings balances and balance totals, and adds scaled retained-earnings,
''' disposal-realised and exchange-difference rows. A last row on the account picked in cboMI takes
''' the remaining difference so debits and credits match; its amounts, rate and code go back through
''' ByRef parameters. gf_GenerateExchange supplies the exchange figure, and gf_IntializeForm must
''' configure cboMI before generation reads its selected row.
''' </summary>
Public Class clsWMinorityInterestDisposal
    Inherits clsWAcquisitionGoodwill

    ''' <summary>
    ''' Chart-of-account helper used only to fetch the code and description rows for the fixed
    ''' accounts (retained earning, disposal realised, exchange difference) that the generated rows
    ''' post to.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour

#Region "Intialize Form"

    ''' <summary>
    ''' Points the lookup at the level-four accounts whose level-one parent code is 59, scoped to
    ''' the current company, so that gf_Generate_Journal can read COA_Code, Description and
    ''' Fin_COA_Code from the user's selection. Any exception is swallowed and leaves the lookup
    ''' partly configured.
    ''' </summary>
    Function gf_IntializeForm(ByRef cboMI As DrateTix.FMerge_LookUp)
        Try
            With cboMI
                .ConnectionString = strConnection

                ' The three inner joins climb level four to level one so that the where clause
                ' below can filter on COA_Level_One_Code.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                      "FROM M_COA_LevelFour " & _
                      "INNER JOIN M_COA_LevelThree WITH (NOLOCK) " & _
                      "ON      " & _
                      "M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code      " & _
                      "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) " & _
                      "ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code      " & _
                      "INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) " & _
                      "ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"


                ' Single quotes in the company code are doubled so the value stays inside its SQL
                ' literal.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code = '59'"

                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try

    End Function

#End Region

#Region "Generate"
    Function gf_Generate_Journal(ByRef dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry, _
                                ByVal dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                ByVal dgDisposalII As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                ByRef txtCurRate As DrateTix.FMerge_NumberBox, _
                                ByRef numDebit As DrateTix.FMerge_TextBox, ByRef numCredit As DrateTix.FMerge_TextBox, _
                                ByRef cboMI As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp, _
                                ByRef intMICOACode As Integer, _
                                ByRef numMIAmt As Double, ByRef numMIRate As Double, _
                                ByRef numMIForexAmt As Double, _
                                ByRef numPercentage As Double)
        Dim numAfterAmount As Double
        Dim numSumAcqII As Double
        Dim numCAcqDRealised As Double
        Dim numCAcqDAmountII As Double
        Dim numTotalInvestment As Double
        Dim numOBSAmount As Double
        Dim numCDispDRealised As Double
        Dim numCDispDAmountII As Double
        Dim numSumDebit As Double
        Dim numSumCredit As Double
        Try
            ' Worked example: shareholding text 25 gives 0.25. If the text is empty or negative,
            ' purchase 600 and issue 1000 give 1 - 0.6 = 0.4.
            If cboPercentageShareholding.Text <> "" Then
                ' The text is compared as a number through implicit conversion. Non-numeric text
                ' throws and is handled by the Catch at the end, so no rows are generated.
                If cboPercentageShareholding.Text >= 0 Then
                    numPercentage = cboPercentageShareholding.Text / 100
                Else
                    ' Absolute value is taken before subtracting from 1, so a negative purchase
                    ' total still yields the remaining share. A zero issue total gives Infinity or
                    ' NaN rather than an exception.
                    numPercentage = numTotalSharePurchase.Text / numTotalShareIssue.Text
                    If numPercentage < 0 Then
                        numPercentage = numPercentage * -1
                    End If
                    numPercentage = 1 - numPercentage
                End If
            Else
                numPercentage = numTotalSharePurchase.Text / numTotalShareIssue.Text
                If numPercentage < 0 Then
                    numPercentage = numPercentage * -1
                End If
                numPercentage = 1 - numPercentage
            End If

            For i As Integer = 0 To dgAcquisitionII.Rows.Count - 1

                ' PL rows outside level-one code 52 are summed unscaled here. The sum is scaled
                ' once after the loop and reused later in the disposal-realised amount.
                Select Case dgAcquisitionII.Rows.Item(i).Cells("Type").Value
                    Case "PL"
                        If Not (dgAcquisitionII.Rows.Item(i).Cells("COA_LevelOne_Code").Value = 52) Then
                            numSumAcqII += dgAcquisitionII.Rows.Item(i).Cells("Debit").Value - dgAcquisitionII.Rows.Item(i).Cells("Credit").Value
                        End If
                End Select

                ' Only the last row tagged with the retained-earning account survives, because the
                ' value is overwritten rather than summed.
                Select Case dgAcquisitionII.Rows.Item(i).Cells("Fin_COA_Code").Tag
                    Case gRetainedEarning
                        numCAcqDRealised = dgAcquisitionII.Rows.Item(i).Cells("Debit").Value - dgAcquisitionII.Rows.Item(i).Cells("Credit").Value
                End Select

                ' Level-one codes 51, 52, 55 and 56 are left out of the scaled balance total. A PL
                ' row with another code therefore counts both here and in the PL sum above.
                Select Case dgAcquisitionII.Rows.Item(i).Cells("COA_LevelOne_Code").Value
                    Case 51, 52, 55, 56
                    Case Else
                        numCAcqDAmountII += (dgAcquisitionII.Rows.Item(i).Cells("Debit").Value - dgAcquisitionII.Rows.Item(i).Cells("Credit").Value) * numPercentage
                End Select

            Next

            ' Example: a balance total of 1000 already scaled to 400 plus a PL sum of 300 at 0.4
            ' gives 520.
            numCAcqDAmountII = numCAcqDAmountII + (numSumAcqII * numPercentage)

            ' Mirrors the acquisition loop, with two differences: the current pre-acquisition P&L
            ' row is also captured, and only codes 51, 52 and 56 are left out, so code 55 rows
            ' count here.
            For i As Integer = 0 To dgDisposalII.Rows.Count - 1

                Select Case dgDisposalII.Rows.Item(i).Cells("Type").Value
                    Case "PL"
                        If Not (dgDisposalII.Rows(i).Cells("COA_LevelOne_Code").Value = 52) Then
                            numTotalInvestment += dgDisposalII.Rows.Item(i).Cells("Debit").Value - dgDisposalII.Rows.Item(i).Cells("Credit").Value
                        End If
                End Select

                Select Case dgDisposalII.Rows.Item(i).Cells("Fin_COA_Code").Tag
                    Case CurrentPLPreAcq
                        numOBSAmount = dgDisposalII.Rows.Item(i).Cells("Debit").Value - dgDisposalII.Rows.Item(i).Cells("Credit").Value
                End Select

                Select Case dgDisposalII.Rows.Item(i).Cells("Fin_COA_Code").Tag
                    Case gRetainedEarning
                        numCDispDRealised = dgDisposalII.Rows.Item(i).Cells("Debit").Value - dgDisposalII.Rows.Item(i).Cells("Credit").Value
                End Select

                Select Case dgDisposalII.Rows.Item(i).Cells("COA_LevelOne_Code").Value
                    Case 51, 52, 56
                    Case Else
                        numCDispDAmountII += (dgDisposalII.Rows.Item(i).Cells("Debit").Value - dgDisposalII.Rows.Item(i).Cells("Credit").Value) * numPercentage
                End Select

            Next

            ' Row 0 of this lookup supplies the code and description. If no record is found, the
            ' row is skipped even when the amount is nonzero.
            Dim dsRealised As DataSet = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")

            ' Example: disposal retained earnings -1000 and acquisition -800 give (-200) x 0.4 =
            ' -80, posted as a credit of 80.
            Dim numDRealised As Double = (numCDispDRealised - numCAcqDRealised) * numPercentage

            If numDRealised <> 0 And dsRealised.Tables(0).Rows.Count > 0 Then
                With dgResult
                    ' The row is appended to whatever dgResult already holds, since the grid is
                    ' not cleared here.
                    .Rows.Add(1)
                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = dsRealised.Tables(0).Rows(0).Item("COA_Code")
                        .Cells(1).Value = dsRealised.Tables(0).Rows(0).Item("Description")
                        .Cells(0).Tag = gRetainedEarning
                        .Cells(1).Tag = gRetainedEarning

                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""

                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""

                        ' Sign picks the column: positive amounts go to column 5 as a debit, and
                        ' negative amounts go to column 6 negated as a credit, so both columns
                        ' stay non-negative.
                        If numDRealised >= 0 Then
                            .Cells(5).Value = FormatNumber(numDRealised)
                            .Cells(6).Value = FormatNumber(0)
                        Else
                            .Cells(5).Value = FormatNumber(0)
                            .Cells(6).Value = FormatNumber(numDRealised * -1)
                        End If
                        'Added 21 Oct 2010 : For all the GL amount
                        .Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(txtCurRate.Text), FinmergeExRateDecimalFormat))
                        ' Columns 2 and 3 are columns 5 and 6 divided by the rate in column 4,
                        ' rounded to whole numbers. Columns 5 and 6 are then rounded too, so later
                        ' totals use whole-number values.
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)
                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0))
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0))
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), 0)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), 0)
                    End With
                End With
            End If


            Dim dsDisposalRealised As DataSet = pclsChartOfAccount.gf_RetrieveRecord(gDispRealised, "All")

            ' Example: investment 500, pre-acquisition P&L 200 and acquisition PL sum 300 give
            ' (500 + 200 - 300) x 0.4 = 160, posted as a debit.
            Dim numDDispRealised As Double = (numTotalInvestment + (numOBSAmount - numSumAcqII)) * numPercentage

            If numDDispRealised <> 0 And dsDisposalRealised.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = dsDisposalRealised.Tables(0).Rows(0).Item("COA_Code")
                        .Cells(1).Value = dsDisposalRealised.Tables(0).Rows(0).Item("Description")
                        .Cells(0).Tag = gDispRealised
                        .Cells(1).Tag = gDispRealised

                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""

                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""

                        If numDDispRealised >= 0 Then
                            .Cells(5).Value = FormatNumber(numDDispRealised)
                            .Cells(6).Value = FormatNumber(0)
                        Else
                            .Cells(5).Value = FormatNumber(0)
                            .Cells(6).Value = FormatNumber(numDDispRealised * -1)
                        End If
                        'Added 21 Oct 2010 : For all the GL amount
                        .Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(txtCurRate.Text), FinmergeExRateDecimalFormat))
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)
                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0))
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0))
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), 0)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), 0)
                    End With
                End With
            End If

            Dim dsExDiff As DataSet = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")

            ' The exchange difference from imported disposal balances is scaled by the same
            ' percentage as the other lines.
            Dim numDExDifff As Double = gf_GenerateExchange(cboEntity) * numPercentage

            If numDExDifff <> 0 And dsExDiff.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = dsExDiff.Tables(0).Rows(0).Item("COA_Code")
                        .Cells(1).Value = dsExDiff.Tables(0).Rows(0).Item("Description")
                        .Cells(0).Tag = gExDiff
                        .Cells(1).Tag = gExDiff

                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""

                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""

                        If numDExDifff >= 0 Then
                            .Cells(5).Value = FormatNumber(numDExDifff)
                            .Cells(6).Value = FormatNumber(0)
                        Else
                            .Cells(5).Value = FormatNumber(0)
                            .Cells(6).Value = FormatNumber(numDExDifff * -1)
                        End If
                        'Added 21 Oct 2010 : For all the GL amount
                        .Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(txtCurRate.Text), FinmergeExRateDecimalFormat))
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)
                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0))
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0))
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), 0)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), 0)
                    End With
                End With
            End If

            ' Start of the balancing figure: the disposal balance total minus the acquisition
            ' balance total, both already scaled.
            numAfterAmount = numCDispDAmountII - numCAcqDAmountII

            ' Every row currently in dgResult is included, among them any present before this
            ' call, so the final row balances the whole grid.
            For j As Integer = 0 To dgResult.Rows.Count - 1
                numSumDebit = numSumDebit + dgResult.Rows(j).Cells(5).Value
                numSumCredit = numSumCredit + dgResult.Rows(j).Cells(6).Value
            Next

            ' Example: 600 - 520 = 80, plus debits 160 minus credits 80, gives 160. That is posted
            ' below as a credit of 160.
            numAfterAmount = numAfterAmount + (numSumDebit - numSumCredit)

            'Add Minority Interest 1 Record in Result with the difference amount

            With dgResult
                .Rows.Add(1)

                With .Rows(.RowCount - 1)
                    ' The indexed Text reads a column of the row selected in cboMI, so a selection
                    ' is needed before this runs.
                    .Cells(0).Value = cboMI.Text("COA_Code")
                    .Cells(1).Value = cboMI.Text("Description")
                    .Cells(0).Tag = cboMI.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboMI.Text("Fin_COA_Code")

                    ' A positive balance is credited and anything else is debited, so a zero
                    ' balance still adds a row of zeros.
                    If numAfterAmount > 0 Then
                        .Cells(5).Value = FormatNumber(0)
                        .Cells(6).Value = FormatNumber(numAfterAmount)

                        ' The amount is read back from the formatted cell before rounding and
                        ' negated. In both branches it ends up as minus the absolute balancing
                        ' amount.
                        numMIForexAmt = CDbl(.Cells(6).Value) * -1
                    Else
                        .Cells(5).Value = FormatNumber(numAfterAmount * -1)
                        .Cells(6).Value = FormatNumber(0)

                        numMIForexAmt = CDbl(.Cells(5).Value) * -1
                    End If

                    'Added 21 Oct 2010 : For all the GL amount
                    .Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(txtCurRate.Text), FinmergeExRateDecimalFormat))
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value)
                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0))
                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0))

                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), 0)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), 0)

                End With

            End With

            intMICOACode = cboMI.Text("Fin_COA_Code")
            numMIRate = txtCurRate.Text

            ' The amount is divided by the rate while the forex figure is still unrounded. Only
            ' the forex figure is rounded afterwards.
            numMIAmt = numMIForexAmt / numMIRate

            numMIForexAmt = Math.Round(numMIForexAmt, 0)


            'This function will count for all the debit and credit amount
            'supposely at the end of the record debit and credit should be same amount
            numDebit.TextAlign = HorizontalAlignment.Right
            ' Totals are rebuilt from zero over every result row using the named Debit and Credit
            ' columns, so the two boxes can be compared for balance.
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0
            For i As Integer = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(i).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(i).Cells("Credit").Value)
            Next

            ' Totals are shown as whole numbers to match the rounded row amounts.
            numDebit.Text = FormatNumber(numDebit.Text, 0)
            numCredit.Text = FormatNumber(numCredit.Text, 0)

        Catch ex As Exception
            ' Failures anywhere in generation are passed to the shared error handler. Rows already
            ' added stay in dgResult and the ByRef outputs may be partly set.
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function
#End Region

#Region "Generate Exchange"
    ''' <summary>
    ''' Returns the net forex debit minus credit imported for the selected entity on the accounts
    ''' mapped to the exchange-difference code. It returns zero when the query returns no row.
    ''' </summary>
    Function gf_GenerateExchange(ByRef cboEntity As DrateTix.FMerge_LookUp) As Double
        Dim dsExchange As DataSet
        Dim dtExchange As DataTable
        Dim strSelectExchangeDiff As String
        Dim numDebit As Double = 0
        Dim numCredit As Double = 0

        ' The mapping table is joined on AccSource and filtered to the same company and entity, so
        ' only source accounts mapped to gExDiff are summed.
        strSelectExchangeDiff = "SELECT SUM(Trx_Disposal_TBImport.Forex_ImportDebit) as Debit, SUM(Trx_Disposal_TBImport.Forex_ImportCredit)  as Credit " & _
        "FROM  Trx_Disposal_TBImport WITH (NOLOCK) " & _
        "INNER JOIN Trx_COAMap ON Trx_Disposal_TBImport.AccSource=Trx_COAMap.AccSource " & _
        "Where Trx_Disposal_TBImport.Groupcode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
        "AND Trx_Disposal_TBImport.Entitycode='" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' " & _
        " AND Trx_COAMap.Groupcode='" & Replace(gCompanyCode, "'", "''") & "' " & _
        "AND Trx_COAMap.Entitycode='" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' " & _
        "AND Trx_COAMap.Fin_COA_Code='" & Replace(gExDiff, "'", "''") & "' "

        dsExchange = gf_ExecuteDataset(strSelectExchangeDiff)
        dtExchange = dsExchange.Tables(0)
        'Extract all the amount
        If dtExchange.Rows.Count > 0 Then
            ' SUM over no matching rows still yields one row holding NULLs, which is why each
            ' value is passed through IsDBNumberNull.
            numDebit = IsDBNumberNull(dtExchange.Rows.Item(0).Item("Debit"))
            numCredit = IsDBNumberNull(dtExchange.Rows.Item(0).Item("Credit"))
        End If

        dtExchange = Nothing

        ' A positive result means net debit. gf_Generate_Journal multiplies it by the percentage
        ' and posts it to the debit or credit column by sign.
        Return numDebit - numCredit

    End Function

#End Region

End Class
