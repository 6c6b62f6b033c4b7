' Appends journal rows to a grid for the remeasurement gain or loss on an investment before it
' becomes a subsidiary, then totals the grid's Debit and Credit columns. The constructor creates
' two helpers: one fills the three account lookups, the other fetches the retained-earnings
' account. Lookups must be filled first, because journal generation reads the code, description
' and Fin_COA_Code of each selected item. The first journal overload works out an ownership
' fraction, calls the second overload to append up to four rows, and sums every grid row into two
' text boxes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports DrateTix
''' <summary>
''' Inherits clsData, which requires the five overrides below; the form-specific work is done by the
''' overloads that follow them.
''' </summary>
Public Class clsReMeasureGainLossOthInvPreSubsi
    Inherits clsData
    ''' <summary>
    ''' Used only to fill the three account lookups shared with the related remeasurement screen.
    ''' </summary>
    Private pclsReMeasurementGainLossPreSubsi As clsReMeasurementGainLossPreSubsi
    ''' <summary>
    ''' Used only to look up the retained-earnings account, keyed by gRetainedEarning, for the
    ''' fourth journal row.
    ''' </summary>
    Private pclsChartOfAccount As clsCOA_LevelFour

#Region "New/Finalize"
    ''' <summary>
    ''' Both helpers are created here, so the other methods can use them without null checks.
    ''' </summary>
    Public Sub New()
        pclsReMeasurementGainLossPreSubsi = New clsReMeasurementGainLossPreSubsi()
        pclsChartOfAccount = New clsCOA_LevelFour()
    End Sub
#End Region

