' Builds a consolidation journal in a result grid for a piecemeal disposal of a minority interest
' and sets up the goodwill lookup the form uses. gf_Generate_JournalDips works out a holding
' percentage, then scales the acquisition grid rows and the third disposal grid rows by it. It
' adds summary rows for accumulated amounts, an optional goodwill impairment row and a balancing
' minority interest row. It then hands totals and minority interest figures back through ByRef
' arguments. The private gf_RetrieveRecord supplies the account level code that splits acquisition
' rows. The pclsChartOfAccount field supplies the account rows for the summary entries.
Imports System.Windows.Forms
Imports DrateTix
Public Class clsWPiecemealMinorityInterestDisposal
    Inherits clsWPiecemealDisposalGainLoss
#Region "Class Variable"
    ''' <summary>
    ''' One chart-of-accounts helper per instance, reused for every summary-row lookup (retained
    ''' earnings, pre-acquisition and realised disposal accounts) in each journal generation.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour
#End Region

#Region "Initialisation & Closing"
    ''' <summary>
    ''' Points the goodwill lookup at ListCOA rows for the current company whose level-one code is
    ''' 10, showing Description. Returns True once configured; any exception is swallowed and leaves
    ''' the result False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGoodWill As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboGoodWill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                ' The company code is embedded with single quotes doubled so that a quote in the
                ' code cannot end the SQL literal early.
                .WhereClause = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code IN (10)"
                .ReturnValue = "Description"
            End With
            gf_IntializeForm = True

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgResult from scratch on every call and writes results back through ByRef
    ''' arguments: numPercentage, intMICOACode, numMIAmt, numMIRate, numMIForexAmt and the two total
    ''' text boxes. Each posted row keeps the same layout: a net positive amount goes in cell 6, a
    ''' net negative amount's magnitude goes in cell 5, cell 4 holds the rate, and cells 2 and 3 are
    ''' cells 5 and 6 divided by that rate. Any exception jumps to the shared error handler, leaving
    ''' whatever rows were already added in dgResult.
    ''' </summary>
    Public Function gf_Generate_JournalDips(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboMinorityInterest As DrateTix.FMerge_LookUp, ByRef numTotalShareIssue As FMerge_NumberBox, ByRef numTotalSharePurchase As FMerge_NumberBox, ByRef numRate As FMerge_NumberBox, ByRef numDebit As FMerge_TextBox, ByRef numCredit As FMerge_TextBox, ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, ByRef dgDisposalIII As DrateTix.FMerge_DataGridViewEntry, ByRef numPercentage As Double, ByRef intMICOACode As Integer, ByRef numMIAmt As Double, ByRef numMIRate As Double, ByRef numMIForexAmt As Double, ByRef sFormName As String, ByRef cboOtherGoodwill As FMerge_LookUp, ByRef numGoodwillImpairmentAmt As FMerge_NumberBox) As Boolean
        Try

            ' numIS and numPL are overwritten for each acquisition row, while numRE, numPLPre and
            ' numTempGainLoss accumulate across all rows and are posted once after the loop.
            Dim numIS, numPL, numPLPre, numRE, numTempGainLoss, numMIPct, numMIBalanceSheet As Double
            Dim dsCOA As DataSet


            numIS = 0
            numPL = 0
            numRE = 0
            numPLPre = 0
            numTempGainLoss = 0
            numMIPct = 0
            numMIBalanceSheet = 0

            'Calculate Percentage of Share Holding
            If cboPercentageShareHolding.Text <> "" Then
                ' A non-negative entry in the percentage combo is read as a whole percent, so "25"
                ' becomes 0.25. A negative entry falls back to the share-count ratio.
                If CDbl(cboPercentageShareHolding.Text) >= 0 Then
                    numPercentage = CDbl((cboPercentageShareHolding.Text)) / 100
                Else
                    numPercentage = CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)
                End If
            Else
                ' With an empty combo the ratio of purchased to issued shares is used: 300
                ' purchased of 1200 issued gives 0.25. This is Double division, so a zero issue
                ' total yields Infinity or NaN rather than raising an error.
                numPercentage = CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)
            End If

            ' Forces the percentage positive, so a negative share count or ratio still scales
            ' amounts in their original debit/credit direction.
            If numPercentage < 0 Then
                numPercentage = numPercentage * -1
            End If

            'Retrieve Minority Interest Carrying Amount base on Percentage
            dgResult.Rows.Clear()
            ' Each acquisition row's net amount (Debit minus Credit, times the percentage) becomes
            ' one result row for level-one code 50. For codes 51 and 52 it is only accumulated. A
            ' row whose scaled amount is exactly zero adds nothing.
            With dgAcquisition
                For intCtr As Integer = 0 To .Rows.Count - 1
                    Select Case .Rows(intCtr).Cells.Item("COA_LevelOne_Code").Value
                        Case 50 ' Balance Sheet Account
                            ' Calls this class's private gf_RetrieveRecord, not the chart
                            ' helper's. Both branches build the same row shape; the account's
                            ' level code only decides whether numIS or numPL carries the amount.
                            If gf_RetrieveRecord(.Rows(intCtr).Cells("Fin_COA_Code").Tag) = 50 Then
                                ' Example: Debit 1000, Credit 400 at 0.3 gives numIS = 180, which
                                ' lands in cell 6 with 0 in cell 5.
                                numIS = (.Rows(intCtr).Cells.Item("Debit").Value - .Rows(intCtr).Cells.Item("Credit").Value) * numPercentage
                                If numIS <> 0 Then
                                    dgResult.Rows.Add(1)
                                    With dgResult.Rows.Item(dgResult.RowCount - 1)
                                        ' The source row is named explicitly because the inner
                                        ' With now refers to the new dgResult row, not to
                                        ' dgAcquisition.
                                        .Cells.Item(0).Value = dgAcquisition.Rows(intCtr).Cells.Item("Fin_COA_Code").Value
                                        .Cells.Item(1).Value = dgAcquisition.Rows(intCtr).Cells.Item("Description").Value
                                        .Cells.Item(0).Tag = dgAcquisition.Rows(intCtr).Cells.Item("Fin_COA_Code").Tag
                                        .Cells.Item(1).Tag = dgAcquisition.Rows(intCtr).Cells.Item("Fin_COA_Code").Tag
                                        .Cells.Item(7).Value = dgAcquisition.Rows(intCtr).Cells.Item("Type").Value
                                        .Cells.Item(7).Tag = dgAcquisition.Rows(intCtr).Cells.Item("Type").Value
                                        .Cells.Item(8).Value = dgAcquisition.Rows(intCtr).Cells.Item("COA_LevelOne_Code").Value
                                        .Cells.Item(8).Tag = dgAcquisition.Rows(intCtr).Cells.Item("COA_LevelOne_Code").Value
                                        If numIS > 0 Then
                                            .Cells.Item(5).Value = FormatNumber(0)
                                            .Cells.Item(6).Value = FormatNumber(numIS)
                                        Else
                                            .Cells.Item(5).Value = FormatNumber((numIS * -1))
                                            .Cells.Item(6).Value = FormatNumber(0)
                                        End If

                                        ' Cell 4 is the rate formatted to the exchange-rate
                                        ' decimal format, and cells 2 and 3 divide by it. A zero
                                        ' rate therefore makes those divisions fail and sends
                                        ' control to the error handler.
                                        .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))

                                        ' Cells 2 and 3 are derived from the unrounded cells 5 and
                                        ' 6 and only then rounded. Continuing the example at rate
                                        ' 2, cell 3 becomes 90 and cell 2 becomes 0.
                                        .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                                        .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))

                                        .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                                        .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))

                                        ' Cells 5 and 6 are rounded to whole units last. The later
                                        ' totals and the balancing row are all built from these
                                        ' rounded values.
                                        .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                                        .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)

                                    End With
                                End If
                            Else
                                numPL = (.Rows(intCtr).Cells.Item("Debit").Value - .Rows(intCtr).Cells.Item("Credit").Value) * numPercentage
                                If numPL <> 0 Then
                                    dgResult.Rows.Add(1)
                                    With dgResult.Rows.Item(dgResult.RowCount - 1)
                                        .Cells.Item(0).Value = dgAcquisition.Rows(intCtr).Cells.Item("Fin_COA_Code").Value
                                        .Cells.Item(1).Value = dgAcquisition.Rows(intCtr).Cells.Item("Description").Value
                                        .Cells.Item(0).Tag = dgAcquisition.Rows(intCtr).Cells.Item("Fin_COA_Code").Tag
                                        .Cells.Item(1).Tag = dgAcquisition.Rows(intCtr).Cells.Item("Fin_COA_Code").Tag
                                        .Cells.Item(7).Value = dgAcquisition.Rows(intCtr).Cells.Item("Type").Value
                                        .Cells.Item(7).Tag = dgAcquisition.Rows(intCtr).Cells.Item("Type").Value
                                        .Cells.Item(8).Value = dgAcquisition.Rows(intCtr).Cells.Item("COA_LevelOne_Code").Value
                                        .Cells.Item(8).Tag = dgAcquisition.Rows(intCtr).Cells.Item("COA_LevelOne_Code").Value
                                        If numPL > 0 Then
                                            .Cells.Item(5).Value = FormatNumber(0)
                                            .Cells.Item(6).Value = FormatNumber(numPL)
                                        Else
                                            .Cells.Item(5).Value = FormatNumber((numPL * -1))
                                            .Cells.Item(6).Value = FormatNumber(0)
                                        End If
                                        .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                                        .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                                        .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                                        .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                                        .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                                        .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                                        .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                                    End With
                                End If
                            End If

                        Case 51 'Profit Loss Current Year
                            ' Level-one 51 amounts are gathered into numRE rather than posted per
                            ' account, and later become a single retained-earnings row.
                            numRE += (.Rows(intCtr).Cells.Item("Debit").Value - .Rows(intCtr).Cells.Item("Credit").Value) * numPercentage
                        Case 52 ' Profit Loss Pre-Acquisition
                            ' Level-one 52 amounts are gathered into numPLPre and later posted as
                            ' a single row against the CurrentPLPreAcq account.
                            numPLPre += (.Rows(intCtr).Cells.Item("Debit").Value - .Rows(intCtr).Cells.Item("Credit").Value) * numPercentage
                    End Select

                    'New Amendment 27 Feb 2008
                    Select Case .Rows.Item(intCtr).Cells("Type").Value
                        ' Rows typed "PL" are routed by the calling form's name. For
                        ' W_PiecemealMinorityInterestDisposal they add to numRE unless their
                        ' level-one code is 52. For any other form they add to numTempGainLoss,
                        ' which is posted only for W_PiecemealMIDisposalChangeStatus.
                        Case "PL"
                            If sFormName = "W_PiecemealMinorityInterestDisposal" Then
                                If .Rows.Item(intCtr).Cells("COA_LevelOne_Code").Value <> 52 Then
                                    numRE += (.Rows(intCtr).Cells.Item("Debit").Value - .Rows(intCtr).Cells.Item("Credit").Value) * numPercentage
                                End If
                            Else
                                numTempGainLoss += ((.Rows(intCtr).Cells.Item("Debit").Value - .Rows(intCtr).Cells.Item("Credit").Value) * numPercentage)
                            End If

                    End Select
                Next

                'Calculate Minority Interest 
                If numRE <> 0 Then
                    ' Takes the first row returned for gRetainedEarning; if the lookup returns no
                    ' rows, indexing Rows(0) throws and the outer Catch ends the run.
                    dsCOA = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
                    dgResult.Rows.Add(1)
                    With dgResult.Rows.Item(dgResult.RowCount - 1)

                        .Cells.Item(0).Value = dsCOA.Tables(0).Rows(0).Item("COA_Code")
                        .Cells.Item(1).Value = dsCOA.Tables(0).Rows(0).Item("Description")
                        .Cells.Item(0).Tag = gRetainedEarning
                        .Cells.Item(1).Tag = gRetainedEarning
                        ' Cells 5 and 6 hold raw numbers here and are formatted only after cells 2
                        ' and 3 have been divided out of them.
                        If numRE > 0 Then
                            .Cells.Item(5).Value = 0
                            .Cells.Item(6).Value = numRE
                        Else
                            .Cells.Item(5).Value = numRE * -1
                            .Cells.Item(6).Value = 0
                        End If
                        .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                        .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                        .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                        .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                        .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                        .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                        .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                    End With

                End If

                If numPLPre <> 0 Then
                    ' Same pattern as the retained-earnings row, with the code and description
                    ' taken from the CurrentPLPreAcq account record.
                    dsCOA = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")
                    dgResult.Rows.Add(1)
                    With dgResult.Rows.Item(dgResult.RowCount - 1)

                        .Cells.Item(0).Value = dsCOA.Tables(0).Rows(0).Item("COA_Code")
                        .Cells.Item(1).Value = dsCOA.Tables(0).Rows(0).Item("Description")
                        .Cells.Item(0).Tag = CurrentPLPreAcq
                        .Cells.Item(1).Tag = CurrentPLPreAcq

                        If numPLPre > 0 Then
                            .Cells.Item(5).Value = 0
                            .Cells.Item(6).Value = numPLPre
                        Else
                            .Cells.Item(5).Value = numPLPre * -1
                            .Cells.Item(6).Value = 0
                        End If
                        .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                        .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                        .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                        .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                        .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                        .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                        .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                    End With

                End If

                'New Amendment 27 Feb 2008
                If sFormName = "W_PiecemealMIDisposalChangeStatus" Then
                    ' numTempGainLoss is only non-zero when the form name was not
                    ' W_PiecemealMinorityInterestDisposal. It is posted against gDispRealised only
                    ' for the change-status form, so other form names drop it.
                    If numTempGainLoss <> 0 Then
                        dsCOA = pclsChartOfAccount.gf_RetrieveRecord(gDispRealised, "All")
                        dgResult.Rows.Add(1)
                        With dgResult.Rows.Item(dgResult.RowCount - 1)

                            .Cells.Item(0).Value = dsCOA.Tables(0).Rows(0).Item("COA_Code")
                            .Cells.Item(1).Value = dsCOA.Tables(0).Rows(0).Item("Description")
                            .Cells.Item(0).Tag = gDispRealised
                            .Cells.Item(1).Tag = gDispRealised
                            If numTempGainLoss > 0 Then
                                .Cells.Item(5).Value = 0
                                .Cells.Item(6).Value = numTempGainLoss
                            Else
                                .Cells.Item(5).Value = numTempGainLoss * -1
                                .Cells.Item(6).Value = 0
                            End If
                            .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))
                            .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                            .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                            .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                            .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                            .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                            .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                        End With

                    End If
                End If


            End With

            'Calculate Change in Retained Earning
            With dgDisposalIII
                ' Processes the third disposal grid independently of the acquisition grid, but
                ' with the same percentage and the same row layout.
                For intCtr As Integer = 0 To .Rows.Count - 1
                    ' The net amount is rounded to whole units before both the zero test and the
                    ' scaling. A row netting 0.4 is skipped, and one netting 1000.4 at 0.25
                    ' becomes 1000 × 0.25 = 250.
                    If System.Math.Round(.Rows.Item(intCtr).Cells("Debit").Value - .Rows.Item(intCtr).Cells("Credit").Value, 0) = 0 Then
                        Continue For
                    End If
                    numMIPct = System.Math.Round(.Rows.Item(intCtr).Cells("Debit").Value - .Rows.Item(intCtr).Cells("Credit").Value, 0) * numPercentage
                    If numMIPct <> 0 Then
                        dgResult.Rows.Add(1)
                        With dgResult.Rows.Item(dgResult.RowCount - 1)
                            .Cells.Item(0).Value = dgDisposalIII.Rows.Item(intCtr).Cells.Item("Fin_COA_Code").Value
                            .Cells.Item(1).Value = dgDisposalIII.Rows.Item(intCtr).Cells.Item("Description").Value
                            .Cells.Item(0).Tag = dgDisposalIII.Rows.Item(intCtr).Cells.Item("Fin_COA_Code").Tag
                            .Cells.Item(1).Tag = dgDisposalIII.Rows.Item(intCtr).Cells.Item("Fin_COA_Code").Tag
                            .Cells.Item(7).Value = dgDisposalIII.Rows.Item(intCtr).Cells.Item("Type").Value
                            .Cells.Item(7).Tag = dgDisposalIII.Rows.Item(intCtr).Cells.Item("Type").Value
                            .Cells.Item(8).Value = dgDisposalIII.Rows.Item(intCtr).Cells.Item("COA_LevelOne_Code").Value
                            .Cells.Item(8).Tag = dgDisposalIII.Rows.Item(intCtr).Cells.Item("COA_LevelOne_Code").Value
                            If numMIPct > 0 Then
                                .Cells.Item(5).Value = FormatNumber(0)
                                .Cells.Item(6).Value = FormatNumber(numMIPct)
                            Else
                                .Cells.Item(5).Value = FormatNumber((numMIPct * -1))
                                .Cells.Item(6).Value = FormatNumber(0)
                            End If

                            .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))

                            .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                            .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                            .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                            .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                            .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                            .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                        End With
                    End If
                Next
            End With

            ' Adds a goodwill impairment row only when IsDBNumberNull of the impairment box is
            ' non-zero. The account comes from the other-goodwill lookup's current selection.
            If IsDBNumberNull(numGoodwillImpairmentAmt.Text) <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows.Item(dgResult.RowCount - 1)
                    .Cells.Item(0).Value = cboOtherGoodwill.Text("COA_Code")
                    .Cells.Item(1).Value = cboOtherGoodwill.Text("Description")
                    .Cells.Item(0).Tag = cboOtherGoodwill.Text("Fin_COA_Code")
                    .Cells.Item(1).Tag = cboOtherGoodwill.Text("Fin_COA_Code")
                    ' This row uses the opposite side from the scaled rows: a positive impairment
                    ' goes to cell 5 and a negative one's magnitude to cell 6.
                    If IsDBNumberNull(numGoodwillImpairmentAmt.Text) > 0 Then
                        .Cells.Item(5).Value = FormatNumber(numGoodwillImpairmentAmt.Text, False)
                        .Cells.Item(6).Value = FormatNumber(0)
                    Else
                        .Cells.Item(5).Value = FormatNumber(0)
                        .Cells.Item(6).Value = FormatNumber(IsDBNumberNull(numGoodwillImpairmentAmt.Text) * -1, False)
                    End If
                    ' The rate is fixed at 1, so cells 2 and 3 equal cells 5 and 6 for this row.
                    .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(1), FinmergeExRateDecimalFormat))

                    .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                    .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                    .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                    .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                    .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                    .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                End With
            End If


            ' Balances the journal: numTotalMI is the sum of cell 5 minus cell 6 over every row so
            ' far. The minority interest row takes its opposite so that both columns total the
            ' same.
            With dgResult
                Dim numTotalMI As Double
                For intCtr As Integer = 0 To .Rows.Count - 1
                    ' Example: if the rows total 700 in cell 5 and 500 in cell 6, numTotalMI is
                    ' 200. The balancing row then puts 200 in cell 6, making both columns 700.
                    numTotalMI += CDbl(.Rows.Item(intCtr).Cells(5).Value) - CDbl(.Rows.Item(intCtr).Cells(6).Value)
                Next

                ' When the rows already balance, no minority interest row is added and
                ' numMIForexAmt keeps the value the caller passed in.
                If numTotalMI <> 0 Then
                    dgResult.Rows.Add(1)
                    With dgResult.Rows.Item(dgResult.RowCount - 1)
                        .Cells.Item(0).Value = cboMinorityInterest.Text("COA_Code")
                        .Cells.Item(1).Value = cboMinorityInterest.Text("Description")
                        .Cells.Item(0).Tag = cboMinorityInterest.Text("Fin_COA_Code")
                        .Cells.Item(1).Tag = cboMinorityInterest.Text("Fin_COA_Code")

                        If numTotalMI > 0 Then
                            .Cells.Item(5).Value = FormatNumber(0)
                            .Cells.Item(6).Value = FormatNumber(numTotalMI)
                            ' numMIForexAmt is signed the other way from the grid: a credit-side
                            ' 200 is returned as -200, while a cell 5 amount is returned as
                            ' positive. It is read before cells 5 and 6 are rounded below.
                            numMIForexAmt = CDbl(dgResult.Rows(dgResult.RowCount - 1).Cells(6).Value) * -1
                        Else
                            .Cells.Item(5).Value = FormatNumber((numTotalMI * -1))
                            .Cells.Item(6).Value = FormatNumber(0)
                            numMIForexAmt = dgResult.Rows(dgResult.RowCount - 1).Cells(5).Value
                        End If
                        .Cells.Item(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(numRate.Text), FinmergeExRateDecimalFormat))

                        .Cells.Item(2).Value = FormatNumber((.Cells.Item(5).Value / .Cells.Item(4).Value))
                        .Cells.Item(3).Value = FormatNumber((.Cells.Item(6).Value / .Cells.Item(4).Value))
                        .Cells.Item(2).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(2).Value), 0))
                        .Cells.Item(3).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(3).Value), 0))
                        .Cells.Item(5).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(5).Value), 0), False)
                        .Cells.Item(6).Value = FormatNumber(System.Math.Round(CDbl(.Cells.Item(6).Value), 0), False)
                    End With

                End If

                ' These are set even when no balancing row was added, taking the lookup's current
                ' account and the entered rate.
                intMICOACode = cboMinorityInterest.Text("Fin_COA_Code")
                numMIRate = CDbl(numRate.Text)

                ' Converts the minority interest amount back by the rate: -200 at rate 2 gives
                ' numMIAmt = -100. A zero rate gives a non-finite Double here rather than an
                ' error.
                numMIAmt = numMIForexAmt / CDbl(numRate.Text)

                numDebit.TextAlign = HorizontalAlignment.Right
                numCredit.TextAlign = HorizontalAlignment.Right
                ' Both totals restart at zero and are summed over every result row, including the
                ' balancing row. They are then formatted for display.
                numDebit.Text = 0
                numCredit.Text = 0
                For intCtr As Integer = 0 To dgResult.RowCount - 1
                    numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(intCtr).Cells("Debit").Value)
                    numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(intCtr).Cells("Credit").Value)
                Next
                numDebit.Text = FormatNumber(numDebit.Text, False)
                numCredit.Text = FormatNumber(numCredit.Text, False)
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function

    ''' <summary>
    ''' Looks up the COA_Level_Code for one Fin_COA_Code in the current company by joining the four
    ''' chart-of-accounts levels. Returns 0 when nothing matches or the query throws, so such
    ''' accounts take the non-50 branch in the caller.
    ''' </summary>
    Private Function gf_RetrieveRecord(ByRef sFinCOACode As String) As Integer
        Dim sSql As String
        Dim dsList As DataSet

        Try
            'For Journal Postting
            gf_RetrieveRecord = 0

            ' Both the company code and the account code have single quotes doubled before being
            ' placed in the SQL string.
            sSql = "SELECT COA_Level_Code " & _
                    "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                        "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                        "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code" & _
                    " WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "'"

            dsList = clsConnection.gf_ExecuteDataset(sSql)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used; further matches are ignored.
                            gf_RetrieveRecord = .Rows(0).Item("COA_Level_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = 0
        End Try
    End Function


#End Region

End Class
