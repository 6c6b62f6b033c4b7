' Turns the inputs of the goodwill and noncontrolling-interest screen into report rows.
' GenerateReport reads the selected transaction type code, several number boxes, two radio buttons
' and up to seven result grids, then writes rows into the class's DataTables. It makes two passes
' over the same type code. The first Select chooses a base amount, a current amount and a caption.
' The second Select builds that type's rows from those strings and from the grid rows. Every table
' is cleared first, so afterwards at most one table holds rows, and any exception is rethrown
' unchanged.
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' The controls are passed ByRef, but the method only reads their Text, Checked and row cells
    ''' and never reassigns any of them. Its only output is the set of class DataTables it clears
    ''' and refills. Callers must therefore read those tables after this method returns, not before.
    ''' </summary>
    Public Sub GenerateReport(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry _
                          , ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry _
                          , ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry _
                          , ByRef cboType As DrateTix.FMerge_LookUp _
                          , ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp _
                          , ByRef cboPercentageInv As DrateTix.FMerge_LookUp _
                          , ByRef txtlocalInvestment As DrateTix.FMerge_NumberBox _
                          , ByRef txtGoodwill As DrateTix.FMerge_NumberBox _
                          , ByRef txtMI As DrateTix.FMerge_NumberBox _
                          , ByRef rbtnOptionOne As System.Windows.Forms.RadioButton _
                          , ByRef rbtnOptionTwo As System.Windows.Forms.RadioButton _
                          , ByRef txtGoodwillArising As DrateTix.FMerge_NumberBox _
                          , ByRef txtMIMeasuredFairValue As DrateTix.FMerge_NumberBox _
                          , ByRef txtMIEx As DrateTix.FMerge_NumberBox _
                          , ByRef txtEx As DrateTix.FMerge_NumberBox _
                          , ByRef txtInvAss As DrateTix.FMerge_NumberBox _
                          , ByRef txtPieAcqNetAmount As DrateTix.FMerge_NumberBox _
                          , ByRef txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox _
                          , ByRef txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox _
                          , ByRef txtPiecemealDisposalCompany As DrateTix.FMerge_NumberBox _
                          , ByRef txtPiecemealDisposalGroup As DrateTix.FMerge_TextBox _
                          , ByRef dgResult5 As DrateTix.FMerge_DataGridViewEntry _
                          , ByRef dgResult6 As DrateTix.FMerge_DataGridViewEntry _
                          , ByRef numPMDispGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox _
                          , ByRef txtResult5MI As DrateTix.FMerge_NumberBox _
                          , ByRef dgResult8 As DrateTix.FMerge_DataGridViewEntry _
                          , ByRef txtResult5Percentage As DrateTix.FMerge_NumberBox _
                          , ByRef txtResult5Compute As DrateTix.FMerge_NumberBox _
                          , ByRef txtResult5Rate As DrateTix.FMerge_NumberBox _
                          , ByRef numWriteOff As DrateTix.FMerge_NumberBox _
                          , ByRef numReserve As DrateTix.FMerge_NumberBox _
                          , ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox _
                          , ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp _
                          , ByRef numWriteOffTax As DrateTix.FMerge_NumberBox _
                          , ByRef cboReserveOCISub As DrateTix.FMerge_LookUp _
                          , ByRef numReserveTax As DrateTix.FMerge_NumberBox _
                          , ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp _
                          , ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox _
                          )
        ' The Catch only rethrows, so any error reaches the caller with its original stack trace.
        ' Rows added before the error stay in their table, which is left partly filled.
        Try
            ' An empty string in strBaseAmt or strCurrBaseAmt means "write no row". The second
            ' Select tests each one against "" before adding the opening or closing summary row.
            Dim strBaseAmt As String = ""
            ' The caption becomes the FinCOACode label of the closing summary row. That is the row
            ' whose Amount comes from strCurrBaseAmt.
            Dim strCurrBaseAmtCaption As String = "" : Dim strCurrBaseAmt As String = ""
            Dim dblPercentage As Double = 0 : Dim dblMIPercentage As Double = 0
            Dim strTransType As String = ""
            Dim newRow As DataRow


            ' Clearing all eight tables on every call means a type that was selected earlier
            ' cannot leave stale rows behind. It also means a type that fills none of the tables
            ' leaves them all empty.
            dtGW.Rows.Clear()
            dtGW2.Rows.Clear()
            dtGW3.Rows.Clear()
            dtGW4.Rows.Clear()
            dtGW5.Rows.Clear()
            dtGW8.Rows.Clear()
            dtPiecemealGW.Rows.Clear()
            dtGW10.Rows.Clear()


            ' The shareholding percentage is read once and written into the Percentage column of
            ' almost every grid-derived row below. Summary rows leave that column blank instead.
            dblPercentage = IsDBNumberNull(cboPercentageShareHolding.Text)

            dblMIPercentage = IsDBNumberNull(cboPercentageInv.Text)

            ' The lookup's "code" text drives both Select blocks. A code that neither block names
            ' produces no rows at all.
            strTransType = cboType.Text("code")

            ' The first pass only picks strings. It chooses which box supplies the base amount,
            ' which supplies the current amount, and which caption labels the current amount.
            ' W_PiecemealAssociatedDisposal is not listed here, so for that type all three strings
            ' stay empty.
            Select Case strTransType
                ' These four acquisition and associate types share one shape. The local investment
                ' box is the base amount, and the goodwill box is the current amount captioned
                ' "Goodwill".
                Case "W_AcquisitionGoodwill", "W_AssociatedGoodwill", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
                    strBaseAmt = txtlocalInvestment.Text
                    strCurrBaseAmt = txtGoodwill.Text
                    strCurrBaseAmtCaption = "Goodwill"


                ' The piecemeal acquisition type always takes its base from the local investment
                ' box. Its current amount depends on which radio button is checked.
                Case "W_PiecemealAcquisitionGoodwill"
                    strBaseAmt = txtlocalInvestment.Text

                    ' With option one, the plain goodwill figure becomes the closing row under the
                    ' caption "Goodwill".
                    If rbtnOptionOne.Checked = True Then
                        strCurrBaseAmt = txtGoodwill.Text
                        strCurrBaseAmtCaption = "Goodwill"
                    End If

                    ' With option two, the goodwill arising box replaces it and the caption
                    ' changes. If both buttons read Checked, this block runs last and its values
                    ' win. If neither is checked, strCurrBaseAmt stays "" and no closing row is
                    ' written.
                    If rbtnOptionTwo.Checked = True Then
                        strCurrBaseAmt = txtGoodwillArising.Text
                        strCurrBaseAmtCaption = "Goodwill attributable to equity acquired from NCI"

                    End If


                ' For the minority interest computation the two options change both amounts.
                Case "W_ComputationMinorityInterest"

                    ' Option one clears the base, so no opening row is written. Only the NCI
                    ' figure from txtMI appears, as the closing row.
                    If rbtnOptionOne.Checked = True Then
                        strBaseAmt = ""
                        strCurrBaseAmt = txtMI.Text
                        strCurrBaseAmtCaption = "Noncontrolling Interest"
                    End If

                    ' Option two uses the NCI fair value as the base and goodwill as the closing
                    ' amount. The second Select labels this opening row "Noncontrolling Interest".
                    If rbtnOptionTwo.Checked = True Then
                        strBaseAmt = txtMIMeasuredFairValue.Text
                        strCurrBaseAmt = txtGoodwill.Text
                        strCurrBaseAmtCaption = "Goodwill"
                    End If

                ' The profit-and-loss NCI type has no base. Its closing amount comes from
                ' txtResult5MI and is used as raw text later, without numeric formatting.
                Case "W_ComputationMinorityInterestPL"
                    strBaseAmt = ""
                    strCurrBaseAmt = txtResult5MI.Text
                    strCurrBaseAmtCaption = "Noncontrolling Interest"

                ' The four disposal and P&L-for-piecemeal types all close on the txtMI figure and
                ' have no opening row.
                Case "W_MinorityInterestDisposal", "W_PiecemealMinorityInterestDisposal", "W_ComputationMIPnLForPMAcqTB", "W_PiecemealMIDisposalChangeStatus"
                    strBaseAmt = ""
                    strCurrBaseAmt = txtMI.Text
                    strCurrBaseAmtCaption = "Noncontrolling Interest"

                ' The two exchange reserve types close on the txtMIEx figure instead of txtMI.
                Case "W_MinorityInterestForexExchangeReserve", "W_ComputationMIExchangeReservePMAcqTB"
                    strBaseAmt = ""
                    strCurrBaseAmt = txtMIEx.Text
                    strCurrBaseAmtCaption = "Noncontrolling Interest"

            End Select

            ' The second pass builds rows. Its Header, or RowNo for the associated disposal type,
            ' numbers the sections of each table in the order rows are added. The opening summary
            ' row is "1", grid rows are "2" or "3", and closing rows follow.
            Select Case strTransType
                ' W_ComputationMinorityInterest shares dtGW and this layout with the acquisition
                ' types. Only the opening row's label differs, and whether that row exists depends
                ' on the radio option chosen above.
                Case "W_AcquisitionGoodwill", "W_ComputationMinorityInterest", "W_AssociatedGoodwill", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
                    ' The opening row is written only when a base amount was chosen. For example,
                    ' W_ComputationMinorityInterest with option one has strBaseAmt "" and starts
                    ' straight at the grid rows.
                    If strBaseAmt <> "" Then
                        newRow = dtGW.NewRow
                        newRow.Item("Header") = "1"
                        newRow.Item("AccCode") = ""
                        ' The label of the opening row follows the type. The minority interest
                        ' computation uses "Noncontrolling Interest", the pre-subsidiary shares
                        ' type uses the fair value of earlier holdings, and every other type here
                        ' uses "Cost of Investment".
                        If strTransType = "W_ComputationMinorityInterest" Then
                            newRow.Item("FinCOACode") = "Noncontrolling Interest"
                        Else
                            If strTransType = "W_AcquisitionGoodwill_PreSubsiShares" Then
                                newRow.Item("FinCOACode") = "Fair value of shares held prior to subsidiary status"
                            Else
                                newRow.Item("FinCOACode") = "Cost of Investment"
                            End If

                        End If
                        ' Summary rows carry zero TB and blank rate and percentage. Only their
                        ' Amount is meaningful.
                        newRow.Item("TB_Amount") = 0
                        newRow.Item("Rate") = ""
                        newRow.Item("Percentage") = ""
                        ' Amount is stored as the string that Format returns using the integer
                        ' format. Grid rows below instead store the raw numeric value.
                        newRow.Item("Amount") = Format(IsDBNumberNull(strBaseAmt), FinmergeIntegerFormat)
                        dtGW.Rows.Add(newRow)
                    End If


                    ' Each grid line becomes one Header "2" detail row. TB amount, rate and the
                    ' shared shareholding percentage are formatted to their respective decimal
                    ' formats.
                    With dgResult
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                ' The row is created before the account-code test. A row that
                                ' fails the test is never added, and DataTable.NewRow rows stay
                                ' detached until Rows.Add, so nothing reaches the table for it.
                                newRow = dtGW.NewRow
                                With .Rows(i)
                                    ' Grid lines with an empty account code, such as blank entry
                                    ' lines, are skipped.
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "2"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        newRow.Item("TB_Amount") = Format(CType(IsDBNumberNull(.Cells("TB_Amount").Value), Double), FinmergeDecimalFormat)
                                        ' The rate is converted to Double, formatted with the
                                        ' exchange-rate format, and then passed through
                                        ' gf_NumBoxFormatNumber before storage.
                                        newRow.Item("Rate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("Rate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))
                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With
                    ' The closing row uses the caption chosen in the first pass, for example
                    ' "Goodwill" with the txtGoodwill value.
                    If strCurrBaseAmt <> "" Then
                        newRow = dtGW.NewRow
                        newRow.Item("Header") = "3"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = strCurrBaseAmtCaption
                        newRow.Item("TB_Amount") = 0
                        newRow.Item("Rate") = ""
                        newRow.Item("Percentage") = ""
                        ' CType to Double requires numeric text. Non-numeric text in the current
                        ' amount box throws InvalidCastException here, which the Catch passes on
                        ' to the caller.
                        newRow.Item("Amount") = Format(CType(strCurrBaseAmt, Double), FinmergeIntegerFormat)
                        dtGW.Rows.Add(newRow)
                    End If


                ' The piecemeal acquisition rows go to dtPiecemealGW with the same opening, detail
                ' and closing layout as dtGW. The one difference is that no Rate column is
                ' written.
                Case "W_PiecemealAcquisitionGoodwill"
                    If strBaseAmt <> "" Then
                        newRow = dtPiecemealGW.NewRow
                        newRow.Item("Header") = "1"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = "Cost of Investment"
                        newRow.Item("TB_Amount") = 0

                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(IsDBNumberNull(strBaseAmt), FinmergeIntegerFormat)
                        dtPiecemealGW.Rows.Add(newRow)
                    End If

                    With dgResult
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtPiecemealGW.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "2"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        newRow.Item("TB_Amount") = Format(CType(IsDBNumberNull(.Cells("TB_Amount").Value), Double), FinmergeDecimalFormat)
                                        ' Detail rows carry the shared shareholding percentage
                                        ' just as in dtGW.
                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))

                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtPiecemealGW.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With

                    ' When neither radio button was checked, strCurrBaseAmt is "" and this closing
                    ' row is left out.
                    If strCurrBaseAmt <> "" Then
                        newRow = dtPiecemealGW.NewRow
                        newRow.Item("Header") = "3"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = strCurrBaseAmtCaption
                        newRow.Item("TB_Amount") = 0

                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(CType(strCurrBaseAmt, Double), FinmergeIntegerFormat)
                        dtPiecemealGW.Rows.Add(newRow)
                    End If


                    ' Option two adds a fourth section with the net amount moved to retained
                    ' earnings. It is taken from txtPieAcqNetAmount, whose text must convert to
                    ' Double or the conversion throws.
                    If rbtnOptionTwo.Checked = True Then
                        newRow = dtPiecemealGW.NewRow
                        newRow.Item("Header") = "4"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = "Net amount to transferred to retained earnings"
                        newRow.Item("TB_Amount") = 0

                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(CType(txtPieAcqNetAmount.Text, Double), FinmergeIntegerFormat)
                        dtPiecemealGW.Rows.Add(newRow)
                    End If

                ' The NCI profit-and-loss type reads dgResult8 into dtGW2. Its grid rows are
                ' Header "1" and the computed lines that follow are Header "2" and "3".
                Case "W_ComputationMinorityInterestPL"
                    With dgResult8
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow = dtGW2.NewRow
                                        newRow.Item("Header") = "1"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        ' Both TB amounts are copied from the cells as they stand,
                                        ' with no numeric formatting, unlike the other tables.
                                        newRow.Item("PTB_Amount") = .Cells("PTB_Amount").Value
                                        newRow.Item("TB_Amount") = .Cells("TB_Amount").Value
                                        ' Condition is blank on grid rows. Only the computed rows
                                        ' below fill it.
                                        newRow.Item("Condition") = ""
                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW2.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With
                    ' A Header "2" row with empty labels and zero amounts separates the account
                    ' lines from the computed lines.
                    newRow = dtGW2.NewRow
                    newRow.Item("Header") = "2"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = ""
                    newRow.Item("PTB_Amount") = 0
                    newRow.Item("TB_Amount") = 0
                    newRow.Item("Condition") = ""
                    newRow.Item("Amount") = 0
                    dtGW2.Rows.Add(newRow)

                    ' The net amount line shows its percentage scaled by 100 in Condition. For
                    ' example, a txtResult5Percentage of 0.25 passes 25 to gf_NumBoxFormatNumber.
                    ' Amount takes the already computed txtResult5Compute value.
                    newRow = dtGW2.NewRow
                    newRow.Item("Header") = "2"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Net amount (% * Total amount)"
                    newRow.Item("PTB_Amount") = 0
                    newRow.Item("TB_Amount") = 0
                    ' The product is computed on the value IsDBNumberNull returns for the
                    ' percentage text, before formatting.
                    newRow.Item("Condition") = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(txtResult5Percentage.Text) * 100)
                    newRow.Item("Amount") = IsDBNumberNull(txtResult5Compute.Text)
                    dtGW2.Rows.Add(newRow)

                    ' The NCI portion line shows the rate text in Condition. Its Amount is
                    ' strCurrBaseAmt, which is the txtResult5MI text stored without numeric
                    ' formatting.
                    newRow = dtGW2.NewRow
                    newRow.Item("Header") = "3"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "NCI's portion (Exchange Rate * Net amount)"
                    newRow.Item("PTB_Amount") = 0
                    newRow.Item("TB_Amount") = 0
                    newRow.Item("Condition") = txtResult5Rate.Text
                    newRow.Item("Amount") = strCurrBaseAmt
                    dtGW2.Rows.Add(newRow)


                ' Both types fill dtGW3 from dgResult. Each detail row keeps both the disposal TB
                ' and the acquisition TB amounts, and there is no opening row.
                Case "W_MinorityInterestDisposal", "W_ComputationMIPnLForPMAcqTB"
                    With dgResult
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtGW3.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "2"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        ' Both TB columns are formatted with the decimal format.
                                        ' Blank cells go through IsDBNumberNull before the Double
                                        ' conversion.
                                        newRow.Item("DispTB_Amount") = Format(CType(IsDBNumberNull(.Cells("DispTB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("AcqTB_Amount") = Format(CType(IsDBNumberNull(.Cells("AcqTB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))

                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        ' GroupType is set to "A" on every dtGW3 row, both detail
                                        ' and closing.
                                        newRow.Item("GroupType") = "A"
                                        dtGW3.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With
                    ' The closing row is written only when the txtMI text was not empty. It is
                    ' labelled "Noncontrolling Interest".
                    If strCurrBaseAmt <> "" Then
                        newRow = dtGW3.NewRow
                        newRow.Item("Header") = "3"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = strCurrBaseAmtCaption
                        newRow.Item("DispTB_Amount") = 0
                        newRow.Item("AcqTB_Amount") = 0
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(CType(strCurrBaseAmt, Double), FinmergeIntegerFormat)
                        newRow.Item("GroupType") = "A"

                        dtGW3.Rows.Add(newRow)
                    End If


                ' The exchange reserve type builds dtGW4 in three sections. dgResult3 lines become
                ' Header "2", dgResult4 lines become Header "3", and the NCI total becomes Header
                ' "4".
                Case "W_MinorityInterestForexExchangeReserve"

                    With dgResult3
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtGW4.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "2"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        ' dgResult3 rows have no previous TB amount, so PTB_Amount
                                        ' is fixed at zero and only the current TB and the two
                                        ' rates are copied.
                                        newRow.Item("PTB_Amount") = 0
                                        newRow.Item("TB_Amount") = Format(CType(IsDBNumberNull(.Cells("TB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("CRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("CRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("PRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("PRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))
                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW4.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With

                    ' dgResult4 rows fill both TB amounts. For this grid the PRate column of the
                    ' report is fed from the grid's ARate cell, not from a PRate cell.
                    With dgResult4
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtGW4.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "3"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        newRow.Item("PTB_Amount") = Format(CType(IsDBNumberNull(.Cells("PTB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("TB_Amount") = Format(CType(IsDBNumberNull(.Cells("TB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("CRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("CRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("PRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("ARate").Value), Double), FinmergeExRateDecimalFormat))

                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))
                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW4.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With
                    ' The Header "4" closing row uses the txtMIEx text, which must convert to
                    ' Double.
                    If strCurrBaseAmt <> "" Then
                        newRow = dtGW4.NewRow
                        newRow.Item("Header") = "4"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = strCurrBaseAmtCaption
                        newRow.Item("PTB_Amount") = 0
                        newRow.Item("TB_Amount") = 0
                        newRow.Item("CRate") = ""
                        newRow.Item("PRate") = ""
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(CType(strCurrBaseAmt, Double), FinmergeIntegerFormat)
                        dtGW4.Rows.Add(newRow)

                    End If

                ' The two piecemeal disposal types fill dtGW5 from dgResult. Only the disposal TB
                ' amount is copied, and no acquisition TB or GroupType is written.
                Case "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus"
                    With dgResult
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtGW5.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "2"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        newRow.Item("DispTB_Amount") = Format(CType(IsDBNumberNull(.Cells("DispTB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))

                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW5.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With
                    ' The net goodwill row appears only when the impairment amount is nonzero. For
                    ' example, 0 or a blank box that yields 0 omits Header "3", and the closing
                    ' row then directly follows the detail rows.
                    If IsDBNumberNull(numPMDispGoodwillImpairmentAmt.Text) <> 0 Then
                        newRow = dtGW5.NewRow
                        newRow.Item("Header") = "3"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = "Net goodwill amount"
                        newRow.Item("DispTB_Amount") = 0
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(IsDBNumberNull(numPMDispGoodwillImpairmentAmt.Text), FinmergeIntegerFormat)
                        dtGW5.Rows.Add(newRow)
                    End If
                    ' The closing Header "4" row carries the txtMI figure under "Noncontrolling
                    ' Interest".
                    If strCurrBaseAmt <> "" Then
                        newRow = dtGW5.NewRow
                        newRow.Item("Header") = "4"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = strCurrBaseAmtCaption
                        newRow.Item("DispTB_Amount") = 0
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(CType(strCurrBaseAmt, Double), FinmergeIntegerFormat)
                        dtGW5.Rows.Add(newRow)

                    End If

                ' This exchange reserve type for piecemeal acquisitions fills dtGW8, which has
                ' previous, piecemeal and current TB and rate columns. Each source grid fills a
                ' different subset of them.
                Case "W_ComputationMIExchangeReservePMAcqTB"
                    With dgResult3
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtGW8.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "2"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        ' dgResult3 rows supply only the previous TB and the
                                        ' previous, piecemeal and current closing rates. Their
                                        ' piecemeal and current TB and both average rates are
                                        ' zero.
                                        newRow.Item("PrevTB") = Format(CType(IsDBNumberNull(.Cells("TB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("PieceTB") = 0
                                        newRow.Item("CurTB") = 0
                                        newRow.Item("PrevClosingRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("PrevRate").Value), Double), FinmergeExRateDecimalFormat))

                                        newRow.Item("PieceClosingRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("PieceRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("PieceAvrageRate") = 0
                                        newRow.Item("CurClosingRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("CRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("CurAverageRate") = 0
                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))
                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW8.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With

                    ' dgResult4 rows supply the three TB amounts and every rate except the
                    ' previous closing rate, which is zero. Their rates come from the grid's
                    ' PRate, PARate, CurRate and CurARate cells.
                    With dgResult4
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                newRow = dtGW8.NewRow
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        newRow.Item("Header") = "3"
                                        newRow.Item("AccCode") = .Cells("AccCode").Value
                                        newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                        newRow.Item("PrevTB") = Format(CType(IsDBNumberNull(.Cells("PrevTB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("PieceTB") = Format(CType(IsDBNumberNull(.Cells("PieceTB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("CurTB") = Format(CType(IsDBNumberNull(.Cells("TB_Amount").Value), Double), FinmergeDecimalFormat)
                                        newRow.Item("PrevClosingRate") = 0
                                        newRow.Item("PieceClosingRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("PRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("PieceAvrageRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("PARate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("CurClosingRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("CurRate").Value), Double), FinmergeExRateDecimalFormat))
                                        newRow.Item("CurAverageRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CType(IsDBNumberNull(.Cells("CurARate").Value), Double), FinmergeExRateDecimalFormat))

                                        newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))
                                        newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                        dtGW8.Rows.Add(newRow)
                                    End If
                                End With
                            Next
                        End If
                    End With

                    ' The closing row blanks every rate column and puts the txtMIEx total in
                    ' Amount under the NCI caption.
                    If strCurrBaseAmt <> "" Then
                        newRow = dtGW8.NewRow
                        newRow.Item("Header") = "4"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = strCurrBaseAmtCaption
                        newRow.Item("PrevTB") = 0
                        newRow.Item("PieceTB") = 0
                        newRow.Item("CurTB") = 0
                        newRow.Item("PrevClosingRate") = ""
                        newRow.Item("PieceClosingRate") = ""
                        newRow.Item("PieceAvrageRate") = ""
                        newRow.Item("CurClosingRate") = ""
                        newRow.Item("CurAverageRate") = ""
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(CType(strCurrBaseAmt, Double), FinmergeIntegerFormat)
                        dtGW8.Rows.Add(newRow)

                    End If
                ' The associated disposal type writes a fixed sequence into dtGW10, numbered by
                ' RowNo from 1 to 16. RowOption marks presentation: "LINE" on subtotals, "BLANK"
                ' on spacer or label rows, and "HEADER" on section titles. Every row gets
                ' GroupType "A".
                Case "W_PiecemealAssociatedDisposal"
                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "1"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Disposal Proceed"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    ' Proceeds, cost of investment and company-level gain come straight from three
                    ' number boxes. Each text must convert to Double, or CType throws and the rows
                    ' added so far stay in the table.
                    newRow.Item("Amount") = Format(CType(txtPiecemealDisposalProceed.Text, Double), FinmergeIntegerFormat)
                    newRow.Item("RowOption") = ""

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "2"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Less: Cost of Investment"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = Format(CType(txtPiecemealCostofInvestment.Text, Double), FinmergeIntegerFormat)
                    newRow.Item("RowOption") = ""

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "3"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Gain/(Loss) on Disposal of Associates/JV - Equity at Company Level"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = Format(CType(txtPiecemealDisposalCompany.Text, Double), FinmergeIntegerFormat)
                    ' The company-level gain row is marked "LINE", as is the group-level gain at
                    ' the end.
                    newRow.Item("RowOption") = "LINE"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "4"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = ""
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    ' RowNo 4 is an empty spacer between the company-level result and the journal
                    ' sections.
                    newRow.Item("RowOption") = "BLANK"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "5"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Post Acq Journal 1"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    ' A "HEADER" title row, "Post Acq Journal 1", precedes the dgResult5 account
                    ' lines.
                    newRow.Item("RowOption") = "HEADER"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    With dgResult5
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        ' Grid lines whose account-code cell Tag equals gExDiff
                                        ' are left out of both journal sections, as are lines with
                                        ' no account code.
                                        If .Cells("AccCode").Tag <> gExDiff Then
                                            newRow = dtGW10.NewRow
                                            newRow.Item("RowNo") = "6"
                                            newRow.Item("AccCode") = .Cells("AccCode").Value
                                            newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                            newRow.Item("DispTB_Amount") = 0
                                            ' Journal 1 lines carry the acquisition TB amount with
                                            ' the shared shareholding percentage, and their
                                            ' disposal TB is zero.
                                            newRow.Item("AcqTB_Amount") = Format(CType(IsDBNumberNull(.Cells("AcqTB_Amount").Value), Double), FinmergeDecimalFormat)

                                            newRow.Item("Percentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(dblPercentage, FinmergeExRateDecimalFormat))

                                            newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                            newRow.Item("RowOption") = ""

                                            newRow.Item("GroupType") = "A"
                                            dtGW10.Rows.Add(newRow)
                                        End If

                                    End If

                                End With
                            Next
                        End If
                    End With
                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "7"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = ""
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    newRow.Item("RowOption") = "BLANK"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "8"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Post Acq Journal 2 (Disp TB)"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    newRow.Item("RowOption") = "HEADER"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    ' "Post Acq Journal 2" lines come from dgResult6 as RowNo 9. They leave
                    ' Percentage blank.
                    With dgResult6
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    If .Cells("AccCode").Value <> "" Then
                                        If .Cells("AccCode").Tag <> gExDiff Then
                                            newRow = dtGW10.NewRow
                                            newRow.Item("RowNo") = "9"
                                            newRow.Item("AccCode") = .Cells("AccCode").Value
                                            newRow.Item("FinCOACode") = .Cells("FinCOACode").Value
                                            newRow.Item("DispTB_Amount") = 0
                                            ' For these lines the acquisition TB column repeats
                                            ' the grid's Amount cell instead of a TB cell.
                                            newRow.Item("AcqTB_Amount") = IsDBNumberNull(.Cells("Amount").Value)

                                            newRow.Item("Percentage") = ""
                                            newRow.Item("Amount") = IsDBNumberNull(.Cells("Amount").Value)
                                            newRow.Item("RowOption") = ""

                                            newRow.Item("GroupType") = "A"
                                            dtGW10.Rows.Add(newRow)
                                        End If
                                    End If

                                End With
                            Next
                        End If
                    End With


                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "10"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = ""
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    newRow.Item("RowOption") = "BLANK"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    ' RowNo 11 labels the OCI section but still carries the "BLANK" marker and a
                    ' zero amount. Only the optional RowNo 12 to 14 lines below carry values.
                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "11"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Add: Other comprehensive income/(loss)"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    newRow.Item("RowOption") = "BLANK"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    ' Each OCI line is its amount less its tax, and a zero result drops the line.
                    ' For example, a write-off of 1,000 with tax 200 gives 800 under the chosen
                    ' write-off OCI caption, while 500 less 500 gives 0 and no RowNo 12.
                    Dim OFIAmt As Double = IsDBNumberNull(numWriteOff.Text) - IsDBNumberNull(numWriteOffTax.Text)
                    If OFIAmt <> 0 Then
                        newRow = dtGW10.NewRow
                        newRow.Item("RowNo") = "12"
                        newRow.Item("AccCode") = ""
                        ' The caption is the lookup's Text, so the row shows whatever sub-account
                        ' label is currently selected.
                        newRow.Item("FinCOACode") = cboWriteOffOCISub.Text
                        newRow.Item("DispTB_Amount") = 0
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(IsDBNumberNull(OFIAmt), FinmergeIntegerFormat)
                        newRow.Item("RowOption") = ""

                        newRow.Item("GroupType") = "A"
                        dtGW10.Rows.Add(newRow)
                    End If

                    ' The reserve line follows the same net-of-tax rule as RowNo 13. It can be
                    ' present even when the write-off line was skipped, so RowNo values in the
                    ' table may have gaps.
                    OFIAmt = IsDBNumberNull(numReserve.Text) - IsDBNumberNull(numReserveTax.Text)
                    If OFIAmt <> 0 Then
                        newRow = dtGW10.NewRow
                        newRow.Item("RowNo") = "13"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = cboReserveOCISub.Text
                        newRow.Item("DispTB_Amount") = 0
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(IsDBNumberNull(OFIAmt), FinmergeIntegerFormat)
                        newRow.Item("RowOption") = ""

                        newRow.Item("GroupType") = "A"
                        dtGW10.Rows.Add(newRow)
                    End If

                    ' The other-goodwill line, RowNo 14, is likewise net of its tax and omitted at
                    ' zero.
                    OFIAmt = IsDBNumberNull(numOtherGoodwill.Text) - IsDBNumberNull(numOtherGoodwillTax.Text)
                    If OFIAmt <> 0 Then
                        newRow = dtGW10.NewRow
                        newRow.Item("RowNo") = "14"
                        newRow.Item("AccCode") = ""
                        newRow.Item("FinCOACode") = cboOtherGoodwillOCISub.Text
                        newRow.Item("DispTB_Amount") = 0
                        newRow.Item("Percentage") = ""
                        newRow.Item("Amount") = Format(IsDBNumberNull(OFIAmt), FinmergeIntegerFormat)
                        newRow.Item("RowOption") = ""

                        newRow.Item("GroupType") = "A"
                        dtGW10.Rows.Add(newRow)
                    End If


                    ' Spacer RowNo 15 separates the OCI lines from the closing group-level result.
                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "15"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = ""
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    newRow.Item("Amount") = 0
                    newRow.Item("RowOption") = "BLANK"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

                    newRow = dtGW10.NewRow
                    newRow.Item("RowNo") = "16"
                    newRow.Item("AccCode") = ""
                    newRow.Item("FinCOACode") = "Gain/(Loss) on Disposal of Associates/JV - Equity at Group Level"
                    newRow.Item("DispTB_Amount") = 0
                    newRow.Item("Percentage") = ""
                    ' The group-level gain comes from a text box rather than a number box, and its
                    ' text must still convert to Double.
                    newRow.Item("Amount") = Format(CType(txtPiecemealDisposalGroup.Text, Double), FinmergeIntegerFormat)
                    newRow.Item("RowOption") = "LINE"

                    newRow.Item("GroupType") = "A"
                    dtGW10.Rows.Add(newRow)

            End Select
        Catch ex As Exception
            ' A bare Throw rethrows the caught exception with its stack trace intact. This method
            ' adds no handling or logging of its own.
            Throw
        End Try

    End Sub

End Class