#Region "Inherit Functions"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "IntializeForm"
    ''' <summary>
    ''' Hands all three lookups to the shared helper in one call.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboOtherIncome As FMerge_LookUp, ByRef cboInvestmentAssociates As FMerge_LookUp, ByRef cboInvestmentSubsidiary As FMerge_LookUp) As Boolean
        Try
            pclsReMeasurementGainLossPreSubsi.gf_IntializeCommonLookUpForm(cboOtherIncome, cboInvestmentAssociates, cboInvestmentSubsidiary)
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Journal"
    ''' <summary>
    ''' Returns the ownership fraction through numPercentage, not as a percent; the row builder does
    ''' not receive it.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef numPercentage As Double, ByRef numTotalSharePurchase As FMerge_NumberBox, ByRef numTotalShareIssue As FMerge_NumberBox _
                                        , ByRef dgResult As FMerge_DataGridViewEntry _
                                        , ByRef numOthResultTotalRemeasurementCompany As FMerge_TextBox _
                                        , ByRef numOthRecognisedCompLvl As FMerge_NumberBox _
                                        , ByRef cboOthInvestmentSubsidiary As FMerge_LookUp _
                                        , ByRef numOthAdjRemeasurementBeforeOCIGrp As FMerge_NumberBox _
                                        , ByRef cboOthOtherIncome As FMerge_LookUp _
                                        , ByRef numOthResultOtherCI As FMerge_TextBox _
                                        , ByRef numDebit As FMerge_TextBox _
                                        , ByRef numCredit As FMerge_TextBox _
                                        ) As Boolean
        Try

            numPercentage = 0
            ' Purchased shares divided by issued shares, for example 300 / 1000 = 0.3; only the
            ' numerator goes through IsDBNumberNull, and the denominator text is converted
            ' implicitly because Option Strict is Off.
            numPercentage = IsDBNumberNull(numTotalSharePurchase.Text) / numTotalShareIssue.Text

            ' A negative result is made positive, so -300 / 1000 becomes 0.3.
            If numPercentage < 0 Then
                numPercentage = numPercentage * -1
            End If

            ' Rows are appended to the grid, which is not cleared first.
            gf_Generate_Journal(dgResult, numOthResultTotalRemeasurementCompany, numOthRecognisedCompLvl, cboOthInvestmentSubsidiary, numOthAdjRemeasurementBeforeOCIGrp, cboOthOtherIncome, numOthResultOtherCI)

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            ' The totals start from zero because the loop adds to the current text on each pass.
            numDebit.Text = 0
            numCredit.Text = 0

            Dim intLoop As Integer
            ' Every grid row is summed, including rows that were already there. Columns are read
            ' by the names Debit and Credit, while the builder writes cells by index. For example,
            ' rows with 600/0 and 0/600 give 600 and 600.
            For intLoop = 0 To dgResult.RowCount - 1

                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(intLoop).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(intLoop).Cells("Credit").Value)
            Next
            ' Passing False as the digits argument converts to 0, so the totals show no decimals.
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Appends one row for each non-zero input amount. The fourth row is added only together with
    ''' the third and posts the same amount on the opposite side. Amounts are placed in cells 5 and
    ''' 6 by sign; cell 4 holds a rate of 1, and cells 2 and 3 hold the amounts divided by that
    ''' rate.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry _
                                    , ByRef numOthResultTotalRemeasurementCompany As FMerge_TextBox _
                                    , ByRef numOthRecognisedCompLvl As FMerge_NumberBox _
                                    , ByRef cboOthInvestmentSubsidiary As FMerge_LookUp _
                                    , ByRef numOthAdjRemeasurementBeforeOCIGrp As FMerge_NumberBox _
                                    , ByRef cboOthOtherIncome As FMerge_LookUp _
                                    , ByRef numOthResultOtherCI As FMerge_TextBox _
                                    ) As Boolean
        Dim dsRetainedEarning As DataSet
        Dim dblAmount As Double


        Dim valuDgRow1 As DataGridViewRow
        Dim valuDgRow2 As DataGridViewRow
        Dim valuDgRow3 As DataGridViewRow
        Dim valuDgRow4 As DataGridViewRow

        Try

            dsRetainedEarning = New DataSet
            ' Fetched before any row is built, although only the fourth row uses it.
            dsRetainedEarning = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")

            dblAmount = 0
            ' Company-level remeasurement minus the amount already recognised. For example, 1000 -
            ' 400 = 600 goes to cell 5; 400 - 1000 = -600 puts 600 in cell 6.
            dblAmount = IsDBNumberNull(numOthResultTotalRemeasurementCompany.Text) - IsDBNumberNull(numOthRecognisedCompLvl.Text)
            If dblAmount <> 0 Then
                dgResult.Rows.Add(1)
                valuDgRow1 = dgResult.Rows(dgResult.RowCount - 1)
                With valuDgRow1
                    ' Both Tags carry the lookup's Fin_COA_Code, while the visible cells show its
                    ' code and description.
                    .Cells(0).Value = cboOthInvestmentSubsidiary.Text("COA_Code")
                    .Cells(1).Value = cboOthInvestmentSubsidiary.Text("Description")
                    .Cells(0).Tag = cboOthInvestmentSubsidiary.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOthInvestmentSubsidiary.Text("Fin_COA_Code")

                    If dblAmount > 0 Then
                        ' Passing True as the digits argument converts to -1, so the regional
                        ' default number of decimals is used before rounding.
                        .Cells(5).Value = FormatNumber(dblAmount, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(dblAmount * -1, True)
                    End If
                    ' With a rate of 1, the string division below reproduces cells 5 and 6, for
                    ' example "1,234.56" / "1.00" = 1234.56.
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                    ' Math.Round uses round-half-to-even, so 2.5 becomes 2 and 3.5 becomes 4; the
                    ' result is formatted with no decimals.
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)

                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            dblAmount = 0
            ' The sign rule is the reverse of the first row: a positive group adjustment goes to
            ' cell 6 and a negative one to cell 5.
            dblAmount = IsDBNumberNull(numOthAdjRemeasurementBeforeOCIGrp.Text)
            If dblAmount <> 0 Then
                dgResult.Rows.Add(1)
                valuDgRow2 = dgResult.Rows(dgResult.RowCount - 1)
                With valuDgRow2
                    .Cells(0).Value = cboOthOtherIncome.Text("COA_Code")
                    .Cells(1).Value = cboOthOtherIncome.Text("Description")
                    .Cells(0).Tag = cboOthOtherIncome.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOthOtherIncome.Text("Fin_COA_Code")

                    If dblAmount > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(dblAmount, True)
                    Else
                        .Cells(5).Value = FormatNumber(dblAmount * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)


                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)

                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            dblAmount = 0
            ' The other-comprehensive-income amount produces a pair of rows, this other-income row
            ' and a retained-earnings row, or no rows when it is zero.
            dblAmount = IsDBNumberNull(numOthResultOtherCI.Text)
            If dblAmount <> 0 Then
                dgResult.Rows.Add(1)
                valuDgRow3 = dgResult.Rows(dgResult.RowCount - 1)
                With valuDgRow3
                    .Cells(0).Value = cboOthOtherIncome.Text("COA_Code")
                    .Cells(1).Value = cboOthOtherIncome.Text("Description")
                    .Cells(0).Tag = cboOthOtherIncome.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOthOtherIncome.Text("Fin_COA_Code")

                    ' As with the second row, a positive amount goes to cell 6.
                    If dblAmount > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(dblAmount, True)
                    Else
                        .Cells(5).Value = FormatNumber(dblAmount * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)

                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With

                ' Posts the same amount as the third row in the opposite cells, so the pair nets
                ' to zero. For example, 250 gives 0/250 above and 250/0 here.
                dgResult.Rows.Add(1)
                valuDgRow4 = dgResult.Rows(dgResult.RowCount - 1)
                With valuDgRow4
                    ' If the lookup returns no table or no rows, code and description stay empty,
                    ' but the Tags below are still set.
                    If dsRetainedEarning.Tables.Count > 0 Then
                        If dsRetainedEarning.Tables(0).Rows.Count > 0 Then
                            .Cells(0).Value = dsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            .Cells(1).Value = dsRetainedEarning.Tables(0).Rows(0)("Description")
                        End If
                    End If

                    ' The Tag uses gRetainedEarning directly rather than a value read from the
                    ' retrieved record.
                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning

                    If dblAmount > 0 Then
                        .Cells(5).Value = FormatNumber(dblAmount, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(dblAmount * -1, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)

                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

        Catch ex As Exception

        End Try

    End Function
#End Region

End Class
