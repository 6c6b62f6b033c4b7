' Grid helpers for the goodwill schedule trial-balance entry. gf_GetChartOfAccDesc fills the
' partner column of a chart-of-accounts code/description pair on the selected row, using a lookup
' keyed by the code held in the selected cell's Tag. ForexComputationTB works out one row's local
' Debit and Credit from its foreign amounts and rate, or keeps them as entered, depending on the
' wizard. It then re-totals the whole grid into two number boxes. Both work on the same grid,
' where the lookup stores Fin_COA_Code values in cell tags and the computation derives the
' level-one code and type from the Tag of the row's Fin_COA_Code column.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports System.Windows.Forms
Imports DrateTix
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData



    ''---------------------------------------------------------------------
    ''   :Module Name  gf_GetChartOfAccDesc
    ''   :Input        FMerge_DataGridViewEntry, bool
    ''   :C/o Output   Recordset/dataset
    ''   :Function     Retrieve record
    ''                         
    ''                 
    ''   :Created      1/20/2010  [3.1]
    ''---------------------------------------------------------------------
    Public Sub gf_GetChartOfAccDesc(ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)
        Dim ds As DataSet
        Dim Exp As Exception
        Dim dgTemp As FMerge_DataGridViewEntry
        Dim dgCellTemp As DataGridViewCell
        Dim smode As String
        Dim sCode As String

        ' Any failure is caught by the empty Catch below with no message, for example a lookup
        ' whose first table has no rows, so that Rows(0) throws. The grid is left as far as the
        ' method got.
        Try
            ' dgTemp refers to the same grid object as dgTB, so writes through either one change
            ' the caller's grid.
            dgTemp = dgTB

            ' A blank selected cell also clears its Tag, so a removed entry doesn't keep a stale
            ' code for later lookups.
            If IsDBStrNull(dgTB.SelectedCells(0).Value) = "" Then
                dgTB.SelectedCells(0).Tag = ""
                Exit Sub
            End If

            ' The lookup runs only when the selected cell's Tag holds text. The displayed value is
            ' never used as the key.
            If IsDBStrNull(dgTemp.SelectedCells(0).Tag) > "" Then
                With dgTemp
                    dgCellTemp = .Item(dgTB.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex)
                    sCode = CStr(dgCellTemp.Tag)
                    smode = "All"
                    ' Only the first row of the first returned table is read below.
                    ds = clsCOA_LevelFour.gf_RetrieveRecord(sCode, smode)
                    dgCellTemp.Tag = sCode
                End With

                With ds
                    ' iCol is the column just edited, and the other column of the pair is filled
                    ' in. For example, an edit in column 0 puts Description into column 1, and an
                    ' edit in column 1 puts COA_Code into column 0. The filled column gets
                    ' Fin_COA_Code in its Tag. Any other iCol writes nothing.
                    Select Case iCol
                        Case 0
                            dgTemp.Item(1, dgTemp.SelectedCells(0).RowIndex).Tag = .Tables(0).Rows(0)("Fin_COA_Code").ToString
                            dgTemp.Item(1, dgTemp.SelectedCells(0).RowIndex).Value = .Tables(0).Rows(0)("Description").ToString
                        Case 1
                            dgTemp.Item(0, dgTemp.SelectedCells(0).RowIndex).Tag = .Tables(0).Rows(0)("Fin_COA_Code").ToString
                            dgTemp.Item(0, dgTemp.SelectedCells(0).RowIndex).Value = .Tables(0).Rows(0)("COA_Code").ToString
                    End Select
                End With
            End If
            ' This only drops the local reference; the grid itself is unchanged.
            dgTemp = Nothing

        Catch Exp
        End Try
    End Sub
    ''---------------------------------------------------------------------
    ''   :Module Name  ForexComputationTB
    ''   :Input        FMerge_DataGridViewEntry, string, Numberbox, Numberbox
    ''   :C/o Output   Recordset/dataset
    ''   :Function     Retrieve record
    ''                         
    ''                 
    ''   :Created      2/3/2010  [3.1]
    '''  :Modified    11/25/2010
    '''  :Add case for "W_AssociatedGoodwill","W_ComputationMinorityInterestPL","W_ComputationMIExchangeReserveTB","W_AcquisitionGoodwill_PreSubsiShares"
    '''  :Modified    12/06/2010 <Disposal of Subsidiary to Associate flow>
    '''  :Add case for "W_DisposalGainLoss_SubsiToAss"
    '''  :Modified    28/03/2011 <Gain/Loss upon disposal of investment to associates>
    '''  :Add case for "W_ComputationMIPnLForPMAcqTB"
    '''  :Modified   12/06/2011
    '''  :Add  "W_ComputationMinorityInterestPL" 
    '''  :Modified   18/12/2011  <Add  "W_MinorityInterestForexExchangeReserve" – Add new field Minority Interest in Exchange Reserve line item.>
    '''  :Modified   28/12/2011  <Add "W_AcquisitionGoodwill_PreSubsiShares">
    ''---------------------------------------------------------------------
    Public Sub ForexComputationTB(ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByVal iRows As Integer, ByVal sWizard As String, ByRef numTotalDebit As DrateTix.FMerge_NumberBox, ByRef numTotalCredit As DrateTix.FMerge_NumberBox)
        Dim sumDebit As Double
        Dim sumCredit As Double
        Dim iRow As Integer
        ' sWizard decides how local amounts are obtained. A name in neither list changes no cell,
        ' but the totals are still rebuilt. An iRows outside the grid throws to the caller, since
        ' there is no Try here.
        Select Case sWizard
            ' Here local amounts are derived. A side is computed only when the row has a
            ' Description and both its foreign amount and Rate are non-zero; otherwise that side's
            ' local amount is set to 0.
            Case "W_AcquisitionGoodwill", "W_ComputationMinorityInterest", "W_AssociatedGoodwill", "W_ComputationMinorityInterestPL", "W_MinorityInterestForexExchangeReserve", "W_ComputationMIExchangeReservePMAcqTB", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"

                'TDACDO 1.0 START

                If IsDBStrNull(dgTB.Rows(iRows).Cells("Description").Value) > "" And IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Debit").Value) <> 0 And IsDBNumberNull(dgTB.Rows(iRows).Cells("Rate").Value) <> 0 Then
                    ' And does not short-circuit, so all three cells are read even when
                    ' Description is blank.
                    dgTB.Rows(iRows).Cells("Forex_Debit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Debit").Value), FinmergeDecimalFormat)
                    dgTB.Rows(iRows).Cells("Rate").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Rate").Value), FinmergeExRateDecimalFormat)
                    ' Forex_Debit 1000 at Rate 3.5 gives Debit 3500 in FinmergeIntegerFormat.
                    ' Under Option Strict Off, the two cell values just rewritten by Format are
                    ' multiplied with late binding.
                    dgTB.Rows(iRows).Cells("Debit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Debit").Value * dgTB.Rows(iRows).Cells("Rate").Value), FinmergeIntegerFormat)
                    ' The level-one code (Value and Tag) and type come from the Fin_COA_Code
                    ' cell's Tag, not its text. When both sides fail their test, these cells keep
                    ' their old contents.
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Value = gf_COALevelCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Tag = gf_COALevelOneCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Value = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Tag = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                Else
                    ' A row missing any of the three inputs adds nothing to the debit total.
                    dgTB.Rows(iRows).Cells("Debit").Value = 0
                End If

                ' The credit side is tested on its own, so one row may carry both a computed debit
                ' and a computed credit.
                If IsDBStrNull(dgTB.Rows(iRows).Cells("Description").Value) > "" And IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Credit").Value) <> 0 And IsDBNumberNull(dgTB.Rows(iRows).Cells("Rate").Value) <> 0 Then
                    dgTB.Rows(iRows).Cells("Forex_Credit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Credit").Value), FinmergeDecimalFormat)
                    dgTB.Rows(iRows).Cells("Rate").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Rate").Value), FinmergeExRateDecimalFormat)
                    dgTB.Rows(iRows).Cells("Credit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Credit").Value * dgTB.Rows(iRows).Cells("Rate").Value), FinmergeIntegerFormat)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Value = gf_COALevelCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Tag = gf_COALevelOneCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Value = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Tag = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                Else
                    dgTB.Rows(iRows).Cells("Credit").Value = 0
                End If
                'TDACDO 1.0 END

            Case "W_PiecemealAcquisitionGoodwill", "W_MinorityInterestDisposal", "W_DisposalGainLoss", "W_PiecemealDisposalGainLoss", "W_ComputationMIPnLForPMAcqTB", "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus", "W_DisposalGainLoss_SubsiToAss"

                'TDACDO 1.0 START
                If IsDBStrNull(dgTB.Rows(iRows).Cells("Description").Value) > "" Then
                    ' In these wizards, Debit and Credit are entered directly rather than derived.
                    ' With a Description present, every amount is only reformatted, so Debit need
                    ' not equal Forex_Debit times Rate, and a zero Rate is accepted.
                    dgTB.Rows(iRows).Cells("Forex_Debit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Debit").Value), FinmergeDecimalFormat)
                    dgTB.Rows(iRows).Cells("Rate").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Rate").Value), FinmergeExRateDecimalFormat)
                    dgTB.Rows(iRows).Cells("Debit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Debit").Value), FinmergeIntegerFormat)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Value = gf_COALevelCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Tag = gf_COALevelOneCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Value = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Tag = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                Else
                    ' Without a Description the local amount is zeroed, as Credit is below, so the
                    ' row drops out of the totals while its foreign amounts stay.
                    dgTB.Rows(iRows).Cells("Debit").Value = 0
                End If

                If IsDBStrNull(dgTB.Rows(iRows).Cells("Description").Value) > "" Then

                    dgTB.Rows(iRows).Cells("Forex_Credit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Forex_Credit").Value), FinmergeDecimalFormat)
                    dgTB.Rows(iRows).Cells("Rate").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Rate").Value), FinmergeExRateDecimalFormat)
                    dgTB.Rows(iRows).Cells("Credit").Value = Format(IsDBNumberNull(dgTB.Rows(iRows).Cells("Credit").Value), FinmergeIntegerFormat)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Value = gf_COALevelCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Tag = gf_COALevelOneCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Value = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Tag = gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)

                Else
                    dgTB.Rows(iRows).Cells("Credit").Value = 0
                End If
                'TDACDO 1.0 END
        End Select


        ' Totals are rebuilt from every row on each call rather than adjusted for the edited row
        ' alone, so the zeroing above is reflected at once.
        If dgTB.Rows.Count > 0 Then
            For iRow = 0 To dgTB.Rows.Count - 1
                sumDebit = sumDebit + IsDBNumberNull(dgTB.Rows(iRow).Cells("Debit").Value)
                sumCredit = sumCredit + IsDBNumberNull(dgTB.Rows(iRow).Cells("Credit").Value)
            Next
        End If
        ' Both totals show with no decimal places, so fractional local amounts are rounded only in
        ' the displayed totals.
        numTotalDebit.Text = FormatNumber(sumDebit, 0)
        numTotalCredit.Text = FormatNumber(sumCredit, 0)
    End Sub
End Class
