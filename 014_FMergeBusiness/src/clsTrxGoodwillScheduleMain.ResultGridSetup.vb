' Rebuilds the column layouts of four FMerge entry grids: one result grid whose layout is chosen
' by a wizard key, and three trial-balance grids whose layout is chosen by a TB mode of "FC" or
' "LC". Each grid is emptied of rows and columns, then rebuilt by inserting columns at consecutive
' indexes and configuring each one through that index straight after it is inserted. The result
' grid is handled first and the trial-balance grids second, and the two passes share no state.
' Column names are the stable handles, because the same name sits at different positions from one
' layout to the next.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix


#Region " Definitions "

Partial Public Class clsTrxGoodwillScheduleMain

    Inherits clsData


#Region " 4.      Initialization "

#Region " 4.1.    gf_IntializeResult1_Result2 "

    ''' <summary>
    ''' Only the grids' rows and columns are changed; nothing is read back from them and no data is
    ''' loaded. An unrecognised wizard key leaves the result grid exactly as it was, old rows and
    ''' columns included, while the three trial-balance grids are still rebuilt.
    ''' </summary>
    Public Function gf_IntializeResult1_Result2(ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgTB3 As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                                ByVal sWizard As String, _
                                                ByVal sTB As String) As Boolean


        ' Each branch starts from an empty grid, so a second call with a different key replaces
        ' the previous layout instead of adding to it. Every layout built inline here opens with
        ' the same two lookup columns, AccCode and FinCOACode, and ends with a hidden Type column.
        ' Only the numeric columns between them differ.
        Select Case sWizard


            ' Seven columns: code, description, TB amount, exchange rate, shareholding percentage,
            ' computed amount and hidden Type.
            Case "Goodwill"

                With dgResult

                    ' Clearing rows and then columns leaves an empty collection, which is what
                    ' lets the Insert calls below use indexes 0, 1, 2 and so on as plain appends.
                    .Rows.Clear()
                    .Columns.Clear()

                    ' Each column is configured through Item(n) right after it is inserted at n.
                    ' If the inserts were reordered, the captions, names and flags in a block
                    ' would land on the wrong column.
                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    ' Width is the caption length with no multiplier. "Account Code" has 12
                    ' characters, so this column starts 12 pixels wide. The same expression is
                    ' used for column 0 in every result layout below.
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    ' The description column is also a lookup column and carries the same Tag
                    ' value as column 0. Its Name is FinCOACode, not Description, and code that
                    ' reads it by name must use that string.
                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    ' "Description" has 11 characters, and 11 × 56 gives 616 pixels, the widest
                    ' column in this layout.
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 56

                    ' FMerge_NumberBox columns hold the amounts, rates and percentages. TB_Amount
                    ' is 17 × 10 = 170 pixels wide.
                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "TB Debit/(Credit)"
                    .Columns.Item(2).Name = "TB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 10

                    ' The exchange rate is 13 × 10 = 130 pixels and stays editable, unlike the two
                    ' columns after it.
                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "Exchange Rate"
                    .Columns.Item(3).Name = "Rate"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 10


                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "% of Shareholding"
                    .Columns.Item(4).Name = "Percentage"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 8
                    ' Where a Percentage column exists it is read-only in every inline layout, and
                    ' so is Amount. The user can edit the inputs but not these results, so their
                    ' values have to be written by code.
                    .Columns.Item(4).ReadOnly = True

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Debit/(Credit)"
                    .Columns.Item(5).Name = "Amount"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 8
                    .Columns.Item(5).ReadOnly = True

                    ' Type is always the last column of an inline result layout, but its index
                    ' depends on the layout: 6 here, and 5, 7, 8 or 11 elsewhere. Amount likewise
                    ' moves between 4 and 10. Both must be found by Name, not by position.
                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(6).HeaderText = "Type"
                    .Columns.Item(6).Name = "Type"
                    .Columns.Item(6).Visible = False

                End With


            ' The Goodwill layout without the exchange-rate column, so Percentage moves to index
            ' 3, Amount to 4 and Type to 5. Widths are rescaled: Description is 11 × 60 = 660 and
            ' TB_Amount is 17 × 18 = 306 pixels.
            Case "PiecemealGoodwill"

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 60

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "TB Debit/(Credit)"
                    .Columns.Item(2).Name = "TB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "% of Shareholding"
                    .Columns.Item(3).Name = "Percentage"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 8
                    .Columns.Item(3).ReadOnly = True

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Debit/(Credit)"
                    .Columns.Item(4).Name = "Amount"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 11
                    .Columns.Item(4).ReadOnly = True

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(5).HeaderText = "Type"
                    .Columns.Item(5).Name = "Type"
                    .Columns.Item(5).Visible = False

                End With


            ' MIPL and MIPLNew share one eight-column layout that has both a piecemeal TB amount
            ' (PTB_Amount) and a TB amount (TB_Amount). The two keys differ only in the visibility
            ' step at the end of this branch.
            Case "MIPL", "MIPLNew"

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    ' "Piecemeal TB Dr/(Cr)" has 20 characters, giving 20 × 13 = 260 pixels. The
                    ' plain TB column after it is 10 × 12 = 120.
                    .Columns.Item(2).HeaderText = "Piecemeal TB Dr/(Cr)"
                    .Columns.Item(2).Name = "PTB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 13

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "TB Dr/(Cr)"
                    .Columns.Item(3).Name = "TB_Amount"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 12

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Exchange Rate"
                    .Columns.Item(4).Name = "Rate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 9

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "% of Shareholding"
                    .Columns.Item(5).Name = "Percentage"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 7
                    .Columns.Item(5).ReadOnly = True

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "Debit/(Credit)"
                    .Columns.Item(6).Name = "Amount"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 8
                    .Columns.Item(6).ReadOnly = True

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(7).HeaderText = "Type"
                    .Columns.Item(7).Name = "Type"
                    .Columns.Item(7).Visible = False

                    ' For MIPLNew, Rate at index 4 and Percentage at index 5 are hidden, not
                    ' removed. Indexes and names stay the same as in MIPL, so code that addresses
                    ' these columns still finds them.
                    If sWizard = "MIPLNew" Then
                        .Columns.Item(4).Visible = False
                        .Columns.Item(5).Visible = False
                    End If

                End With


            ' A current rate (CRate) and a previous rate (PRate) replace the single exchange rate.
            ' Both stay editable and sit between TB_Amount and the locked Percentage and Amount
            ' columns.
            Case "MIExchange" '2

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 58

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "TB Dr/(Cr)"
                    .Columns.Item(2).Name = "TB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 14

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    ' The current rate is 12 × 10 = 120 pixels and the previous rate is 13 × 8 =
                    ' 104.
                    .Columns.Item(3).HeaderText = "Current Rate"
                    .Columns.Item(3).Name = "CRate"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 10

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Previous Rate"
                    .Columns.Item(4).Name = "PRate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 8

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "% of Shareholding"
                    .Columns.Item(5).Name = "Percentage"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 7
                    .Columns.Item(5).ReadOnly = True

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "Debit/(Credit)"
                    .Columns.Item(6).Name = "Amount"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 8
                    .Columns.Item(6).ReadOnly = True

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(7).HeaderText = "Type"
                    .Columns.Item(7).Name = "Type"
                    .Columns.Item(7).Visible = False

                End With


            ' Nine columns: piecemeal and current TB amounts, then a closing rate and an average
            ' rate. The name CRate is reused from MIExchange, although the caption here reads
            ' "Closing Rate".
            Case "MIExchange2" '3

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "Piecemeal TB Dr/(Cr)"
                    .Columns.Item(2).Name = "PTB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 13

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "TB Dr/(Cr)"
                    .Columns.Item(3).Name = "TB_Amount"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 15

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Closing Rate"
                    .Columns.Item(4).Name = "CRate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 10

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Average Rate"
                    .Columns.Item(5).Name = "ARate"
                    ' "Closing Rate" and "Average Rate" both have 12 characters, giving 120 and 96
                    ' pixels.
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 8

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "% of Shareholding"
                    .Columns.Item(6).Name = "Percentage"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 7
                    .Columns.Item(6).ReadOnly = True

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(7).HeaderText = "Debit/(Credit)"
                    .Columns.Item(7).Name = "Amount"
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 7
                    .Columns.Item(7).ReadOnly = True

                    .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(8).HeaderText = "Type"
                    .Columns.Item(8).Name = "Type"
                    .Columns.Item(8).Visible = False

                End With


            ' Seven columns that set a disposal TB (DispTB_Amount) beside an acquisition TB
            ' (AcqTB_Amount). No rate column is built in this layout, so no Rate, CRate or ARate
            ' name exists while it is active.
            Case "MIDisposal" '4

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 60

                    ' "Disposal TB Dr/(Cr)" has 19 characters, giving 19 × 12 = 228 pixels. The
                    ' acquisition column after it is 22 × 8 = 176.
                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "Disposal TB Dr/(Cr)"
                    .Columns.Item(2).Name = "DispTB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 12

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "Acquisition TB Dr/(Cr)"
                    .Columns.Item(3).Name = "AcqTB_Amount"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 8

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "% of Shareholding"
                    .Columns.Item(4).Name = "Percentage"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 7
                    .Columns.Item(4).ReadOnly = True

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Debit/(Credit)"
                    .Columns.Item(5).Name = "Amount"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 8
                    .Columns.Item(5).ReadOnly = True

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(6).HeaderText = "Type"
                    .Columns.Item(6).Name = "Type"
                    .Columns.Item(6).Visible = False

                End With


            ' The MIDisposal layout without the acquisition TB column, leaving six columns: code,
            ' description, DispTB_Amount, Percentage, Amount and hidden Type.
            Case "PieceMIDisposal" '5

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 60

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "Disposal TB Dr/(Cr)"
                    .Columns.Item(2).Name = "DispTB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 12

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "% of Shareholding"
                    .Columns.Item(3).Name = "Percentage"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 8
                    .Columns.Item(3).ReadOnly = True

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Debit/(Credit)"
                    .Columns.Item(4).Name = "Amount"
                    ' Amount is widened here to 14 × 12 = 168 pixels, against 112 in the Goodwill
                    ' layout.
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 12
                    .Columns.Item(4).ReadOnly = True

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(5).HeaderText = "Type"
                    .Columns.Item(5).Name = "Type"
                    .Columns.Item(5).Visible = False

                End With

            ' Nine columns with two shareholding percentages, one at subsidiary date and one at
            ' investment date, in place of a single Percentage column.
            Case "AcqReserve" '6

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55

                    ' The caption "TB Dr/(Cr)" is on the column named PTB_Amount, and "Piecemeal
                    ' TB Dr/(Cr)" is on the one named TB_Amount. This is the opposite pairing to
                    ' the MIPL layout, and a read by name returns the cells in this pairing.
                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "TB Dr/(Cr)"
                    .Columns.Item(2).Name = "PTB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 22

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "Piecemeal TB Dr/(Cr)"
                    .Columns.Item(3).Name = "TB_Amount"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 10

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Exchange Rate"
                    .Columns.Item(4).Name = "Rate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 10

                    ' Among the layouts built in this method, PercentageSub is the only
                    ' shareholding column left editable. Its caption has 35 characters, so it is
                    ' 35 × 3 = 105 pixels wide.
                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "% of Shareholding (Subsidiary Date)"
                    .Columns.Item(5).Name = "PercentageSub"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 3


                    ' PercentageInv is locked, as Percentage is in the other layouts. Its
                    ' 35-character caption also gives 105 pixels.
                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "% of Shareholding (Investment Date)"
                    .Columns.Item(6).Name = "PercentageInv"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 3
                    .Columns.Item(6).ReadOnly = True

                    ' Amount sits at index 7. This layout has no column named Percentage at all,
                    ' so a lookup of that name finds nothing while it is active.
                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(7).HeaderText = "Debit/(Credit)"
                    .Columns.Item(7).Name = "Amount"
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 7
                    .Columns.Item(7).ReadOnly = True

                    .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(8).HeaderText = "Type"
                    .Columns.Item(8).Name = "Type"
                    .Columns.Item(8).Visible = False

                End With

            ' Nine columns with three editable rates, PrevRate, CRate and PieceRate, after a
            ' single TB_Amount whose caption calls it the previous TB.
            Case "MIExchange_335" '7

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 58

                    ' The previous-TB column is 19 × 14 = 266 pixels. The three rate captions give
                    ' 21 × 8 = 168, 20 × 8 = 160 and 22 × 7 = 154.
                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "Previous TB Dr/(Cr)"
                    .Columns.Item(2).Name = "TB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 14

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "Previous Closing Rate"
                    .Columns.Item(3).Name = "PrevRate"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 8

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Current Closing Rate"
                    .Columns.Item(4).Name = "CRate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 8

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Piecemeal Closing Rate"
                    .Columns.Item(5).Name = "PieceRate"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 7

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "% of Shareholding"
                    .Columns.Item(6).Name = "Percentage"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 6
                    .Columns.Item(6).ReadOnly = True

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(7).HeaderText = "Debit/(Credit)"
                    .Columns.Item(7).Name = "Amount"
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 7
                    .Columns.Item(7).ReadOnly = True

                    .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(8).HeaderText = "Type"
                    .Columns.Item(8).Name = "Type"
                    .Columns.Item(8).Visible = False

                End With

            ' The widest layout, with twelve columns: three TB amounts (PrevTB_Amount,
            ' PieceTB_Amount, TB_Amount) and four rates, a closing and an average rate for both
            ' the piecemeal and the current period. Amount ends up at index 10 and Type at 11.
            Case "MIExchange2_335" '8

                With dgResult

                    .Rows.Clear()
                    .Columns.Clear()

                    .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "Account Code"
                    .Columns.Item(0).Name = "AccCode"
                    .Columns.Item(0).Tag = "Fin_COA_Code"
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText)


                    .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "Description"
                    .Columns.Item(1).Name = "FinCOACode"
                    .Columns.Item(1).Tag = "Fin_COA_Code"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "Previous TB Dr/(Cr)"
                    .Columns.Item(2).Name = "PrevTB_Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 10

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "Piecemeal TB Dr/(Cr)"
                    .Columns.Item(3).Name = "PieceTB_Amount"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 9

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "TB Dr/(Cr)"
                    .Columns.Item(4).Name = "TB_Amount"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 13

                    ' PRate here names the piecemeal closing rate, whereas in MIExchange the same
                    ' name is on the previous rate. A lookup by name returns whichever column the
                    ' active layout gave that name.
                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Piecemeal Closing Rate"
                    .Columns.Item(5).Name = "PRate"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 5

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "Piecemeal Average Rate"
                    .Columns.Item(6).Name = "PARate"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 4

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(7).HeaderText = "Current Closing Rate"
                    .Columns.Item(7).Name = "CurRate"
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 5

                    .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(8).HeaderText = "Current Average Rate"
                    .Columns.Item(8).Name = "CurARate"
                    .Columns.Item(8).Width = Len(.Columns.Item(8).HeaderText) * 5

                    ' Multipliers drop to 4 or 5 so twelve columns fit. Percentage is 17 × 5 = 85
                    ' pixels and Amount is 14 × 5 = 70.
                    .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(9).HeaderText = "% of Shareholding"
                    .Columns.Item(9).Name = "Percentage"
                    .Columns.Item(9).Width = Len(.Columns.Item(9).HeaderText) * 5
                    .Columns.Item(9).ReadOnly = True

                    .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(10).HeaderText = "Debit/(Credit)"
                    .Columns.Item(10).Name = "Amount"
                    .Columns.Item(10).Width = Len(.Columns.Item(10).HeaderText) * 5
                    .Columns.Item(10).ReadOnly = True

                    .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns.Item(11).HeaderText = "Type"
                    .Columns.Item(11).Name = "Type"
                    .Columns.Item(11).Visible = False

                End With


            ' Associates disposal is the only branch that does not build its layout inline. It
            ' passes the result grid to gf_InitializeAssociatesDGV with False as the second
            ' argument, and that routine decides the resulting columns.
            Case "DisposalAssociates"

                gf_InitializeAssociatesDGV(dgResult, False)


        End Select


        ' The three trial-balance grids are rebuilt on every call, whatever the wizard key. dgTB1
        ' and dgTB2 get the same nine columns: code, description, foreign debit, foreign credit,
        ' rate, local debit, local credit, and hidden Type and level-one columns.
        With dgTB1

            .Rows.Clear()
            .Columns.Clear()

            .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(0).HeaderText = "Account Code"
            .Columns.Item(0).Tag = "Fin_COA_Code"
            ' Unlike in the result layouts, the code column here is multiplied: 12 × 10 = 120
            ' pixels. The description column is 11 × 45 = 495.
            .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(0).Name = "Fin_COA_Code"

            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(1).HeaderText = "Description"
            .Columns.Item(1).Tag = "Fin_COA_Code"
            .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 45
            .Columns.Item(1).Name = "Description"

            ' Forex_Debit's caption ends in a space, so its length is 9, not 8. The width is 9 ×
            ' 18 = 162, and the credit, debit and credit columns reuse this same length of 9.
            .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(2).HeaderText = "TB Debit "
            .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18
            .Columns.Item(2).Name = "Forex_Debit"
            ' In LC mode the foreign debit, foreign credit and rate columns are hidden but still
            ' created. Columns 5 to 8 therefore keep the same indexes in both modes.
            If sTB = "LC" Then .Columns.Item(2).Visible = False
            .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(3).HeaderText = "TB Credit"
            ' Width is taken from column 2's caption rather than this column's own, giving 9 × 16
            ' = 144 pixels. "TB Credit" is also 9 characters, so the result is the same.
            .Columns.Item(3).Width = Len(.Columns.Item(2).HeaderText) * 16
            .Columns.Item(3).Name = "Forex_Credit"
            If sTB = "LC" Then .Columns.Item(3).Visible = False
            .Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(4).HeaderText = "Rate"
            ' "Rate" gives 4 × 20 = 80 pixels.
            .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 20
            .Columns.Item(4).Name = "Rate"
            If sTB = "LC" Then .Columns.Item(4).Visible = False
            .Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(5).HeaderText = "Debit "
            ' Debit and Credit both size from column 2's 9-character caption, so each is 9 × 11 =
            ' 99 pixels.
            .Columns.Item(5).Width = Len(.Columns.Item(2).HeaderText) * 11
            .Columns.Item(5).Name = "Debit"
            .Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' In FC mode the local Debit and Credit columns are locked, leaving the foreign debit,
            ' foreign credit and rate as the editable inputs. In LC mode Debit and Credit are the
            ' only visible amount columns and stay editable. Any other sTB value leaves every
            ' column in dgTB1 and dgTB2 visible and editable.
            If sTB = "FC" Then .Columns.Item(5).ReadOnly = True

            .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(6).HeaderText = "Credit"
            .Columns.Item(6).Width = Len(.Columns.Item(2).HeaderText) * 11
            .Columns.Item(6).Name = "Credit"
            .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If sTB = "FC" Then .Columns.Item(6).ReadOnly = True


            ' Type and COA_LevelOne_Code are hidden lookup columns with their own Tag values. They
            ' are sized from column 0's caption, 12 × 10 = 120 pixels, although they are never
            ' shown.
            .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(7).HeaderText = "Account Type"
            .Columns.Item(7).Tag = "Type"
            .Columns.Item(7).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(7).Visible = False
            .Columns.Item(7).Name = "Type"

            .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(8).HeaderText = "Level One"
            .Columns.Item(8).Tag = "COA_LevelOne_Code"
            .Columns.Item(8).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(8).Visible = False
            .Columns.Item(8).Name = "COA_LevelOne_Code"

        End With

        ' dgTB2 repeats the dgTB1 steps one for one, so both grids come out with the same names,
        ' indexes, visibility and locking.
        With dgTB2

            .Rows.Clear()
            .Columns.Clear()

            .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(0).HeaderText = "Account Code"
            .Columns.Item(0).Tag = "Fin_COA_Code"
            .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(0).Name = "Fin_COA_Code"

            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(1).HeaderText = "Description"
            .Columns.Item(1).Tag = "Fin_COA_Code"
            .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 45
            .Columns.Item(1).Name = "Description"

            .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(2).HeaderText = "TB Debit "
            .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18
            .Columns.Item(2).Name = "Forex_Debit"

            ' The same LC hiding and FC locking as in dgTB1, applied to the same indexes.
            If sTB = "LC" Then .Columns.Item(2).Visible = False
            .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(3).HeaderText = "TB Credit"
            .Columns.Item(3).Width = Len(.Columns.Item(2).HeaderText) * 16
            .Columns.Item(3).Name = "Forex_Credit"
            If sTB = "LC" Then .Columns.Item(3).Visible = False
            .Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(4).HeaderText = "Rate"
            .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 20
            .Columns.Item(4).Name = "Rate"
            If sTB = "LC" Then .Columns.Item(4).Visible = False
            .Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(5).HeaderText = "Debit "
            .Columns.Item(5).Width = Len(.Columns.Item(2).HeaderText) * 11
            .Columns.Item(5).Name = "Debit"
            .Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If sTB = "FC" Then .Columns.Item(5).ReadOnly = True

            .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns.Item(6).HeaderText = "Credit"
            .Columns.Item(6).Width = Len(.Columns.Item(2).HeaderText) * 11
            .Columns.Item(6).Name = "Credit"
            .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If sTB = "FC" Then .Columns.Item(6).ReadOnly = True

            .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(7).HeaderText = "Account Type"
            .Columns.Item(7).Tag = "Type"
            .Columns.Item(7).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(7).Visible = False
            .Columns.Item(7).Name = "Type"

            .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(8).HeaderText = "Level One"
            .Columns.Item(8).Tag = "COA_LevelOne_Code"
            .Columns.Item(8).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(8).Visible = False
            .Columns.Item(8).Name = "COA_LevelOne_Code"

        End With

        ' dgTB3 ends with the same nine columns as the other two grids. It builds columns 2 to 6
        ' inside a Select on sTB instead of with inline If checks.
        With dgTB3

            .Rows.Clear()
            .Columns.Clear()

            .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(0).HeaderText = "Account Code"
            .Columns.Item(0).Tag = "Fin_COA_Code"
            .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(0).Name = "Fin_COA_Code"

            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(1).HeaderText = "Description"
            .Columns.Item(1).Tag = "Fin_COA_Code"
            .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 45
            .Columns.Item(1).Name = "Description"
            ' Only "FC" and "LC" are handled here. For any other value, columns 2 to 6 are never
            ' inserted and the grid holds two columns, so the Insert at index 7 below is past the
            ' end of the collection. Callers must pass one of these two values.
            Select Case sTB

                ' FC: the foreign debit, foreign credit and rate are visible and editable, while
                ' the local Debit and Credit are visible but read-only, the same as dgTB1 in FC
                ' mode.
                Case "FC"

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "TB Debit "
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18
                    .Columns.Item(2).Name = "Forex_Debit"
                    .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "TB Credit"
                    .Columns.Item(3).Width = Len(.Columns.Item(2).HeaderText) * 16
                    .Columns.Item(3).Name = "Forex_Credit"
                    .Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Rate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 20
                    .Columns.Item(4).Name = "Rate"
                    .Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Debit "
                    .Columns.Item(5).Width = Len(.Columns.Item(2).HeaderText) * 11
                    .Columns.Item(5).Name = "Debit"
                    .Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns.Item(5).ReadOnly = True

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "Credit"
                    .Columns.Item(6).Width = Len(.Columns.Item(2).HeaderText) * 11
                    .Columns.Item(6).Name = "Credit"
                    .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns.Item(6).ReadOnly = True

                ' LC: the three foreign-currency columns exist but are hidden, and Debit and
                ' Credit stay editable, the same as dgTB1 in LC mode.
                Case "LC"


                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "TB Debit "
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18
                    .Columns.Item(2).Name = "Forex_Debit"
                    .Columns.Item(2).Visible = False
                    .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "TB Credit"
                    .Columns.Item(3).Width = Len(.Columns.Item(2).HeaderText) * 16
                    .Columns.Item(3).Name = "Forex_Credit"
                    .Columns.Item(3).Visible = False
                    .Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Rate"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 20
                    .Columns.Item(4).Name = "Rate"
                    .Columns.Item(4).Visible = False
                    .Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Debit "
                    .Columns.Item(5).Width = Len(.Columns.Item(2).HeaderText) * 11
                    .Columns.Item(5).Name = "Debit"
                    .Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "Credit"
                    .Columns.Item(6).Width = Len(.Columns.Item(2).HeaderText) * 11
                    .Columns.Item(6).Name = "Credit"
                    .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            End Select


            ' These two columns are inserted after the Select. They land at indexes 7 and 8 only
            ' because each branch inserted exactly five columns, so a branch that added or dropped
            ' one would shift them.
            .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(7).HeaderText = "Account Type"
            .Columns.Item(7).Tag = "Type"
            .Columns.Item(7).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(7).Visible = False
            .Columns.Item(7).Name = "Type"

            .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns.Item(8).HeaderText = "Level One"
            .Columns.Item(8).Tag = "COA_LevelOne_Code"
            .Columns.Item(8).Width = Len(.Columns.Item(0).HeaderText) * 10
            .Columns.Item(8).Visible = False
            .Columns.Item(8).Name = "COA_LevelOne_Code"

        End With

    End Function

#End Region

#End Region

End Class

#End Region
