' Recomputes a period-by-period schedule of sales, costs, unrealised profit, deferred tax and
' disposals after one row of it is edited. gf_DGVCompute first builds an in-memory tax-rate table
' for every financial period of GroupId and fills in rates from the chosen tax rate category. It
' then walks the sections in dependency order, from the edited one onward. Sections pass figures
' to each other only through their DataTables, looked up by Fin_Period_Code. dtblDisp is both read
' and rewritten along the way, so its URPBf and URPReconBf can change as a side effect of any
' call. Each earlier section's table must already hold current values before a later section is
' computed from it.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsMInvTELNODORSetup : Inherits clsData

#Region "Display data"
    ''' <summary>
    ''' Recomputes, from row iRowIndex to the last row, the section named by iType and every section
    ''' that depends on it. Tranx, Sales and Cost feed unrealised profit, which feeds DTA, which is
    ''' followed by disposal. Each section is done twice with the same formulas, first on the grid
    ''' and then on its DataTable. Later sections read only the DataTables, so the two passes must
    ''' stay in step. Rows before iRowIndex are not touched, and the brought-forward values already
    ''' on row iRowIndex are used as they stand.
    ''' </summary>
    Public Function gf_DGVCompute(ByRef iType As Integer, ByRef iRowIndex As Integer, _
                                   ByRef dgvTranx As FMerge_DataGridViewEntry, ByRef dtblTranx As DataTable, _
                                   ByRef dgvSales As FMerge_DataGridViewEntry, ByRef dtblSales As DataTable, _
                                   ByRef dgvCost As FMerge_DataGridViewEntry, ByRef dtblCost As DataTable, _
                                   ByRef dgvUnrealProf As FMerge_DataGridViewEntry, ByRef dtblUnrealProf As DataTable, _
                                   ByRef dgvDTA As FMerge_DataGridViewEntry, ByRef dtblDTA As DataTable, _
                                   ByRef cboTaxRateCategory As FMerge_LookUp, _
                                   ByRef dgvDisp As FMerge_DataGridViewEntry, ByRef dtblDisp As DataTable) As Boolean
        ' Every section below runs inside this one Try. A failure in the first query stops all
        ' later sections, and the caller only learns True or False.
        Try
            ' All working values are Doubles shared by every section and every row. Each step sets
            ' the ones it needs back to 0 before reading, so a figure left from an earlier row or
            ' section cannot add into the next result. Several are reused further down for
            ' unrelated amounts, so their names do not describe what they hold at every point.
            Dim iAmount As Double = 0
            Dim iBalBf As Double = 0
            Dim iDTARate As Double = 0
            Dim iSPPercent As Double = 0
            Dim iPCPercent As Double = 0
            Dim iUPRCf As Double = 0
            Dim iDispAmt As Double = 0
            Dim iURPReconBf As Double = 0
            Dim iURPBf As Double = 0
            Dim iURPDiff As Double = 0
            Dim sSQLcmd As String

            ' dtblTaxRate holds one row per financial period of GroupId, in start-date order, with
            ' its rate from the chosen tax rate category.
            Dim dSet As New DataSet
            ' This table is built fresh on every call and never handed back. It only feeds the
            ' deferred tax section, and its columns copy the period key layout of the other tables
            ' plus one rate column.
            Dim dtblTaxRate As New DataTable
            With dtblTaxRate.Columns
                .Add("RowIndex", Type.GetType("System.Int32"))
                .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                .Add("Period", Type.GetType("System.String"))
                ' TaxRateDetail holds the rate as a percentage number. Every use below divides it
                ' by 100, so 24 acts as 0.24.
                .Add("TaxRateDetail", Type.GetType("System.Double"))
            End With
            Dim drTaxRate As DataRow

            ' The group's periods are taken in start-date order, and ROW_NUMBER numbers them from
            ' 1 in that same order, which is kept as RowIndex. GroupId is placed in the query text
            ' directly.
            sSQLcmd = "SELECT ROW_NUMBER() OVER(ORDER BY A.StartDate ASC) AS RowNo, Fin_Period_Code, A.Fin_Year_Code, FiscalPeriod " & _
                 "FROM M_Period A WITH (NOLOCK) " & _
                 "INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.StartDate"
            ' When this query returns no table or no rows, dtblTaxRate stays empty. Every rate
            ' lookup below then finds nothing, so DTAUPR, DTATaxRateChanges and DTAUPRRecognised
            ' all come out as 0 for every period.
            dSet = clsConnection.gf_ExecuteDataset(sSQLcmd)
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For I As Integer = 0 To .Rows.Count - 1
                                With .Rows(I)
                                    ' One tax-rate row is made per period returned, and the fiscal
                                    ' period name is stored under Period to match the other
                                    ' tables' column names.
                                    drTaxRate = dtblTaxRate.NewRow
                                    drTaxRate.Item("RowIndex") = .Item("RowNo")
                                    drTaxRate.Item("Fin_Period_Code") = .Item("Fin_Period_Code")
                                    drTaxRate.Item("Fin_Year_Code") = .Item("Fin_Year_Code")
                                    drTaxRate.Item("Period") = .Item("FiscalPeriod")
                                    ' The rate starts at 0, so any period with no detail for the
                                    ' category, or every period when no category is chosen, is
                                    ' taxed at 0.
                                    drTaxRate.Item("TaxRateDetail") = 0
                                    dtblTaxRate.Rows.Add(drTaxRate)
                                End With
                            Next
                        End If
                    End With
                End If
            End With
            ' With no category selected, the rate query is skipped entirely.
            If Not cboTaxRateCategory.Text.Trim = "" Then
                ' The category key is read from the lookup's Fin_TaxRateCode column, with single
                ' quotes doubled so it can sit inside the SQL literal. Rows from every detail year
                ' under the category come back together, and the query sets no order.
                sSQLcmd = "SELECT Fin_Period_Code, TaxRateDetail " & _
                    "FROM M_TaxRate_DetailYear A WITH (NOLOCK) " & _
                    "INNER JOIN M_TaxRate_DetailPeriod B WITH (NOLOCK) ON      A.Fin_TaxRateDetailCode = B.Fin_TaxRateDetailCode " & _
                    "WHERE Fin_TaxRateCode = '" & Replace(cboTaxRateCategory.Text("Fin_TaxRateCode"), "'", "''") & "'"
                ' The dataset from the period query is replaced here. Its rows have already been
                ' copied into dtblTaxRate, so nothing needed is lost.
                dSet = clsConnection.gf_ExecuteDataset(sSQLcmd)
                With dSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' If the same period comes back more than once, each later row
                                ' overwrites the rate the earlier one wrote, so the last row
                                ' returned wins. The query has no ORDER BY, so which row comes
                                ' last is up to the database.
                                For I As Integer = 0 To .Rows.Count - 1
                                    ' Only the first matching period row gets the rate. Rates for
                                    ' periods not in the group are ignored.
                                    Dim rowTaxRateDetail() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(I).Item("Fin_Period_Code") & "'")
                                    If rowTaxRateDetail.Length > 0 Then
                                        ' The rate goes through clsExtend.gf_NumBoxFormatNumber
                                        ' before it is stored. This is the same helper used below
                                        ' for the percentage columns.
                                        rowTaxRateDetail(0).Item("TaxRateDetail") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(I).Item("TaxRateDetail")))
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With
            End If

            ' iType names the section that was edited, and only a Tranx edit reruns the Tranx
            ' section. The unrealised-profit, deferred tax and disposal sections run for the types
            ' listed in their own conditions. A value outside all those lists skips every section,
            ' yet the tax-rate queries above have already run and the call still returns True.
            If iType = enumDGVType.Tranx Then
                With dgvTranx
                    ' An empty grid skips this pass, but the DataTable pass below checks its own
                    ' row count and can still run. If iRowIndex is past the last row, the loop
                    ' does nothing. A negative iRowIndex makes the row access throw, and the call
                    ' returns False.
                    If .Rows.Count > 0 Then
                        ' Rows must be walked forward, because each row's carried-forward amount
                        ' is written into the next row's UPRBalBf before that row is read.
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            '20160225 - Start
                            iAmount = 0
                            ' UPRAmt and Addition both take sales less cost of sales, e.g.
                            ' 1,000,000 − 700,000 = 300,000.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("SalesAmt").Value) - clsExtended.IsDBNumberNull(.Rows(iRow).Cells("COSAmt").Value)
                            '20160225 - End
                            .Rows(iRow).Cells("UPRAmt").Value = clsExtended.FormatNumber(iAmount)
                            ' Addition is overwritten with the same sales-less-cost figure as
                            ' UPRAmt. Any other value typed into Addition does not survive a
                            ' recompute of its row.
                            .Rows(iRow).Cells("Addition").Value = clsExtended.FormatNumber(iAmount)


                            iAmount = 0
                            iBalBf = 0
                            ' The balance before disposal adds the brought-forward amount, the
                            ' adjustment and the Addition cell just written, e.g. 500,000 + 0 +
                            ' 300,000 = 800,000. The cell is read back here, not iAmount, so the
                            ' two must stay equal.
                            iDispAmt = 0
                            '20160223 - Start
                            iBalBf = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("UPRBalBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AdjAmt").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Addition").Value)
                            '20160223 - End
                            If dtblDisp.Rows.Count > 0 Then
                                ' The disposal row is found by period code. The code is quoted
                                ' inside the filter text, and the DataTable compares it with the
                                ' Int32 column. Only the first row found is used, so a second
                                ' disposal row for the same period is ignored.
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDisp.Length > 0 Then
                                    With rowDisp(0)
                                        ' A fully disposed period disposes of the whole balance:
                                        ' URPBf on the disposal row is overwritten with it, and
                                        ' UPRCf becomes 0. Otherwise the disposal amount is the
                                        ' URPBf already on the disposal row; with 200,000 there,
                                        ' the example below gives UPRCf 600,000. A period with no
                                        ' disposal row disposes of nothing.
                                        If .Item("FullyDisp") = "Yes" Then
                                            ' This write changes dtblDisp itself. The
                                            ' unrealised-profit and disposal passes later in this
                                            ' call read the new URPBf, and gf_SaveDispRecord sends
                                            ' URPBf from the disposal table it is given.
                                            .Item("URPBf") = iBalBf
                                            iDispAmt = iBalBf
                                        Else
                                            iDispAmt = clsExtended.IsDBNumberNull(.Item("URPBf"))
                                        End If
                                    End With
                                End If
                            End If
                            ' DispAmt is written for every row reached. It is 0 when the period
                            ' has no disposal row or dtblDisp is empty, so an amount left from an
                            ' earlier compute is cleared.
                            .Rows(iRow).Cells("DispAmt").Value = clsExtended.FormatNumber(iDispAmt)

                            iAmount = iBalBf - iDispAmt
                            .Rows(iRow).Cells("UPRCf").Value = clsExtended.FormatNumber(iAmount)

                            '20160223 - Start
                            If iRow <> .Rows.Count - 1 Then
                                ' The last row has no next row to carry into.
                                .Rows(iRow + 1).Cells("UPRBalBf").Value = clsExtended.FormatNumber(iAmount)
                            End If
                            '20160223 - End

                        Next
                    End If
                End With

                ' The same steps run on dtblTranx. Later sections read UPRCf, Addition and
                ' UPRBalBf from this table.
                With dtblTranx
                    ' This pass walks dtblTranx by its own rows and its own UPRBalBf chain and
                    ' never reads the grid. If the grid and the table disagree on the starting
                    ' row, their results disagree too.
                    If .Rows.Count > 0 Then
                        ' The same iRowIndex is used as a position in the table. Grid row n and
                        ' table row n must hold the same period for both passes to cover the same
                        ' periods.
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            '20160225 - Start
                            iAmount = 0
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("SalesAmt")) - clsExtended.IsDBNumberNull(.Rows(iRow).Item("COSAmt"))
                            '20160225 - End
                            .Rows(iRow).Item("UPRAmt") = clsExtended.FormatNumber(iAmount)
                            ' Addition in the table is overwritten the same way. It is this table
                            ' value that the deferred tax section taxes as DTAUPR.
                            .Rows(iRow).Item("Addition") = clsExtended.FormatNumber(iAmount)


                            iAmount = 0
                            iBalBf = 0
                            iDispAmt = 0
                            '20160223 - Start
                            iBalBf = clsExtended.IsDBNumberNull(.Rows(iRow).Item("UPRBalBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("AdjAmt")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("Addition"))
                            '20160223 - End
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDisp.Length > 0 Then
                                    With rowDisp(0)
                                        ' This applies the same rule as the grid pass. It runs
                                        ' last, so this write into dtblDisp is the one later
                                        ' sections and the disposal grid see.
                                        If .Item("FullyDisp") = "Yes" Then
                                            .Item("URPBf") = iBalBf
                                            iDispAmt = iBalBf
                                        Else
                                            iDispAmt = clsExtended.IsDBNumberNull(.Item("URPBf"))
                                        End If
                                    End With
                                End If
                            End If
                            ' The table's DispAmt is not read again anywhere in this method. The
                            ' disposal figures later sections need come from dtblDisp directly.
                            .Rows(iRow).Item("DispAmt") = clsExtended.FormatNumber(iDispAmt)

                            iAmount = iBalBf - iDispAmt
                            ' This carried-forward UPRCf, net of disposal, is the figure the
                            ' unrealised-profit section copies for this period.
                            .Rows(iRow).Item("UPRCf") = clsExtended.FormatNumber(iAmount)

                            '20160223 - Start
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("UPRBalBf") = clsExtended.FormatNumber(iAmount)
                            End If
                            '20160223 - End

                        Next
                    End If
                End With
            End If 'iType = TYPE.Tranx

            ' Sales are recomputed only when Sales was edited. After a Tranx or Cost edit, the
            ' unrealised-profit section uses whatever ProjectSalesPercentage dtblSales already
            ' holds.
            If iType = enumDGVType.Sales Then
                With dgvSales
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            '20160223 - Start
                            iAmount = 0
                            ' The estimated value carried forward becomes the next row's
                            ' EstProjectValueBf.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectValueBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectValueAdj").Value)
                            '20160223 - End
                            .Rows(iRow).Cells("EstProjectValueCf").Value = clsExtended.FormatNumber(iAmount)

                            ' The estimate chain carries forward. For example, EstProjectValueBf
                            ' 5,000,000 plus EstProjectValueAdj 1,000,000 gives EstProjectValueCf
                            ' 6,000,000, which becomes the next row's EstProjectValueBf before
                            ' that row is reached.
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Cells("EstProjectValueBf").Value = clsExtended.FormatNumber(iAmount)
                            End If


                            ' The accumulated sales add this period's RecognisedAmt to the
                            ' brought-forward and adjusted total.
                            iAmount = 0
                            '20160223 - Start
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccProjectSalesBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccProjectSalesAdj").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("RecognisedAmt").Value)
                            '20160223 - End
                            .Rows(iRow).Cells("AccProjectSalesCf").Value = clsExtended.FormatNumber(iAmount)
                            ' Example: AccProjectSalesBf 3,000,000 + AccProjectSalesAdj 0 +
                            ' RecognisedAmt 1,500,000 = 4,500,000, which is carried into the next
                            ' row's AccProjectSalesBf.
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Cells("AccProjectSalesBf").Value = clsExtended.FormatNumber(iAmount)
                            End If

                            ' The percentage reads back the two carried-forward cells written just
                            ' above, so it must stay after both of them.
                            iAmount = 0
                            '20160202-Percentage
                            If clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectValueCf").Value) <> 0 Then
                                ' Sales progress is accumulated sales over estimated project
                                ' value, as a percentage, e.g. 4,500,000 / 6,000,000 × 100 = 75. A
                                ' zero estimate leaves it at 0 instead of dividing.
                                iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccProjectSalesCf").Value) / clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectValueCf").Value) '20160201
                                ' A negative accumulated figure or estimate gives a negative
                                ' percentage, and a figure above the estimate gives more than 100.
                                ' Nothing here clamps the result.
                                iAmount *= 100
                            End If
                            ' The value is rounded to 10 decimals before storing, so a third is
                            ' kept as 33.3333333333.
                            iAmount = Math.Round(iAmount, 10)
                            ' Percentages are stored through clsExtend.gf_NumBoxFormatNumber,
                            ' while amounts in this method go through clsExtended.FormatNumber.
                            ' The two helpers belong to different classes.
                            .Rows(iRow).Cells("ProjectSalesPercentage").Value = clsExtend.gf_NumBoxFormatNumber(iAmount) '20150318
                        Next
                    End If
                End With

                ' The same steps run on dtblSales. This table, not the grid, supplies
                ' ProjectSalesPercentage to the completion step.
                With dtblSales
                    ' This pass rebuilds the estimate and accumulated-sales chains inside
                    ' dtblSales, starting from the table's own brought-forward values on row
                    ' iRowIndex.
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            '20160223 - Start
                            iAmount = 0
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectValueBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectValueAdj"))
                            '20160223 - End
                            .Rows(iRow).Item("EstProjectValueCf") = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("EstProjectValueBf") = clsExtended.FormatNumber(iAmount)
                            End If

                            '20160216 - Start
                            iAmount = 0
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccProjectSalesBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccProjectSalesAdj")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("RecognisedAmt"))
                            '20160223 - End
                            .Rows(iRow).Item("AccProjectSalesCf") = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("AccProjectSalesBf") = clsExtended.FormatNumber(iAmount)
                            End If

                            iAmount = 0
                            '20160202-Percentage
                            If clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectValueCf")) <> 0 Then
                                ' The zero check reads the EstProjectValueCf just stored in the
                                ' table. The table's estimate, not the grid's, decides whether the
                                ' division happens.
                                iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccProjectSalesCf")) / clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectValueCf")) '20160201
                                iAmount *= 100
                            End If
                            iAmount = Math.Round(iAmount, 10)
                            .Rows(iRow).Item("ProjectSalesPercentage") = clsExtend.gf_NumBoxFormatNumber(iAmount) '20150318
                        Next
                    End If
                End With
            End If 'iType = TYPE.Sales

            ' Costs are recomputed only when Cost was edited. For other edits, the completion step
            ' reads whatever ProjectCostsPercentage dtblCost already holds.
            If iType = enumDGVType.Cost Then
                With dgvCost
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            '20160223 - Start
                            iAmount = 0
                            ' Example: EstProjectCostBf 4,500,000 plus EstProjectCostAdj 500,000
                            ' gives EstProjectCostCf 5,000,000, which becomes the next row's
                            ' EstProjectCostBf.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectCostBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectCostAdj").Value)
                            '20160223 - End
                            .Rows(iRow).Cells("EstProjectCostCf").Value = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Cells("EstProjectCostBf").Value = clsExtended.FormatNumber(iAmount)
                            End If

                            ' Accumulated cost adds this period's CostIncurred, e.g. 2,000,000 + 0
                            ' + 1,000,000 = 3,000,000, which is then carried into the next row's
                            ' AccCostIncurredBf.
                            iAmount = 0
                            '20160223 - Start
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccCostIncurredBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccCostAdj").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("CostIncurred").Value)
                            '20160223 - End
                            .Rows(iRow).Cells("AccCostIncurredCf").Value = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Cells("AccCostIncurredBf").Value = clsExtended.FormatNumber(iAmount)
                            End If

                            iAmount = 0
                            '20160202-Percentage
                            If clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectCostCf").Value) <> 0 Then
                                ' Cost progress follows the same rule, e.g. 3,000,000 incurred of
                                ' 5,000,000 estimated gives 60. A zero estimate gives 0.
                                iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccCostIncurredCf").Value) / clsExtended.IsDBNumberNull(.Rows(iRow).Cells("EstProjectCostCf").Value) '20160201
                                iAmount *= 100
                            End If
                            ' Rounding to 10 decimals matches the sales percentage, so both inputs
                            ' to the completion product carry the same precision.
                            iAmount = Math.Round(iAmount, 10)
                            .Rows(iRow).Cells("ProjectCostsPercentage").Value = clsExtend.gf_NumBoxFormatNumber(iAmount) '20150318
                        Next
                    End If
                End With

                ' The same steps run on dtblCost, which supplies ProjectCostsPercentage to the
                ' completion step.
                With dtblCost
                    If .Rows.Count > 0 Then
                        ' As with the grid, the loop starts at iRowIndex, and only later rows of
                        ' dtblCost receive new brought-forward values.
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            '20160223 - Start
                            iAmount = 0
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectCostBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectCostAdj"))
                            '20160223 - End
                            .Rows(iRow).Item("EstProjectCostCf") = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("EstProjectCostBf") = clsExtended.FormatNumber(iAmount)
                            End If

                            iAmount = 0
                            '20160223 - Start
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccCostIncurredBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccCostAdj")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("CostIncurred"))
                            '20160223 - End
                            .Rows(iRow).Item("AccCostIncurredCf") = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("AccCostIncurredBf") = clsExtended.FormatNumber(iAmount)
                            End If

                            iAmount = 0
                            '20160202-Percentage
                            If clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectCostCf")) <> 0 Then
                                iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccCostIncurredCf")) / clsExtended.IsDBNumberNull(.Rows(iRow).Item("EstProjectCostCf")) '20160201
                                iAmount *= 100
                            End If
                            iAmount = Math.Round(iAmount, 10)
                            .Rows(iRow).Item("ProjectCostsPercentage") = clsExtend.gf_NumBoxFormatNumber(iAmount) '20150318
                        Next
                    End If
                End With
            End If 'iType = TYPE.Cost

            ' This must run after the Tranx, Sales and Cost passes because it reads their
            ' DataTables by Fin_Period_Code, never their grids.
            If iType = enumDGVType.Tranx Or iType = enumDGVType.Sales Or iType = enumDGVType.Cost Or iType = enumDGVType.UnrealizedProfit Then
                ' Every figure this pass takes from another section comes from that section's
                ' DataTable. An edit made only on the sales, cost or Tranx grid, and not carried
                ' into its table, has no effect here.
                With dgvUnrealProf
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            iSPPercent = 0
                            iPCPercent = 0
                            iAmount = 0
                            If dtblSales.Rows.Count > 0 Then
                                ' Only the first row matching the period is used. A period missing
                                ' from dtblSales or dtblCost counts as 0 percent, which makes
                                ' overall completion 0.
                                Dim rowSP() As DataRow = dtblSales.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowSP.Length > 0 Then
                                    ' ProjectSalesPercentage is read without IsDBNumberNull, so it
                                    ' must hold a number. A DBNull there throws, and the call
                                    ' returns False.
                                    iSPPercent = rowSP(0).Item("ProjectSalesPercentage")
                                End If
                            End If
                            If dtblCost.Rows.Count > 0 Then
                                Dim rowPC() As DataRow = dtblCost.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowPC.Length > 0 Then
                                    ' ProjectCostsPercentage is read the same way and also needs a
                                    ' number.
                                    iPCPercent = rowPC(0).Item("ProjectCostsPercentage")
                                End If
                            End If
                            ' Overall completion is the product of the two percentages, e.g. 75 ×
                            ' 60 / 100 = 45, rounded to 11 decimals.
                            iAmount = iSPPercent * iPCPercent / 100
                            ' The Recognised step below reads this rounded value back from the
                            ' cell, so changing the rounding here changes Recognised.
                            iAmount = Math.Round(iAmount, 11)
                            .Rows(iRow).Cells("PercentageCompletion").Value = clsExtend.gf_NumBoxFormatNumber(iAmount)

                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowUPRCF() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                ' UPRCf is assigned without IsDBNumberNull, so a DBNull in
                                ' dtblTranx here throws and ends the call with False.
                                If rowUPRCF.Length > 0 Then
                                    ' UPRCf is copied from dtblTranx with the disposal already
                                    ' taken off; it is 0 when the period has no Tranx row.
                                    iAmount = rowUPRCF(0).Item("UPRCf")
                                End If
                            End If
                            .Rows(iRow).Cells("UPRCf").Value = clsExtended.FormatNumber(iAmount)

                            iSPPercent = 0
                            iPCPercent = 0
                            ' These are cleared for each row. A period without a Tranx or disposal
                            ' row therefore starts from a balance and disposal of 0, not from the
                            ' previous period's figures.
                            iUPRCf = 0
                            iURPBf = 0
                            iURPReconBf = 0
                            iURPDiff = 0
                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowTranx() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowTranx.Length > 0 Then
                                    ' This is the balance before disposal (brought forward +
                                    ' adjustment + addition), not UPRCf, which already has the
                                    ' disposal taken off. From here iSPPercent and iPCPercent hold
                                    ' amounts, not percentages.
                                    iUPRCf = clsExtended.IsDBNumberNull(rowTranx(0).Item("UPRBalBf")) + clsExtended.IsDBNumberNull(rowTranx(0).Item("AdjAmt")) + clsExtended.IsDBNumberNull(rowTranx(0).Item("Addition")) '20160202-Percentage
                                End If
                            End If
                            ' bFullyDisp is declared inside the loop and starts False on every
                            ' row, so one disposed period does not mark the next.
                            Dim bFullyDisp As Boolean = False
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDisp.Length > 0 Then
                                    With rowDisp(0)
                                        If .Item("FullyDisp") = "Yes" Then
                                            bFullyDisp = True
                                        End If
                                        iURPBf = clsExtended.IsDBNumberNull(.Item("URPBf"))
                                        iURPReconBf = clsExtended.IsDBNumberNull(.Item("URPReconBf"))
                                        ' With no disposal row for the period, URPBf, URPReconBf
                                        ' and their difference all stay 0, and the not-disposed
                                        ' formulas below apply.
                                        iURPDiff = clsExtended.IsDBNumberNull(.Item("URPBf")) - clsExtended.IsDBNumberNull(.Item("URPReconBf"))
                                    End With
                                End If
                            End If
                            ' Example: a fully disposed balance of 800,000 gives a target of
                            ' 800,000, since 100 × 800,000 / 100 leaves the amount unchanged.
                            If bFullyDisp = True Then
                                ' A fully disposed period recognises the whole balance whatever
                                ' the completion percentage, so the target equals UPRBalBf +
                                ' AdjAmt + Addition.
                                iSPPercent = (100 * iUPRCf / 100) '20160217 - Recognised
                            Else
                                ' Partly disposed, or no disposal row: completion applies only to
                                ' the balance left after URPBf is taken out. The rounded result is
                                ' then topped up by URPBf less URPReconBf. Example: completion 45,
                                ' balance 800,000, URPBf 200,000 and URPReconBf 50,000 give 45 ×
                                ' 600,000 / 100 = 270,000, plus 150,000, so the cumulative target
                                ' is 420,000. With no disposal row both terms are 0, and the
                                ' target is just 45% of the balance.
                                iSPPercent = (clsExtended.IsDBNumberNull(.Rows(iRow).Cells("PercentageCompletion").Value) * (iUPRCf - iURPBf)) / 100
                                ' The completion share is rounded to whole units before URPBf less
                                ' URPReconBf is added, so that difference is added unrounded.
                                iSPPercent = Math.Round((iSPPercent), 0) + iURPDiff '20160216 - Recognised
                            End If

                            If bFullyDisp = True Then
                                ' When fully disposed, the earlier total is taken whole, so
                                ' Recognised catches up to the entire balance in this one period.
                                iPCPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccUPRRecognisedBf").Value)
                            Else
                                ' The earlier recognised total is cut by URPReconBf to match the
                                ' target above. Continuing the example, AccUPRRecognisedBf 300,000
                                ' less 50,000 gives 250,000, so Recognised becomes 170,000.
                                iPCPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccUPRRecognisedBf").Value) - iURPReconBf
                            End If

                            ' Recognised is the rounded cumulative target less what was already
                            ' recognised. Without disposal: 45% of 800,000 = 360,000, less
                            ' AccUPRRecognisedBf 300,000, gives 60,000.
                            iAmount = Math.Round((iSPPercent), 0) - iPCPercent '20160216 - recognied
                            ' Only the target was rounded before the subtraction. This second
                            ' rounding covers an AccUPRRecognisedBf or URPReconBf that is not a
                            ' whole number.
                            iAmount = Math.Round(iAmount, 0) '20160216 - Recognised
                            ' Later steps in this row read Recognised back from this cell, not
                            ' from iAmount.
                            .Rows(iRow).Cells("Recognised").Value = clsExtended.FormatNumber(iAmount)

                            iAmount = 0
                            iSPPercent = 0
                            iPCPercent = 0
                            ' This is the cumulative recognised after this period, read back from
                            ' the Recognised cell written just above.
                            iSPPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccUPRRecognisedBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Recognised").Value) '20160216 - recognied
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDisp.Length > 0 Then
                                    ' For a fully disposed period, the cumulative total is stored
                                    ' on the disposal row as URPReconBf. URPBf is then taken out;
                                    ' it is the whole balance when the Tranx pass ran in this
                                    ' call, otherwise whatever the row already held.
                                    If rowDisp(0).Item("FullyDisp") = "Yes" Then
                                        ' The table pass below reads this value back into
                                        ' iURPReconBf and iURPDiff. A fully disposed row uses
                                        ' neither, so this grid write does not change the table's
                                        ' result.
                                        rowDisp(0).Item("URPReconBf") = iSPPercent
                                        ' On this branch URPBf is assigned without IsDBNumberNull,
                                        ' so a fully disposed disposal row must hold a number
                                        ' there. It does after a Tranx pass in this call.
                                        iPCPercent = rowDisp(0).Item("URPBf")
                                    Else
                                        iPCPercent = clsExtended.IsDBNumberNull(rowDisp(0).Item("URPBf"))
                                    End If
                                End If
                            End If
                            ' When the period has no disposal row, this shows 0, because
                            ' iPCPercent was reset just above.
                            .Rows(iRow).Cells("DispAmt").Value = clsExtended.FormatNumber(iPCPercent)

                            ' The cumulative recognised less the disposal amount becomes the next
                            ' row's AccUPRRecognisedBf.
                            iAmount = iSPPercent - iPCPercent
                            ' Continuing the partial example, 300,000 + 170,000 = 470,000, and
                            ' less URPBf 200,000 this gives AccUPRRecognisedCf 270,000.
                            .Rows(iRow).Cells("AccUPRRecognisedCf").Value = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Cells("AccUPRRecognisedBf").Value = clsExtended.FormatNumber(iAmount)
                            End If

                            ' Example: UPRCf 600,000 less AccUPRRecognisedCf 270,000 leaves NetUPR
                            ' 330,000. A fully disposed period with a whole-number balance ends at
                            ' 0 on both sides once the Tranx pass has set URPBf to that balance.
                            iAmount = 0
                            ' NetUPR is the balance still to be recognised.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("UPRCf").Value) - clsExtended.IsDBNumberNull(.Rows(iRow).Cells("AccUPRRecognisedCf").Value)
                            .Rows(iRow).Cells("NetUPR").Value = clsExtended.FormatNumber(iAmount)
                        Next
                    End If
                End With

                ' The same steps run on dtblUnrealProf. The DTA section reads AccUPRRecognisedBf
                ' and Recognised from this table, so it must run after this pass.
                With dtblUnrealProf
                    ' The table pass reads PercentageCompletion, Recognised and AccUPRRecognisedBf
                    ' from dtblUnrealProf itself. Its results follow the table's chain even when
                    ' the grid shows other values.
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            iSPPercent = 0
                            iPCPercent = 0
                            iAmount = 0
                            If dtblSales.Rows.Count > 0 Then
                                Dim rowSP() As DataRow = dtblSales.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowSP.Length > 0 Then
                                    iSPPercent = rowSP(0).Item("ProjectSalesPercentage")
                                End If
                            End If
                            If dtblCost.Rows.Count > 0 Then
                                Dim rowPC() As DataRow = dtblCost.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowPC.Length > 0 Then
                                    iPCPercent = rowPC(0).Item("ProjectCostsPercentage")
                                End If
                            End If
                            iAmount = iSPPercent * iPCPercent / 100
                            iAmount = Math.Round(iAmount, 11)
                            .Rows(iRow).Item("PercentageCompletion") = clsExtend.gf_NumBoxFormatNumber(iAmount)

                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowUPRCF() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowUPRCF.Length > 0 Then
                                    iAmount = rowUPRCF(0).Item("UPRCf")
                                End If
                            End If
                            .Rows(iRow).Item("UPRCf") = clsExtended.FormatNumber(iAmount)

                            iSPPercent = 0
                            iPCPercent = 0
                            iUPRCf = 0
                            iURPBf = 0
                            iURPReconBf = 0
                            iURPDiff = 0
                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowTranx() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowTranx.Length > 0 Then
                                    iUPRCf = clsExtended.IsDBNumberNull(rowTranx(0).Item("UPRBalBf")) + clsExtended.IsDBNumberNull(rowTranx(0).Item("AdjAmt")) + clsExtended.IsDBNumberNull(rowTranx(0).Item("Addition")) '20160202-Percentage
                                End If
                            End If
                            Dim bFullyDisp As Boolean = False
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDisp.Length > 0 Then
                                    With rowDisp(0)
                                        If .Item("FullyDisp") = "Yes" Then
                                            bFullyDisp = True
                                        End If
                                        iURPBf = clsExtended.IsDBNumberNull(.Item("URPBf"))
                                        iURPReconBf = clsExtended.IsDBNumberNull(.Item("URPReconBf"))
                                        iURPDiff = clsExtended.IsDBNumberNull(.Item("URPBf")) - clsExtended.IsDBNumberNull(.Item("URPReconBf"))
                                    End With
                                End If
                            End If
                            If bFullyDisp = True Then
                                iSPPercent = (100 * iUPRCf / 100) '20160217 - recognised
                            Else
                                ' PercentageCompletion here is the value stored in this table row
                                ' a few steps above.
                                iSPPercent = (clsExtended.IsDBNumberNull(.Rows(iRow).Item("PercentageCompletion")) * (iUPRCf - iURPBf)) / 100
                                iSPPercent = Math.Round((iSPPercent), 0) + iURPDiff '20160216 - Recognised
                            End If

                            If bFullyDisp = True Then
                                iPCPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccUPRRecognisedBf"))
                            Else
                                iPCPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccUPRRecognisedBf")) - iURPReconBf
                            End If

                            iAmount = Math.Round((iSPPercent), 0) - iPCPercent '20160216 - recognition
                            iAmount = Math.Round(iAmount, 0)
                            .Rows(iRow).Item("Recognised") = clsExtended.FormatNumber(iAmount)

                            iAmount = 0
                            iSPPercent = 0
                            iPCPercent = 0
                            ' The cumulative total reads back the Recognised just stored in the
                            ' table.
                            iSPPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccUPRRecognisedBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("Recognised"))
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDisp.Length > 0 Then
                                    If rowDisp(0).Item("FullyDisp") = "Yes" Then
                                        ' This is the last write to URPReconBf in this call. It is
                                        ' the value left in dtblDisp, which the disposal grid
                                        ' shows at the end and gf_SaveDispRecord sends as
                                        ' URPReconBf.
                                        rowDisp(0).Item("URPReconBf") = iSPPercent
                                        iPCPercent = rowDisp(0).Item("URPBf")
                                    Else
                                        iPCPercent = clsExtended.IsDBNumberNull(rowDisp(0).Item("URPBf"))
                                    End If
                                End If
                            End If
                            .Rows(iRow).Item("DispAmt") = clsExtended.FormatNumber(iPCPercent)

                            iAmount = iSPPercent - iPCPercent
                            .Rows(iRow).Item("AccUPRRecognisedCf") = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("AccUPRRecognisedBf") = clsExtended.FormatNumber(iAmount)
                            End If

                            iAmount = 0
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("UPRCf")) - clsExtended.IsDBNumberNull(.Rows(iRow).Item("AccUPRRecognisedCf"))
                            .Rows(iRow).Item("NetUPR") = clsExtended.FormatNumber(iAmount)
                        Next
                    End If
                End With
            End If 'iType = TYPE.Tranx Or iType = TYPE.Sales Or iType = TYPE.Cost Or iType = TYPE.UnrealizedProfit

            ' The deferred tax section also runs when DTA itself was edited. In that case the
            ' Tranx and unrealised-profit tables are used exactly as they already stand.
            If iType = enumDGVType.Tranx Or iType = enumDGVType.Sales Or iType = enumDGVType.Cost Or iType = enumDGVType.UnrealizedProfit Or iType = enumDGVType.DTA Then
                With dgvDTA
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            iDTARate = 0
                            iSPPercent = 0
                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowUPRCF() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowUPRCF.Length > 0 Then
                                    ' iDTARate first holds this period's Addition, not a rate, and
                                    ' is reset before its next use.
                                    iDTARate = clsExtended.IsDBNumberNull(rowUPRCF(0).Item("Addition"))
                                End If
                            End If
                            If dtblTaxRate.Rows.Count > 0 Then
                                Dim rowDTARate() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDTARate.Length > 0 Then
                                    iSPPercent = clsExtended.IsDBNumberNull(rowDTARate(0).Item("TaxRateDetail"))
                                End If
                            End If
                            ' DTAUPR is tax at this period's rate on the period's Addition, e.g.
                            ' 300,000 × 24 / 100 = 72,000. With no tax rate category every rate is
                            ' 0, so this is 0.
                            iAmount = iDTARate * iSPPercent / 100
                            ' DTAUPR is rounded to whole units, like every deferred tax figure in
                            ' this section.
                            iAmount = Math.Round(iAmount, 0) '20160216 - Recognised
                            .Rows(iRow).Cells("DTAUPR").Value = clsExtended.FormatNumber(iAmount)

                            iDTARate = 0
                            iSPPercent = 0
                            iPCPercent = 0
                            iBalBf = 0
                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowTranx() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowTranx.Length > 0 Then
                                    ' From here, iDTARate holds the opening balance, iSPPercent
                                    ' the opening recognised total, iPCPercent this period's rate
                                    ' and iBalBf the previous period's rate.
                                    iDTARate = clsExtended.IsDBNumberNull(rowTranx(0).Item("UPRBalBf"))
                                End If
                            End If
                            ' AccUPRRecognisedBf comes from dtblUnrealProf, so the
                            ' unrealised-profit table pass must already have finished for this
                            ' period. The order of sections here ensures that.
                            If dtblUnrealProf.Rows.Count > 0 Then
                                Dim rowAccUPR() As DataRow = dtblUnrealProf.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowAccUPR.Length > 0 Then
                                    iSPPercent = clsExtended.IsDBNumberNull(rowAccUPR(0).Item("AccUPRRecognisedBf"))
                                End If
                            End If
                            If dtblTaxRate.Rows.Count > 0 Then
                                Dim rowDTARate() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDTARate.Length > 0 Then
                                    iPCPercent = clsExtended.IsDBNumberNull(rowDTARate(0).Item("TaxRateDetail"))
                                End If
                                ' The last row returned with a lower period code is taken as the
                                ' previous period's rate, so this relies on period codes rising
                                ' with start date in dtblTaxRate. With no earlier period the
                                ' previous rate is 0, and the whole current rate counts as a
                                ' change.
                                Dim rowDTARateBf() As DataRow = dtblTaxRate.Select("Fin_Period_Code < '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDTARateBf.Length > 0 Then
                                    iBalBf = clsExtended.IsDBNumberNull(rowDTARateBf(rowDTARateBf.Length - 1).Item("TaxRateDetail"))
                                End If
                            End If
                            ' The rate change is applied to the opening amount not yet recognised.
                            ' Example: (800,000 − 300,000) × (24 − 25) / 100 = −5,000, rounded to
                            ' whole units.
                            iAmount = (iDTARate - iSPPercent) * ((iPCPercent - iBalBf) / 100)
                            iAmount = Math.Round(iAmount, 0)
                            .Rows(iRow).Cells("DTATaxRateChanges").Value = clsExtended.FormatNumber(iAmount)

                            iSPPercent = 0
                            iPCPercent = 0
                            iAmount = 0
                            If dtblUnrealProf.Rows.Count > 0 Then
                                Dim rowAccUPR() As DataRow = dtblUnrealProf.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowAccUPR.Length > 0 Then
                                    ' Recognised is taken from dtblUnrealProf, the value that
                                    ' table's pass set, not the grid cell.
                                    iSPPercent = clsExtended.IsDBNumberNull(rowAccUPR(0).Item("Recognised"))
                                End If
                            End If
                            ' The sign is flipped because recognised profit reduces the DTA
                            ' balance. Example: Recognised 60,000 at 24 gives −14,400.
                            iSPPercent *= -1
                            If dtblTaxRate.Rows.Count > 0 Then
                                Dim rowDTARate() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDTARate.Length > 0 Then
                                    iPCPercent = clsExtended.IsDBNumberNull(rowDTARate(0).Item("TaxRateDetail"))
                                End If
                            End If
                            iAmount = iSPPercent * iPCPercent / 100
                            iAmount = Math.Round(iAmount, 0) '20160216 - Recognised
                            .Rows(iRow).Cells("DTAUPRRecognised").Value = clsExtended.FormatNumber(iAmount)

                            iAmount = 0
                            ' DTABalCf is the sum of five parts written above in this row, e.g.
                            ' 100,000 + 0 + 72,000 − 5,000 − 14,400 = 152,600.
                            iAmount = (clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTABalBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAAdj").Value) _
                                + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAUPR").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTATaxRateChanges").Value) _
                                + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAUPRRecognised").Value))
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDisp.Length > 0 Then
                                    ' A fully disposed period must close with a zero DTA balance.
                                    ' Whatever is left is taken out of DTAUPRRecognised and the
                                    ' sum is redone. Example: a sum of 1,200 with DTAUPRRecognised
                                    ' −300 turns that into −1,500 and DTABalCf into 0.
                                    If rowDisp(0).Item("FullyDisp") = "Yes" Then
                                        ' A sum already at 0 needs no change, so DTAUPRRecognised
                                        ' keeps its computed value.
                                        If iAmount <> 0 Then
                                            iSPPercent = 0
                                            iPCPercent = 0
                                            iSPPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAUPRRecognised").Value)
                                            iPCPercent = iSPPercent - iAmount
                                            .Rows(iRow).Cells("DTAUPRRecognised").Value = clsExtended.FormatNumber(iPCPercent)

                                            iAmount = 0
                                            iAmount = (clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTABalBf").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAAdj").Value) _
                                                + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAUPR").Value) + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTATaxRateChanges").Value) _
                                                + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DTAUPRRecognised").Value))
                                        End If
                                    End If
                                End If
                            End If
                            ' The carried-forward balance, adjusted or not, becomes the next row's
                            ' DTABalBf. The zeroing for a fully disposed period therefore also
                            ' carries 0 into the next period.
                            .Rows(iRow).Cells("DTABalCf").Value = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Cells("DTABalBf").Value = clsExtended.FormatNumber(iAmount)
                            End If
                        Next
                    End If
                End With

                ' The same steps run on dtblDTA, whose DTABalBf chain is carried separately from
                ' the grid's.
                With dtblDTA
                    ' This pass repeats the deferred tax steps on dtblDTA and reads the same
                    ' Tranx, unrealised-profit and tax-rate tables. Only its own brought-forward
                    ' chain can make it differ from the grid.
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            iDTARate = 0
                            iSPPercent = 0
                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowUPRCF() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowUPRCF.Length > 0 Then
                                    iDTARate = clsExtended.IsDBNumberNull(rowUPRCF(0).Item("Addition")) '20160202-Percentage
                                End If
                            End If
                            If dtblTaxRate.Rows.Count > 0 Then
                                Dim rowDTARate() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDTARate.Length > 0 Then
                                    iSPPercent = clsExtended.IsDBNumberNull(rowDTARate(0).Item("TaxRateDetail"))
                                End If
                            End If
                            iAmount = iDTARate * iSPPercent / 100
                            iAmount = Math.Round(iAmount, 0) '20160216 - Recognised
                            .Rows(iRow).Item("DTAUPR") = clsExtended.FormatNumber(iAmount)

                            iDTARate = 0
                            iSPPercent = 0
                            iPCPercent = 0
                            iBalBf = 0
                            iAmount = 0
                            If dtblTranx.Rows.Count > 0 Then
                                Dim rowTranx() As DataRow = dtblTranx.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowTranx.Length > 0 Then
                                    iDTARate = clsExtended.IsDBNumberNull(rowTranx(0).Item("UPRBalBf"))
                                End If
                            End If
                            If dtblUnrealProf.Rows.Count > 0 Then
                                Dim rowAccUPR() As DataRow = dtblUnrealProf.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowAccUPR.Length > 0 Then
                                    iSPPercent = clsExtended.IsDBNumberNull(rowAccUPR(0).Item("AccUPRRecognisedBf"))
                                End If
                            End If
                            If dtblTaxRate.Rows.Count > 0 Then
                                Dim rowDTARate() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDTARate.Length > 0 Then
                                    iPCPercent = clsExtended.IsDBNumberNull(rowDTARate(0).Item("TaxRateDetail"))
                                End If
                                Dim rowDTARateBf() As DataRow = dtblTaxRate.Select("Fin_Period_Code < '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDTARateBf.Length > 0 Then
                                    iBalBf = clsExtended.IsDBNumberNull(rowDTARateBf(rowDTARateBf.Length - 1).Item("TaxRateDetail"))
                                End If
                            End If
                            iAmount = (iDTARate - iSPPercent) * ((iPCPercent - iBalBf) / 100)
                            iAmount = Math.Round(iAmount, 0) '20160216 - Recognised
                            .Rows(iRow).Item("DTATaxRateChanges") = clsExtended.FormatNumber(iAmount)

                            iSPPercent = 0
                            iPCPercent = 0
                            iAmount = 0
                            If dtblUnrealProf.Rows.Count > 0 Then
                                Dim rowAccUPR() As DataRow = dtblUnrealProf.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowAccUPR.Length > 0 Then
                                    iSPPercent = clsExtended.IsDBNumberNull(rowAccUPR(0).Item("Recognised"))
                                End If
                            End If
                            iSPPercent *= -1

                            '20160203-Dispose
                            If dtblTaxRate.Rows.Count > 0 Then
                                Dim rowDTARate() As DataRow = dtblTaxRate.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDTARate.Length > 0 Then
                                    iPCPercent = clsExtended.IsDBNumberNull(rowDTARate(0).Item("TaxRateDetail"))
                                End If
                            End If

                            iAmount = iSPPercent * iPCPercent / 100
                            iAmount = Math.Round(iAmount, 0) '20160216 - Recognised
                            .Rows(iRow).Item("DTAUPRRecognised") = clsExtended.FormatNumber(iAmount)

                            iAmount = 0
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTABalBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAAdj")) _
                                + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAUPR")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTATaxRateChanges")) _
                                + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAUPRRecognised"))
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Item("Fin_Period_Code") & "'")
                                If rowDisp.Length > 0 Then
                                    If rowDisp(0).Item("FullyDisp") = "Yes" Then
                                        If iAmount <> 0 Then
                                            iSPPercent = 0
                                            iPCPercent = 0
                                            iSPPercent = clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAUPRRecognised"))
                                            iPCPercent = iSPPercent - iAmount
                                            .Rows(iRow).Item("DTAUPRRecognised") = clsExtended.FormatNumber(iPCPercent)

                                            iAmount = 0
                                            iAmount = (clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTABalBf")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAAdj")) _
                                                + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAUPR")) + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTATaxRateChanges")) _
                                                + clsExtended.IsDBNumberNull(.Rows(iRow).Item("DTAUPRRecognised")))
                                        End If
                                    End If
                                End If
                            End If
                            .Rows(iRow).Item("DTABalCf") = clsExtended.FormatNumber(iAmount)
                            If iRow <> .Rows.Count - 1 Then
                                .Rows(iRow + 1).Item("DTABalBf") = clsExtended.FormatNumber(iAmount)
                            End If
                        Next
                    End If
                End With
            End If 'iType = TYPE.Tranx Or iType = TYPE.Sales Or iType = TYPE.Cost Or iType = TYPE.UnrealizedProfit Or iType = TYPE.DTA 

            ' This runs for every iType and runs last, so the disposal grid shows URPBf and
            ' URPReconBf after the Tranx and unrealised profit passes may have rewritten them. A
            ' period with no disposal row shows 0.
            If iType = enumDGVType.Tranx Or iType = enumDGVType.Sales Or iType = enumDGVType.Cost Or iType = enumDGVType.UnrealizedProfit Or iType = enumDGVType.DTA Or iType = enumDGVType.Disposal Then
                ' This pass only copies values into the disposal grid. It computes nothing and
                ' writes nothing back to dtblDisp.
                With dgvDisp
                    If .Rows.Count > 0 Then
                        For iRow As Integer = iRowIndex To .Rows.Count - 1
                            iAmount = 0
                            If dtblDisp.Rows.Count > 0 Then
                                ' URPBf and URPReconBf are looked up with separate Select calls on
                                ' the same period, and both land on the same first matching row.
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDisp.Length > 0 Then
                                    iAmount = clsExtended.IsDBNumberNull(rowDisp(0).Item("URPBf"))
                                End If
                            End If
                            .Rows(iRow).Cells("URPBf").Value = clsExtended.FormatNumber(iAmount)

                            iAmount = 0
                            If dtblDisp.Rows.Count > 0 Then
                                Dim rowDisp() As DataRow = dtblDisp.Select("Fin_Period_Code = '" & .Rows(iRow).Cells("Fin_Period_Code").Value & "'")
                                If rowDisp.Length > 0 Then
                                    iAmount = clsExtended.IsDBNumberNull(rowDisp(0).Item("URPReconBf"))
                                End If
                            End If
                            .Rows(iRow).Cells("URPReconBf").Value = clsExtended.FormatNumber(iAmount)
                        Next
                    End If
                End With
            End If 'iType = TYPE.Tranx Or iType = TYPE.Sales Or iType = TYPE.Cost Or iType = TYPE.UnrealizedProfit Or iType = TYPE.DTA Or iType = TYPE.Disposal
            ' True means every section chosen by iType finished for every row from iRowIndex on.
            Return True
        Catch ex As Exception
            ' Rows rewritten before the exception keep their new values in both the grids and the
            ' DataTables, and dtblDisp may already hold a changed URPBf or URPReconBf, because
            ' nothing is restored.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region
End Class
