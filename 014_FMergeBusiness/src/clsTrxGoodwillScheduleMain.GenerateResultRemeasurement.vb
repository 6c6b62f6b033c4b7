' Splits trial-balance entries for the investment-in-associates account into those dated before
' the current financial year's start and those from that start onward, and loads them into two
' result grids. It also sums share-of-result and share-of-tax postings from the year's start
' onward. Totals and remaining post-acquisition reserves are then written into the supplied number
' boxes. The year start comes from a database lookup keyed on the period of the picked date. That
' date is the cut-off for every comparison, so nothing is split or summed when the lookup finds no
' date.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "4. Result of Investment By Associates Form"
    ''' <summary>
    ''' Fills the controls passed in directly, with no return value. It reads dgTB and the three
    ''' account lookups. It writes dgResult1 (entries before the year start), dgResult2 (entries
    ''' from the year start onward) and the eight number boxes.
    ''' </summary>
    Public Sub gf_generateresult9(ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgResult1 As FMerge_DataGridViewEntry, ByRef dgResult2 As FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef cboInvestmentAssociates As FMerge_LookUp, ByRef numResult1TotalDebit As FMerge_NumberBox, ByRef numResult1TotalCredit As FMerge_NumberBox, ByRef numResult2TotalDebit As FMerge_NumberBox, ByRef numResult2TotalCredit As FMerge_NumberBox, ByRef numRemainPostAcqReserve As FMerge_NumberBox, ByRef numRemainPostAcqReserveCurYr As FMerge_NumberBox, ByRef cboShareOfResult As FMerge_LookUp, ByRef cboShareOfTax As FMerge_LookUp, ByRef numResult2ShareofResultDebit As FMerge_NumberBox, ByRef numResult2ShareofResultCredit As FMerge_NumberBox, ByRef numResult2ShareofTaxDebit As FMerge_NumberBox, ByRef numResult2ShareofTaxCredit As FMerge_NumberBox)
        Dim i As Integer
        Dim rowResult1, rowResult2 As DataGridViewRow
        Try
            ' Clearing both grids first means a repeated call replaces earlier output instead of
            ' appending to it.
            dgResult1.Rows.Clear()
            dgResult2.Rows.Clear()
            Dim dCapitalDate As String = ""
            Dim ds As New DataSet
            Dim dShareOfResultDebit, dShareOfResultCredit, dShareOfTaxDebit, dShareOfTaxCredit As Double
            dShareOfResultDebit = 0
            dShareOfResultCredit = 0
            dShareOfTaxDebit = 0
            dShareOfTaxCredit = 0

            ' Style 106 returns the year start as "dd mon yyyy" text, which CDate later parses. If
            ' no period matches, ISNULL falls back to year code 0. If no year row matches, the
            ' result is empty and dCapitalDate stays "".
            Dim sSQLCapitalDate As String = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) FROM M_Year WITH (NOLOCK) WHERE Fin_Year_Code IN (ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                                        "                                WHERE Fin_Period_Code = '" & clsExtended.gf_Period(dtDate.Value) & "'),0))"

            ds = clsConnection.gf_ExecuteDataset(sSQLCapitalDate)
            With ds
                If .Tables.Count > 0 Then
                    ' With an empty result dCapitalDate remains "", which later skips the whole
                    ' split. Both grids then stay empty and every total shows 0.
                    If .Tables(0).Rows.Count > 0 Then dCapitalDate = IsDBStrNull(.Tables(0).Rows(0).Item(0))
                End If
            End With

            ' The three Fin_COA_Code values are the account codes matched against each
            ' trial-balance row's Fin_COA_Code tag.
            Dim sInvestmentAssociates As String = cboInvestmentAssociates.Text("Fin_COA_Code")
            Dim sShareOfResult As String = cboShareOfResult.Text("Fin_COA_Code")
            Dim sShareOfTax As String = IsDBStrNull(cboShareOfTax.Text("Fin_COA_Code"))

            ' Guards every CDate(dCapitalDate) below; CDate of an empty string would raise.
            If dCapitalDate <> "" Then
                With dgTB
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            With .Rows(i)
                                ' Only rows whose account tag and journal tag are both non-empty
                                ' are considered, which excludes blank or partly filled grid rows.
                                If IsDBStrNull(.Cells("Fin_COA_Code").Tag) > "" And IsDBStrNull(.Cells("JournalNo").Tag) > "" Then
                                    If .Cells("Fin_COA_Code").Tag = sInvestmentAssociates Then
                                        ' This test and the one for dgResult1 are exact
                                        ' complements, so each matching row lands in exactly one
                                        ' of the two grids. A row dated on the year start itself
                                        ' goes to dgResult2.
                                        If CDate(.Cells("JournalDate").Value) >= CDate(dCapitalDate) Then
                                            dgResult2.Rows.Add(1)
                                            ' Count - 2 selects the row just added, assuming the
                                            ' grid keeps a trailing new-entry row after it.
                                            rowResult2 = dgResult2.Rows(dgResult2.Rows.Count - 2)
                                            rowResult2.Cells("JournalNo").Value = .Cells("JournalNo").Value
                                            rowResult2.Cells("JournalNo").Tag = .Cells("JournalNo").Tag
                                            rowResult2.Cells("JournalDate").Value = .Cells("JournalDate").Value
                                            rowResult2.Cells("Fin_COA_Code").Value = .Cells("Fin_COA_Code").Value
                                            rowResult2.Cells("Fin_COA_Code").Tag = .Cells("Fin_COA_Code").Tag
                                            rowResult2.Cells("Description").Value = .Cells("Description").Value
                                            rowResult2.Cells("Description").Tag = .Cells("Description").Tag
                                            ' FormatNumber's second argument False converts to
                                            ' zero decimal places. An amount of 1234.56 is
                                            ' therefore stored in the cell as "1,235".
                                            rowResult2.Cells("Debit").Value = FormatNumber(IsDBNumberNull(.Cells("Debit").Value), False)
                                            rowResult2.Cells("Credit").Value = FormatNumber(IsDBNumberNull(.Cells("Credit").Value), False)
                                            rowResult2.Cells("Type").Value = .Cells("Type").Value
                                            rowResult2.Cells("Type").Tag = .Cells("Type").Tag
                                            rowResult2.Cells("COA_LevelOne_Code").Value = .Cells("COA_LevelOne_Code").Value
                                            rowResult2.Cells("COA_LevelOne_Code").Tag = .Cells("COA_LevelOne_Code").Tag
                                        End If

                                        If CDate(.Cells("JournalDate").Value) < CDate(dCapitalDate) Then
                                            dgResult1.Rows.Add(1)
                                            rowResult1 = dgResult1.Rows(dgResult1.Rows.Count - 2)
                                            rowResult1.Cells("JournalNo").Value = .Cells("JournalNo").Value
                                            rowResult1.Cells("JournalNo").Tag = .Cells("JournalNo").Tag
                                            rowResult1.Cells("JournalDate").Value = .Cells("JournalDate").Value
                                            rowResult1.Cells("Fin_COA_Code").Value = .Cells("Fin_COA_Code").Value
                                            rowResult1.Cells("Fin_COA_Code").Tag = .Cells("Fin_COA_Code").Tag
                                            rowResult1.Cells("Description").Value = .Cells("Description").Value
                                            rowResult1.Cells("Description").Tag = .Cells("Description").Tag
                                            rowResult1.Cells("Debit").Value = FormatNumber(IsDBNumberNull(.Cells("Debit").Value), False)
                                            rowResult1.Cells("Credit").Value = FormatNumber(IsDBNumberNull(.Cells("Credit").Value), False)
                                            rowResult1.Cells("Type").Value = .Cells("Type").Value
                                            rowResult1.Cells("Type").Tag = .Cells("Type").Tag
                                            rowResult1.Cells("COA_LevelOne_Code").Value = .Cells("COA_LevelOne_Code").Value
                                            rowResult1.Cells("COA_LevelOne_Code").Tag = .Cells("COA_LevelOne_Code").Tag
                                        End If
                                    End If

                                    ' An empty share-of-result code disables this accumulation,
                                    ' leaving both sums at 0. Unlike the investment split, only
                                    ' postings from the year start onward are summed.
                                    If sShareOfResult <> "" Then
                                        If .Cells("Fin_COA_Code").Tag = sShareOfResult Then
                                            If CDate(.Cells("JournalDate").Value) >= CDate(dCapitalDate) Then
                                                dShareOfResultDebit = dShareOfResultDebit + IsDBNumberNull(.Cells("Debit").Value)
                                                dShareOfResultCredit = dShareOfResultCredit + IsDBNumberNull(.Cells("Credit").Value)
                                            End If
                                        End If
                                    End If

                                    ' Same rule as above for the share-of-tax account. Its code
                                    ' passes through IsDBStrNull before this empty-string check.
                                    If sShareOfTax <> "" Then
                                        If .Cells("Fin_COA_Code").Tag = sShareOfTax Then
                                            If CDate(.Cells("JournalDate").Value) >= CDate(dCapitalDate) Then
                                                dShareOfTaxDebit = dShareOfTaxDebit + IsDBNumberNull(.Cells("Debit").Value)
                                                dShareOfTaxCredit = dShareOfTaxCredit + IsDBNumberNull(.Cells("Credit").Value)
                                            End If
                                        End If
                                    End If

                                End If
                            End With
                        Next
                    End If
                End With
            End If

            Dim dTotalDebit, dTotalCredit, dTemp As Double
            dTotalDebit = 0
            dTotalCredit = 0
            dTemp = 0

            ' Totals are re-summed from the grid cells, which now hold rounded formatted text, not
            ' from the source amounts. Blank rows are again skipped by the same tag test.
            With dgResult1
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("Fin_COA_Code").Tag) > "" And IsDBStrNull(.Cells("JournalNo").Tag) > "" Then
                                dTotalDebit = dTotalDebit + IsDBNumberNull(.Cells("Debit").Value)
                                dTotalCredit = dTotalCredit + IsDBNumberNull(.Cells("Credit").Value)
                            End If
                        End With
                    Next
                End If
            End With

            numResult1TotalDebit.Text = FormatNumber(dTotalDebit, False)
            numResult1TotalCredit.Text = FormatNumber(dTotalCredit, False)

            ' The running totals are reused for dgResult2, so they must be reset here. Without the
            ' reset, dgResult2's totals would include dgResult1's.
            dTotalDebit = 0
            dTotalCredit = 0

            With dgResult2
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("Fin_COA_Code").Tag) > "" And IsDBStrNull(.Cells("JournalNo").Tag) > "" Then
                                dTotalDebit = dTotalDebit + IsDBNumberNull(.Cells("Debit").Value)
                                dTotalCredit = dTotalCredit + IsDBNumberNull(.Cells("Credit").Value)
                            End If
                        End With
                    Next
                End If
            End With

            numResult2TotalDebit.Text = FormatNumber(dTotalDebit, False)
            numResult2TotalCredit.Text = FormatNumber(dTotalCredit, False)
            ' The share sums were built from unrounded source values and are only rounded here for
            ' display.
            numResult2ShareofResultDebit.Text = FormatNumber(dShareOfResultDebit, False)
            numResult2ShareofResultCredit.Text = FormatNumber(dShareOfResultCredit, False)
            numResult2ShareofTaxDebit.Text = FormatNumber(dShareOfTaxDebit, False)
            numResult2ShareofTaxCredit.Text = FormatNumber(dShareOfTaxCredit, False)

            ' The before-year reserve is debit minus credit, read back from the formatted text
            ' boxes. For example, totals shown as "1,500" and "400" give 1,100. A credit-heavy
            ' balance yields a negative figure.
            dTemp = IsDBNumberNull(numResult1TotalDebit.Text) - IsDBNumberNull(numResult1TotalCredit.Text)
            numRemainPostAcqReserve.Text = FormatNumber(dTemp, False)
            dTemp = 0

            ' The same calculation for entries from the year start onward. dTemp was reset above,
            ' although it is fully reassigned here anyway.
            dTemp = IsDBNumberNull(numResult2TotalDebit.Text) - IsDBNumberNull(numResult2TotalCredit.Text)
            numRemainPostAcqReserveCurYr.Text = FormatNumber(dTemp, False)

        Catch ex As Exception
            ' Any exception goes to the shared handler, for example CDate failing on an unparsable
            ' JournalDate. Grids and boxes filled before the failure keep their partial contents.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

End Class
