' Builds the gain/loss-on-disposal working as rows of the class table dtGW3, using amounts already
' entered in form controls and lines already shown in a result grid. GenerateReport first empties
' dtGW3 and the six other working tables, then chooses a layout from the code of the selected
' type: full disposal, where two codes share one layout, or piecemeal disposal. Each row carries a
' Header number that places it in a report section, a caption in FinCOACode, its amounts and
' GroupType "A". Fixed caption rows frame the Header "4" detail lines copied from the grid. On any
' exception dtGW3 is emptied and the exception is rethrown, so the caller never receives a
' half-built table.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Imports DrateTix.FMerge_LookUp
Imports DrateTix.clsExtend
Imports System.Math
Imports System.XML
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' The controls are only read (Text, Checked, Rows) and nothing is written back to them; the
    ''' only output is the rows added to dtGW3. Rows are appended in the order they are built, so
    ''' the Header sequence 1, 2, 3, 4..., 5, 6 and onward depends on the order of the blocks below.
    ''' </summary>
    Public Sub GenerateReport(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, ByRef txtDisposalProceed As DrateTix.FMerge_NumberBox, ByRef txtCostofInvestment As DrateTix.FMerge_NumberBox, ByRef txtDisposalCompany As DrateTix.FMerge_NumberBox, ByRef txtAmortised As DrateTix.FMerge_NumberBox, _
    ByRef txtRemeasurement As DrateTix.FMerge_NumberBox, ByRef txtPostAcqReserveEquity As DrateTix.FMerge_NumberBox, ByRef txtOCIItem As DrateTix.FMerge_NumberBox, ByRef txtDisposalGroup As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox, ByRef txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox, _
    ByRef txtPiecemealDisposalCompany As DrateTix.FMerge_NumberBox, ByRef rbtnOptionOne As System.Windows.Forms.RadioButton, ByRef rbtnOptionTwo As System.Windows.Forms.RadioButton, ByRef txtPiecemealAmortised As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalGroup As DrateTix.FMerge_TextBox, ByRef txtAcceretion As DrateTix.FMerge_TextBox, ByRef txtEquityResultGoodwill As DrateTix.FMerge_TextBox, _
     ByRef txtRemainRsltGainRemeasurement As DrateTix.FMerge_NumberBox, _
     ByRef txtEquityResultRemeasureGainLoss As DrateTix.FMerge_TextBox)
        Try

            Dim strType As String = ""
            ' All seven tables are emptied before any work, but only dtGW3 is filled by this
            ' method. A type code that matches no Case therefore leaves every table empty and
            ' raises no error.
            dtGW.Rows.Clear()
            dtGW2.Rows.Clear()
            dtGW3.Rows.Clear()
            dtGW4.Rows.Clear()
            dtGW5.Rows.Clear()
            dtPiecemealGW.Rows.Clear()
            dtGW10.Rows.Clear()

            ' The shareholding percentage is read once and copied into the Percentage column of
            ' every grid detail row below. Caption rows leave that column blank.
            Dim dblPercentageShare As Double = IsDBNumberNull(cboPercentageShareHolding.Text)
            ' The layout is chosen from the "code" value of the selected type, not from its
            ' displayed text. The Select has no Case Else, so any other code produces an empty
            ' report.
            strType = cboType.Text("code")
            Dim strRefer As String = ""
            Dim strConsiderationType As String = ""

            Select Case strType
                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"

                    Dim drGW As DataRow

                    ' Rows 1 to 3 are fixed captions. DispTB_Amount is 0 and Percentage is blank
                    ' because only grid rows carry trial balance figures and a share percentage.
                    drGW = dtGW3.NewRow
                    drGW("Header") = "1"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Disposal Proceed"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    ' CDbl throws on empty or non-numeric text. The exception is caught at the end
                    ' of the method, where the rows already added are cleared and the exception
                    ' is passed on to the caller.
                    drGW("Amount") = Format(CDbl(txtDisposalProceed.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "2"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Less: Cost of Investment"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtCostofInvestment.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)


                    drGW = dtGW3.NewRow
                    drGW("Header") = "3"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Gain/(Loss) on disposal at holding company level (Excluding fair value adjustment of remaining shares)"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtDisposalCompany.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    ' Each grid row with a non-empty AccCode becomes a Header "4" row. A row with
                    ' an empty code is skipped: the DataRow made for it by NewRow is never added,
                    ' so it does not appear in dtGW3. For example, a grid of 3 rows where one has
                    ' an empty code adds 2 detail rows. The full-disposal table then holds 3 + 2 +
                    ' 6 = 11 rows.
                    With dgResult
                        If .Rows.Count > 0 Then
                            For intLoop As Integer = 0 To .Rows.Count - 1
                                Dim oRow As DataGridViewRow = .Rows(intLoop)
                                drGW = dtGW3.NewRow
                                If oRow.Cells("AccCode").Value <> "" Then
                                    drGW("Header") = "4"
                                    drGW("AccCode") = oRow.Cells("AccCode").Value
                                    drGW("FinCOACode") = oRow.Cells("FinCOACode").Value
                                    ' The two trial balance amounts go through the decimal format,
                                    ' while caption amounts use the integer format. The detail
                                    ' Amount at the end of this block is copied without
                                    ' formatting, so each detail row keeps the grid's Amount value
                                    ' as it is.
                                    drGW("DispTB_Amount") = Format(CDbl(IsDBNumberNull(oRow.Cells("DispTB_Amount").Value)), FinmergeDecimalFormat)
                                    drGW("AcqTB_Amount") = Format(CDbl(IsDBNumberNull(oRow.Cells("AcqTB_Amount").Value)), FinmergeDecimalFormat)

                                    ' The same percentage is written to every detail row, whatever
                                    ' account the row belongs to.
                                    drGW("Percentage") = gf_NumBoxFormatNumber(Format(dblPercentageShare, FinmergeExRateDecimalFormat))
                                    drGW("Amount") = IsDBNumberNull(oRow.Cells("Amount").Value)
                                    drGW("GroupType") = "A"
                                    dtGW3.Rows.Add(drGW)
                                End If
                            Next
                        End If
                    End With

                    ' Rows 5 to 10 are the adjustments that follow the detail lines. Each row
                    ' reads one text box, in the order the captions run from the holding-company
                    ' result to the group-level result.
                    drGW = dtGW3.NewRow
                    drGW("Header") = "5"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Add: Impairment of goodwill / (Amortisation of reserve on consolidation)"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtAmortised.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "6"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Less: Gain/(Loss) on remeasurement for equity interest held prior to subsi status(For disposed shares portion only)"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtRemeasurement.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "7"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Less: Post acquisition income/(loss) for equity held prior to subsidiary status (For disposed shares portion only)"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtPostAcqReserveEquity.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "8"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Add: Gain/(Loss) on remeasurement on remaining shares"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    ' Unlike the other caption rows, this amount passes through IsDBNumberNull,
                    ' the helper used on grid cells, instead of CDbl before it is formatted.
                    drGW("Amount") = Format(IsDBNumberNull(txtRemainRsltGainRemeasurement.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "9"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Add: Other comprehensive income/(loss)"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtOCIItem.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "10"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Gain/(Loss) on disposal at group level"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    ' The group-level result is taken from its own box and is not computed from
                    ' the rows above, so this row shows whatever the form holds.
                    drGW("Amount") = Format(CDbl(txtDisposalGroup.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                ' The piecemeal layout repeats the first three captions and the grid detail loop,
                ' reading the piecemeal text boxes. What follows the detail rows depends on which
                ' radio button is checked.
                Case "W_PiecemealDisposalGainLoss"

                    Dim drGW As DataRow

                    drGW = dtGW3.NewRow
                    drGW("Header") = "1"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Disposal Proceed"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtPiecemealDisposalProceed.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    drGW = dtGW3.NewRow
                    drGW("Header") = "2"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Less: Cost of Investment"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtPiecemealCostofInvestment.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)


                    drGW = dtGW3.NewRow
                    drGW("Header") = "3"
                    drGW("AccCode") = ""
                    drGW("FinCOACode") = "Gain/(Loss) on piecemeal disposal at holding company level"
                    drGW("DispTB_Amount") = 0
                    drGW("Percentage") = ""
                    drGW("Amount") = Format(CDbl(txtPiecemealDisposalCompany.Text), FinmergeIntegerFormat)
                    drGW("GroupType") = "A"
                    dtGW3.Rows.Add(drGW)

                    ' This detail loop matches the one in the full-disposal branch. A change to
                    ' either loop must be made to both, or the two layouts will treat grid rows
                    ' differently.
                    With dgResult
                        If .Rows.Count > 0 Then
                            For intLoop As Integer = 0 To .Rows.Count - 1
                                Dim oRow As DataGridViewRow = .Rows(intLoop)
                                drGW = dtGW3.NewRow
                                If oRow.Cells("AccCode").Value <> "" Then
                                    drGW("Header") = "4"
                                    drGW("AccCode") = oRow.Cells("AccCode").Value
                                    drGW("FinCOACode") = oRow.Cells("FinCOACode").Value
                                    drGW("DispTB_Amount") = Format(CDbl(IsDBNumberNull(oRow.Cells("DispTB_Amount").Value)), FinmergeDecimalFormat)
                                    drGW("AcqTB_Amount") = Format(CDbl(IsDBNumberNull(oRow.Cells("AcqTB_Amount").Value)), FinmergeDecimalFormat)
                                    drGW("Percentage") = gf_NumBoxFormatNumber(Format(dblPercentageShare, FinmergeExRateDecimalFormat))
                                    drGW("Amount") = IsDBNumberNull(oRow.Cells("Amount").Value)
                                    drGW("GroupType") = "A"
                                    dtGW3.Rows.Add(drGW)
                                End If
                            Next
                        End If
                    End With

                    ' The two option blocks are tested separately, not as If/Else. If neither
                    ' button is checked, the report ends after the Header "4" rows. If both were
                    ' checked, Headers 5 and 6 would appear twice. With option two and k detail
                    ' rows, the table holds 3 + k + 2 rows.
                    If rbtnOptionTwo.Checked = True Then

                        drGW = dtGW3.NewRow
                        drGW("Header") = "5"
                        drGW("AccCode") = ""
                        drGW("FinCOACode") = "Add: Impairment of Goodwill"
                        drGW("DispTB_Amount") = 0
                        drGW("Percentage") = ""
                        ' The goodwill amount here comes from the piecemeal amortised box. Option
                        ' one takes the amount for the same caption from the equity-result
                        ' goodwill box.
                        drGW("Amount") = Format(CDbl(txtPiecemealAmortised.Text), FinmergeIntegerFormat)
                        drGW("GroupType") = "A"
                        dtGW3.Rows.Add(drGW)

                        drGW = dtGW3.NewRow
                        drGW("Header") = "6"
                        drGW("AccCode") = ""
                        drGW("FinCOACode") = "Gain/(Loss) on piecemeal disposal at group level"
                        drGW("DispTB_Amount") = 0
                        drGW("Percentage") = ""
                        ' This source is a text box rather than a number box, so its Text reaches
                        ' CDbl the same way the number box values do.
                        drGW("Amount") = Format(CDbl(txtPiecemealDisposalGroup.Text), FinmergeIntegerFormat)
                        drGW("GroupType") = "A"
                        dtGW3.Rows.Add(drGW)
                    End If

                    '''''''''''''''''New option One'''''''''''''''''''''

                    If rbtnOptionOne.Checked = True Then

                        ' Option one reuses Headers 5 and 6 with its own captions and adds Header
                        ' 7 for accretion or dilution. With k detail rows this gives 3 + k + 3
                        ' rows.
                        drGW = dtGW3.NewRow
                        drGW("Header") = "5"
                        drGW("AccCode") = ""
                        drGW("FinCOACode") = "Add: Impairment of Goodwill"
                        drGW("DispTB_Amount") = 0
                        drGW("Percentage") = ""
                        drGW("Amount") = Format(CDbl(txtEquityResultGoodwill.Text), FinmergeIntegerFormat)
                        drGW("GroupType") = "A"
                        dtGW3.Rows.Add(drGW)

                        drGW = dtGW3.NewRow
                        drGW("Header") = "6"
                        drGW("AccCode") = ""
                        drGW("FinCOACode") = "Add: Remeasurement Gain/(Loss)"
                        drGW("DispTB_Amount") = 0
                        drGW("Percentage") = ""
                        drGW("Amount") = Format(CDbl(txtEquityResultRemeasureGainLoss.Text), FinmergeIntegerFormat)
                        drGW("GroupType") = "A"
                        dtGW3.Rows.Add(drGW)


                        drGW = dtGW3.NewRow
                        drGW("Header") = "7"
                        drGW("AccCode") = ""
                        ' The caption text is written to the report exactly as it appears here.
                        drGW("FinCOACode") = "Accretion/(Dulution) at group level"
                        drGW("DispTB_Amount") = 0
                        drGW("Percentage") = ""
                        ' The amount is taken as entered and is not derived from the rows above.
                        drGW("Amount") = Format(CDbl(txtAcceretion.Text), FinmergeIntegerFormat)
                        drGW("GroupType") = "A"
                        dtGW3.Rows.Add(drGW)
                    End If

            End Select

        Catch ex As Exception
            ' Only dtGW3 needs clearing here, because this method adds rows to no other table and
            ' the others were emptied at the start. The bare Throw passes the original exception
            ' to the caller with its stack trace unchanged.
            dtGW3.Rows.Clear()
            Throw
        End Try

    End Sub

End Class
