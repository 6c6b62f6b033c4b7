' A single CellEndEdit handler keeps one grid row consistent after the user leaves a cell. It
' locks or unlocks dependent cells, fills in the entity currency, picks an exchange rate and
' recalculates the row's amounts. The steps run top to bottom in a fixed order: selection resets,
' then syncing cell access with the three manual flags, then the rate, then recalculations for the
' edited column, and finally the local value. Locked cells are painted Beige with ReadOnly set and
' editable ones are painted White, so colour and ReadOnly are always changed together. Cell Tags
' hold selection keys and a currency-source marker that later steps read.
Imports FMergeBusiness
Imports DrateTix
Imports VB = Microsoft.VisualBasic

Partial Public Class Trx_AdvInterco_Stock_Entry
    Inherits bsForm

    ''' <summary>
    ''' Runs once for each finished cell edit. e.ColumnIndex decides which branches fire, but the
    ''' access-sync and rate steps further down run whatever column was edited. It also reads other
    ''' form controls: the visibility of cboImmediateHolding, plus numAddAvrDesc, numAddAvrRate,
    ''' cboEntity and cboPeriod.
    ''' </summary>
    Private Sub dgvUnrealisedProfit_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnrealisedProfit.CellEndEdit
        With dgvUnrealisedProfit
            ' Nothing happens unless some cell is selected, and the first selected cell's error
            ' text is cleared before any recalculation.
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    ' Only the four amount columns are reformatted here; Price, ProfitMargin and
                    ' Rate get their own precision further down.
                    If e.ColumnIndex = .Columns("Quantity").Index Or e.ColumnIndex = .Columns("InventoryAmt").Index Or e.ColumnIndex = .Columns("UnrealProfit").Index Or e.ColumnIndex = .Columns("LocalValue").Index Then
                        ' N0 means group separators and no decimals, so an entry of 1234.56 shows
                        ' as 1,235 under a comma-grouping culture.
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If
                End If
                ' Stock edit: an empty Stock tag means no stock is chosen, so every dependent cell
                ' in the row is cleared and locked. A chosen stock only unlocks Entity, and the
                ' remaining cells wait for an Entity choice.
                If e.ColumnIndex = .Columns("Stock").Index Then
                    ' The Tag is tested rather than the displayed Value, so a cell counts as
                    ' chosen only when a selection key was stored in its Tag.
                    If clsExtended.IsDBStrNull(.Item(e.ColumnIndex, e.RowIndex).Tag) = "" Then
                        .Item(.Columns("Entity").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("Entity").Index, e.RowIndex).Value = ""
                        .Item(.Columns("Entity").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Entity").Index, e.RowIndex).ReadOnly = True

                        ' IsBuyer is reset to False, which sends the rate step below down the
                        ' non-buyer path for this row.
                        .Item(.Columns("IsBuyer").Index, e.RowIndex).Value = False
                        .Item(.Columns("IsBuyer").Index, e.RowIndex).ReadOnly = True

                        ' Numeric cells are reset to the string "0" and flag cells to False, so
                        ' the manual-flag checks below treat the row as fully automatic.
                        .Item(.Columns("Quantity").Index, e.RowIndex).Value = "0"
                        .Item(.Columns("Quantity").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("Quantity").Index, e.RowIndex).Style.BackColor = Color.Beige

                        .Item(.Columns("Price").Index, e.RowIndex).Value = "0"
                        .Item(.Columns("Price").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("Price").Index, e.RowIndex).Style.BackColor = Color.Beige

                        .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).Value = False
                        .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).ReadOnly = True

                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).Value = "0"
                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).Style.BackColor = Color.Beige

                        .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False
                        .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).ReadOnly = True

                        ' The cleared currency tag is refilled by the default-currency step below
                        ' whenever the holding combo is hidden.
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = ""
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = True

                        .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False
                        .Item(.Columns("ManualRate").Index, e.RowIndex).ReadOnly = True
                    Else
                        ' Only Entity is reopened here; IsBuyer, Quantity and the other cells stay
                        ' locked until the Entity branch below unlocks them.
                        .Item(.Columns("Entity").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Entity").Index, e.RowIndex).ReadOnly = False

                    End If
                End If
                ' Entity edit: the reset matches the Stock branch except that Entity itself is
                ' left alone. A chosen entity unlocks every dependent cell except EntityCurrency,
                ' which is editable only while cboImmediateHolding is visible.
                If e.ColumnIndex = .Columns("Entity").Index Then
                    If clsExtended.IsDBStrNull(.Item(.Columns("Entity").Index, e.RowIndex).Tag) = "" Then
                        .Item(.Columns("IsBuyer").Index, e.RowIndex).Value = False
                        .Item(.Columns("IsBuyer").Index, e.RowIndex).ReadOnly = True

                        .Item(.Columns("Quantity").Index, e.RowIndex).Value = "0"
                        .Item(.Columns("Quantity").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("Quantity").Index, e.RowIndex).Style.BackColor = Color.Beige

                        .Item(.Columns("Price").Index, e.RowIndex).Value = "0"
                        .Item(.Columns("Price").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("Price").Index, e.RowIndex).Style.BackColor = Color.Beige

                        .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).Value = False
                        .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).ReadOnly = True

                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).Value = "0"
                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).Style.BackColor = Color.Beige

                        .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False
                        .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).ReadOnly = True

                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = ""
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = True

                        .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False
                        .Item(.Columns("ManualRate").Index, e.RowIndex).ReadOnly = True
                    Else
                        .Item(.Columns("IsBuyer").Index, e.RowIndex).ReadOnly = False

                        .Item(.Columns("Quantity").Index, e.RowIndex).ReadOnly = False
                        .Item(.Columns("Quantity").Index, e.RowIndex).Style.BackColor = Color.White

                        .Item(.Columns("Price").Index, e.RowIndex).ReadOnly = False
                        .Item(.Columns("Price").Index, e.RowIndex).Style.BackColor = Color.White

                        .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).ReadOnly = False

                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).ReadOnly = False
                        .Item(.Columns("ProfitMargin").Index, e.RowIndex).Style.BackColor = Color.White

                        .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).ReadOnly = False

                        ' With the holding combo hidden, the step below forces the default
                        ' currency into this cell, so it stays locked.
                        If cboImmediateHolding.Visible = False Then
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.Beige
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = True
                        Else
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = False
                        End If

                        .Item(.Columns("ManualRate").Index, e.RowIndex).ReadOnly = False

                    End If
                End If
                ' This runs after every edit, including right after the Stock and Entity resets
                ' above cleared the currency tag. While the holding combo is hidden, an empty tag
                ' on the edited row is refilled with the default currency and tag "1".
                If cboImmediateHolding.Visible = False Then
                    If clsExtended.IsDBStrNull(.Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag) = "" Then
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = "1"
                        ' Tag "1" marks the default currency. The non-buyer rate step below
                        ' matches this tag and takes its rate from numAddAvrRate.
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = numAddAvrDesc.Text
                    End If
                End If

                ' The IsBuyer toggle decides where the row's currency comes from. A non-buyer gets
                ' the default currency when the holding combo is hidden, or a blank editable cell
                ' when it is shown. A buyer gets the entity's own currency, which is locked.
                If e.ColumnIndex = .Columns("IsBuyer").Index Then
                    If .Item(.Columns("IsBuyer").Index, e.RowIndex).Value = False Then
                        If cboImmediateHolding.Visible = False Then
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = "1"
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = numAddAvrDesc.Text
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.Beige
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = True
                        Else
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = ""
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = False
                        End If
                    Else
                        If clsExtended.IsDBStrNull(.Item(.Columns("Entity").Index, e.RowIndex).Tag) <> "" Then
                            Dim strArr() As String
                            ' The Entity tag holds fields separated by "|", and the first two are
                            ' used. For example, a tag "E01|No" gives strArr(0) = "E01" and
                            ' strArr(1) = "No".
                            strArr = Split(Trim(.Item(.Columns("Entity").Index, e.RowIndex).Tag), "|")
                            If strArr.Length > 0 Then
                                Dim strEntityMainCurrency As String
                                ' Tag "3" marks a currency taken from the entity, as distinct from
                                ' "1" for the default currency and "" for none.
                                .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = "3"
                                ' The two Entity tag fields go to gf_DataGridCurrency, and
                                ' whatever it returns becomes the currency text shown in the cell.
                                strEntityMainCurrency = pclsTrxAdvIntercoStockEntry.gf_DataGridCurrency(strArr(0), strArr(1))
                                .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = strEntityMainCurrency
                            Else
                                .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = ""
                                .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = ""
                            End If
                        Else
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = ""
                        End If
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).ReadOnly = True
                    End If
                End If

                ' Every edit re-syncs InventoryAmt with its manual flag: False locks the amount so
                ' that it is computed, and True opens it for typing.
                Try
                    If .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).Value = False Then
                        .Item(.Columns("InventoryAmt").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("InventoryAmt").Index, e.RowIndex).ReadOnly = True
                    Else
                        .Item(.Columns("InventoryAmt").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("InventoryAmt").Index, e.RowIndex).ReadOnly = False
                    End If
                Catch ex As Exception
                    .Item(.Columns("InventoryAmt").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("InventoryAmt").Index, e.RowIndex).ReadOnly = True
                End Try

                ' UnrealProfit follows ManualUnrealProfit in the same way, with the same locking
                ' fallback when the flag can't be read.
                Try
                    If .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False Then
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).ReadOnly = True
                    Else
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).ReadOnly = False
                    End If
                Catch ex As Exception
                    .Item(.Columns("UnrealProfit").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("UnrealProfit").Index, e.RowIndex).ReadOnly = True
                End Try

                ' Rate step: with ManualRate False the rate is recomputed on every edit and then
                ' locked; otherwise the typed rate is kept and the cell is opened. An exception
                ' anywhere in the lookup falls back to numAddAvrRate.
                Try
                    If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then
                        Try
                            ' Non-buyer rows use numAddAvrRate directly when cboEntity's RefEntity
                            ' reads "No". Otherwise the EntityCurrency tag picks the source: ""
                            ' gives 0, "1" gives numAddAvrRate, and any other tag uses the holding
                            ' entity's rate.
                            If Not CBool(.Item(.Columns("IsBuyer").Index, e.RowIndex).Value) Then
                                If cboEntity.Text("RefEntity") = "No" Then
                                    .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                Else
                                    Select Case clsExtended.IsDBStrNull(.Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag)
                                        Case ""
                                            .Item(.Columns("Rate").Index, e.RowIndex).Value = 0
                                        Case "1"
                                            .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                        Case Else
                                            If cboImmediateHolding.Text.Trim <> "" Then
                                                Dim strEntity As String = cboImmediateHolding.Text("Fin_Entity_Main_Code")

                                                ' gf_RetrieveCurrency is given a throwaway
                                                ' FMerge_NumberBox along with the period combo and
                                                ' "PL". The box's Text is then formatted into Rate
                                                ' and the box is disposed.
                                                Dim HoldingRate As New DrateTix.FMerge_NumberBox
                                                clsExtended.gf_RetrieveCurrency(strEntity, HoldingRate, cboPeriod, "PL")
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(HoldingRate.Text))
                                                HoldingRate.Dispose()
                                            Else
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = 0
                                            End If
                                    End Select
                                End If
                            Else
                                ' Buyer rows: the Entity tag's second field chooses the lookup,
                                ' with "No" going to gf_RetrieveCurrency and anything else to
                                ' gf_RetrieveRefEntityCurrency, both keyed on the first field. An
                                ' empty tag uses numAddAvrRate.
                                If clsExtended.IsDBStrNull(.Item(.Columns("Entity").Index, e.RowIndex).Tag) <> "" Then
                                    Dim strArr() As String
                                    strArr = Split(Trim(.Item(.Columns("Entity").Index, e.RowIndex).Tag), "|")
                                    If strArr.Length > 0 Then
                                        Dim strRefEntity As New DrateTix.FMerge_NumberBox
                                        If strArr(1) = "No" Then
                                            clsExtended.gf_RetrieveCurrency(strArr(0), strRefEntity, cboPeriod, "PL")
                                            .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(strRefEntity.Text))
                                        Else
                                            clsExtended.gf_RetrieveRefEntityCurrency(strArr(0), strRefEntity, cboPeriod, "PL")
                                            .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(strRefEntity.Text))
                                        End If
                                        strRefEntity.Dispose()
                                    Else
                                        .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                    End If
                                Else
                                    .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                End If
                            End If
                        Catch ex As Exception
                            .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                        End Try
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    Else
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = False
                    End If
                Catch ex As Exception
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                    .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                End Try


                ' Quantity or Price edit: Price is normalised to six decimals, then InventoryAmt
                ' and UnrealProfit are recomputed in that order because the profit reads the newly
                ' written amount. For example, Quantity 1,000 at Price 2.5 gives InventoryAmt
                ' 2,500, and with ProfitMargin 12 the profit is 2,500 × 12 / 100 = 300.
                If e.ColumnIndex = .Columns("Quantity").Index Or e.ColumnIndex = .Columns("Price").Index Then
                    .Rows(e.RowIndex).Cells("Price").Value = clsExtend.gf_NumBoxFormatNumber(CStr(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Price").Value).ToString("N6")))

                    Try
                        ' A manual amount is kept as typed, but the Catch recomputes it anyway
                        ' when the flag can't be read.
                        If .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("InventoryAmt").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Quantity").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Price").Index, e.RowIndex).Value), False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("InventoryAmt").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Quantity").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Price").Index, e.RowIndex).Value), False)
                    End Try

                    Try
                        If .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False Then
                            ' ProfitMargin is a percentage, hence the division by 100.
                            .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                    End Try
                End If
                ' A typed InventoryAmt can only exist while its manual flag is on. It feeds
                ' straight into the profit unless the profit is manual too.
                If e.ColumnIndex = .Columns("InventoryAmt").Index Then
                    Try
                        If .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                    End Try
                End If
                ' Turning ManualInventoryAmt off restores Quantity × Price over the typed amount,
                ' and the profit follows. Turning it on leaves both values as they were.
                If e.ColumnIndex = .Columns("ManualInventoryAmt").Index Then
                    Try
                        If .Item(.Columns("ManualInventoryAmt").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("InventoryAmt").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Quantity").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Price").Index, e.RowIndex).Value), False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("InventoryAmt").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Quantity").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Price").Index, e.RowIndex).Value), False)
                    End Try
                    Try
                        If .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                    End Try
                End If
                ' ProfitMargin is held to seven decimals before it is used, so 12 becomes
                ' 12.0000000 before gf_NumBoxFormatNumber formats it.
                If e.ColumnIndex = .Columns("ProfitMargin").Index Then
                    .Rows(e.RowIndex).Cells("ProfitMargin").Value = clsExtend.gf_NumBoxFormatNumber(CStr(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("ProfitMargin").Value).ToString("N7")))
                    Try
                        If .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                    End Try
                End If
                ' Turning ManualUnrealProfit off restores the profit computed from InventoryAmt
                ' and ProfitMargin. Turning it on keeps the current value so it can be edited.
                If e.ColumnIndex = .Columns("ManualUnrealProfit").Index Then
                    Try
                        If .Item(.Columns("ManualUnrealProfit").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("InventoryAmt").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("ProfitMargin").Index, e.RowIndex).Value) / 100, False)
                    End Try
                End If
                ' A typed rate is held to thirteen decimals; automatic rates were already written
                ' by the rate step above.
                If e.ColumnIndex = .Columns("Rate").Index Then
                    .Rows(e.RowIndex).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(CStr(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value).ToString("N13")))
                End If

                ' LocalValue is recomputed last on every edit, so it uses the rate and profit
                ' written above; for example, a profit of 300 at rate 1.25 gives 375. This also
                ' overwrites the N0 formatting applied at the top when LocalValue itself was
                ' edited.
                .Item(.Columns("LocalValue").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("UnrealProfit").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value), False)

            End If
        End With
    End Sub

End Class
