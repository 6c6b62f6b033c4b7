' Sets up a multi-grid entry screen. For each financial period from the chosen period onward, it
' adds one row to each of six grids, adds a matching DataTable row for five of them, and zeroes
' every amount. It then finds the group's financial year code for the current fiscal period and
' year. That code goes to gf_InsertAmortiseData for each grid and becomes the selection of each
' year-filter lookup. gf_IntializeForm calls gf_initializeDGV and gf_IntializeDataTable before
' adding any rows. gf_DatagridLookupColumn attaches a number-entry box to specific columns, chosen
' by a type code and the clicked column index.
Imports FMergeBusiness.clsConnection
Imports RalviRel.clsMsgBoxEx
Imports DrateTix
Imports System.Windows.Forms
Imports System.Data
Imports FMergeBusiness
Partial Public Class clsMInvTELNODORSetup
    Inherits FMergeBusiness.clsData

#Region "Form Control"

    ''' <summary>
    ''' Returns True once the grids, tables and filters are filled, and False after any exception
    ''' has gone to the shared error handler. The Disp grid is the only grid without a DataTable
    ''' row: dtblDisp is only passed on to gf_IntializeDataTable.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                     , ByRef dgvTranx As DrateTix.FMerge_DataGridViewEntry _
                                     , ByRef dgvSales As DrateTix.FMerge_DataGridViewEntry _
                                     , ByRef dgvCost As DrateTix.FMerge_DataGridViewEntry _
                                     , ByRef dgvUnrealProf As DrateTix.FMerge_DataGridViewEntry _
                                     , ByRef dgvDTA As DrateTix.FMerge_DataGridViewEntry _
                                     , ByRef dtblTranx As DataTable _
                                     , ByRef dtblSales As DataTable _
                                     , ByRef dtblCosts As DataTable _
                                     , ByRef dtblUnrealProf As DataTable _
                                     , ByRef dtblDTA As DataTable _
                                     , ByRef cboTranxYearFilter As DrateTix.FMerge_LookUp _
                                     , ByRef cboSalesYearFilter As DrateTix.FMerge_LookUp _
                                     , ByRef cboCostYearFilter As DrateTix.FMerge_LookUp _
                                     , ByRef cboUnrealProfYearFilter As DrateTix.FMerge_LookUp _
                                     , ByRef cboDTAYearFilter As DrateTix.FMerge_LookUp _
                                     , ByRef dgvDisp As DrateTix.FMerge_DataGridViewEntry _
                                     , ByRef dtblDisp As DataTable _
                                     , ByRef cboDispYearFilter As DrateTix.FMerge_LookUp _
                                     ) As Boolean
        Try
            Dim dtsMain As New DataSet
            Dim strYear As String
            Dim strPeriod As String
            Dim lngRowCount As Integer

            ' Both setup calls come before the period loop, because the loop writes cells and
            ' DataRow fields by column name.
            gf_initializeDGV(dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, dgvDisp)
            gf_IntializeDataTable(dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, dtblDisp)

            ' Lists the group's periods whose Fin_Period_Code is at or after the code shown in
            ' cboPeriod, in StartDate order. RowNo numbers them from 1 in that same order.
            ' Embedded values have single quotes doubled. The >= is a string comparison on the
            ' code column.
            Dim strSQL As String = "SELECT ROW_NUMBER() OVER(ORDER BY A.StartDate ASC) AS RowNo, " & _
                                   "Fin_Period_Code, A.Fin_Year_Code, FiscalPeriod " & _
                                   "FROM M_Period A WITH (NOLOCK) " & _
                                   "INNER JOIN M_Year B WITH (NOLOCK) " & _
                                   "ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                   "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND Fin_Period_Code >= '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' " & _
                                   "ORDER BY A.StartDate"
            ' dtsMain starts as a fresh DataSet, but it is replaced here by the query result.
            dtsMain = gf_ExecuteDataset(strSQL)

            ' With no result table or no rows, the grids and tables keep only what the two setup
            ' calls left, and the year lookup below still runs.
            If dtsMain.Tables.Count > 0 Then
                '~~> Month Table
                With dtsMain.Tables(0)
                    If .Rows.Count > 0 Then
                        ' The loop index is both the source row and the target grid row. Rows.Add
                        ' appends, so the values land on the newly added row only when each grid
                        ' held no rows before the loop.
                        For lngRowCount = 0 To .Rows.Count - 1
                            With .Rows(lngRowCount)

                                '~~> Tranx DGV
                                dgvTranx.Rows.Add()

                                ' RowIndex holds the 1-based RowNo while grid rows are 0-based, so
                                ' with three qualifying periods grid rows 0, 1 and 2 carry
                                ' RowIndex 1, 2 and 3.
                                dgvTranx.Rows(lngRowCount).Cells("RowIndex").Value = .Item("RowNo")
                                dgvTranx.Rows(lngRowCount).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                dgvTranx.Rows(lngRowCount).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                dgvTranx.Rows(lngRowCount).Cells("Period").Value = .Item("FiscalPeriod")
                                dgvTranx.Rows(lngRowCount).Cells("SalesAmt").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("COSAmt").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("UPRAmt").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("UPRBalBf").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("AdjAmt").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("Addition").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("DispAmt").Value = 0
                                dgvTranx.Rows(lngRowCount).Cells("UPRCf").Value = 0

                                ' The DataTable row repeats the grid row's key columns and zeroed
                                ' amounts. This keeps dtblTranx and dgvTranx aligned period for
                                ' period.
                                Dim dtrNew As DataRow = dtblTranx.NewRow
                                dtrNew("RowIndex") = .Item("RowNo")
                                dtrNew("Fin_Period_Code") = .Item("Fin_Period_Code")
                                dtrNew("Fin_Year_Code") = .Item("Fin_Year_Code")
                                dtrNew("Period") = .Item("FiscalPeriod")
                                dtrNew("SalesAmt") = 0
                                dtrNew("COSAmt") = 0
                                dtrNew("UPRAmt") = 0
                                dtrNew("UPRBalBf") = 0
                                dtrNew("AdjAmt") = 0
                                dtrNew("Addition") = 0
                                dtrNew("DispAmt") = 0
                                dtrNew("UPRCf") = 0
                                ' Each DataTable gains rows in the same order as its grid, so row
                                ' n of the table matches row n of the grid.
                                dtblTranx.Rows.Add(dtrNew)

                                '~~> Sales DGV
                                dgvSales.Rows.Add()

                                ' The Sales grid shares the four key columns with the other grids
                                ' but zeroes its own set of amount columns.
                                dgvSales.Rows(lngRowCount).Cells("RowIndex").Value = .Item("RowNo")
                                dgvSales.Rows(lngRowCount).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                dgvSales.Rows(lngRowCount).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                dgvSales.Rows(lngRowCount).Cells("Period").Value = .Item("FiscalPeriod")
                                dgvSales.Rows(lngRowCount).Cells("EstProjectValueBf").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("EstProjectValueAdj").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("EstProjectValueCf").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("AccProjectSalesBf").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("AccProjectSalesAdj").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("RecognisedAmt").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("AccProjectSalesCf").Value = 0
                                dgvSales.Rows(lngRowCount).Cells("ProjectSalesPercentage").Value = 0

                                ' Sales backing row, built the same way as the Tranx one.
                                Dim dtrNew2 As DataRow = dtblSales.NewRow
                                dtrNew2("RowIndex") = .Item("RowNo")
                                dtrNew2("Fin_Period_Code") = .Item("Fin_Period_Code")
                                dtrNew2("Fin_Year_Code") = .Item("Fin_Year_Code")
                                dtrNew2("Period") = .Item("FiscalPeriod")
                                dtrNew2("EstProjectValueBf") = 0
                                dtrNew2("EstProjectValueAdj") = 0
                                dtrNew2("EstProjectValueCf") = 0
                                dtrNew2("AccProjectSalesBf") = 0
                                dtrNew2("AccProjectSalesAdj") = 0
                                dtrNew2("RecognisedAmt") = 0
                                dtrNew2("AccProjectSalesCf") = 0
                                dtrNew2("ProjectSalesPercentage") = 0
                                dtblSales.Rows.Add(dtrNew2)

                                '~~> Cost DGV
                                dgvCost.Rows.Add()

                                ' Cost grid row, keyed like the others, with its cost amount
                                ' columns zeroed.
                                dgvCost.Rows(lngRowCount).Cells("RowIndex").Value = .Item("RowNo")
                                dgvCost.Rows(lngRowCount).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                dgvCost.Rows(lngRowCount).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                dgvCost.Rows(lngRowCount).Cells("Period").Value = .Item("FiscalPeriod")
                                dgvCost.Rows(lngRowCount).Cells("EstProjectCostBf").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("EstProjectCostAdj").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("EstProjectCostCf").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("AccCostIncurredBf").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("AccCostAdj").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("CostIncurred").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("AccCostIncurredCf").Value = 0
                                dgvCost.Rows(lngRowCount).Cells("ProjectCostsPercentage").Value = 0


                                ' Cost backing row, mirroring the grid cells above.
                                Dim dtrNew3 As DataRow = dtblCosts.NewRow
                                dtrNew3("RowIndex") = .Item("RowNo")
                                dtrNew3("Fin_Period_Code") = .Item("Fin_Period_Code")
                                dtrNew3("Fin_Year_Code") = .Item("Fin_Year_Code")
                                dtrNew3("Period") = .Item("FiscalPeriod")
                                dtrNew3("EstProjectCostBf") = 0
                                dtrNew3("EstProjectCostAdj") = 0
                                dtrNew3("EstProjectCostCf") = 0
                                dtrNew3("AccCostIncurredBf") = 0
                                dtrNew3("AccCostAdj") = 0
                                dtrNew3("CostIncurred") = 0
                                dtrNew3("AccCostIncurredCf") = 0
                                dtrNew3("ProjectCostsPercentage") = 0
                                dtblCosts.Rows.Add(dtrNew3)

                                '~~> Unreal Profit DGV
                                dgvUnrealProf.Rows.Add()

                                ' UPRCf and DispAmt are zeroed here and also in the Tranx grid, so
                                ' both grids carry those column names.
                                dgvUnrealProf.Rows(lngRowCount).Cells("RowIndex").Value = .Item("RowNo")
                                dgvUnrealProf.Rows(lngRowCount).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                dgvUnrealProf.Rows(lngRowCount).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                dgvUnrealProf.Rows(lngRowCount).Cells("Period").Value = .Item("FiscalPeriod")
                                dgvUnrealProf.Rows(lngRowCount).Cells("PercentageCompletion").Value = 0
                                dgvUnrealProf.Rows(lngRowCount).Cells("UPRCf").Value = 0
                                dgvUnrealProf.Rows(lngRowCount).Cells("AccUPRRecognisedBf").Value = 0
                                dgvUnrealProf.Rows(lngRowCount).Cells("Recognised").Value = 0
                                dgvUnrealProf.Rows(lngRowCount).Cells("DispAmt").Value = 0
                                dgvUnrealProf.Rows(lngRowCount).Cells("AccUPRRecognisedCf").Value = 0
                                dgvUnrealProf.Rows(lngRowCount).Cells("NetUPR").Value = 0

                                ' Unreal profit backing row, mirroring the grid cells above.
                                Dim dtrNew4 As DataRow = dtblUnrealProf.NewRow
                                dtrNew4("RowIndex") = .Item("RowNo")
                                dtrNew4("Fin_Period_Code") = .Item("Fin_Period_Code")
                                dtrNew4("Fin_Year_Code") = .Item("Fin_Year_Code")
                                dtrNew4("Period") = .Item("FiscalPeriod")
                                dtrNew4("PercentageCompletion") = 0
                                dtrNew4("UPRCf") = 0
                                dtrNew4("AccUPRRecognisedBf") = 0
                                dtrNew4("Recognised") = 0
                                dtrNew4("DispAmt") = 0
                                dtrNew4("AccUPRRecognisedCf") = 0
                                dtrNew4("NetUPR") = 0
                                dtblUnrealProf.Rows.Add(dtrNew4)

                                '~~> DTA 
                                dgvDTA.Rows.Add()

                                ' DTA grid row, keyed like the others, with its balance columns
                                ' zeroed.
                                dgvDTA.Rows(lngRowCount).Cells("RowIndex").Value = .Item("RowNo")
                                dgvDTA.Rows(lngRowCount).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                dgvDTA.Rows(lngRowCount).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                dgvDTA.Rows(lngRowCount).Cells("Period").Value = .Item("FiscalPeriod")
                                dgvDTA.Rows(lngRowCount).Cells("DTABalBf").Value = 0
                                dgvDTA.Rows(lngRowCount).Cells("DTAAdj").Value = 0
                                dgvDTA.Rows(lngRowCount).Cells("DTAUPR").Value = 0
                                dgvDTA.Rows(lngRowCount).Cells("DTATaxRateChanges").Value = 0
                                dgvDTA.Rows(lngRowCount).Cells("DTAUPRRecognised").Value = 0
                                dgvDTA.Rows(lngRowCount).Cells("DTABalCf").Value = 0


                                ' DTA backing row, mirroring the grid cells above.
                                Dim dtrNew5 As DataRow = dtblDTA.NewRow
                                dtrNew5("RowIndex") = .Item("RowNo")
                                dtrNew5("Fin_Period_Code") = .Item("Fin_Period_Code")
                                dtrNew5("Fin_Year_Code") = .Item("Fin_Year_Code")
                                dtrNew5("Period") = .Item("FiscalPeriod")
                                dtrNew5("DTABalBf") = 0
                                dtrNew5("DTAAdj") = 0
                                dtrNew5("DTAUPR") = 0
                                dtrNew5("DTATaxRateChanges") = 0
                                dtrNew5("DTAUPRRecognised") = 0
                                dtrNew5("DTABalCf") = 0
                                dtblDTA.Rows.Add(dtrNew5)

                                '~~> Disp DGV
                                dgvDisp.Rows.Add()

                                ' The Disp grid gets the key columns and only two zeroed amounts,
                                ' URPBf and URPReconBf, and no DataTable row is added for it here.
                                dgvDisp.Rows(lngRowCount).Cells("RowIndex").Value = .Item("RowNo")
                                dgvDisp.Rows(lngRowCount).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                dgvDisp.Rows(lngRowCount).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                dgvDisp.Rows(lngRowCount).Cells("Period").Value = .Item("FiscalPeriod")
                                dgvDisp.Rows(lngRowCount).Cells("URPBf").Value = 0
                                dgvDisp.Rows(lngRowCount).Cells("URPReconBf").Value = 0

                            End With
                        Next
                    End If
                End With
            End If
            ' Clears the reference before dtsMain is reused for the second query.
            dtsMain = Nothing

            ' The current fiscal period and year come from shared clsData state, not from the
            ' cboPeriod selection used above.
            strPeriod = clsData.CurrentPeriod
            strYear = clsData.CurrentYear

            ' Doubles single quotes because both values are concatenated into the SQL text below.
            strPeriod = strPeriod.Replace("'", "''")
            strYear = strYear.Replace("'", "''")

            ' Maps the group's current fiscal period and fiscal year to a Fin_Year_Code. Only the
            ' first returned row is read.
            strSQL = "SELECT A.Fin_Year_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "'" & _
                     " AND FiscalPeriod = '" & strPeriod & "' AND FiscalYear = '" & strYear & "'"
            dtsMain = gf_ExecuteDataset(strSQL)

            If dtsMain.Tables.Count > 0 Then
                '~~> Table 0
                With dtsMain.Tables(0)
                    ' When nothing matches, no grid receives amortise data and no year filter is
                    ' set, yet the method still returns True.
                    If .Rows.Count > 0 Then

                        ' strYear now holds the year code instead of the fiscal year. The field
                        ' value is converted implicitly from Object to String.
                        strYear = .Rows(0)("Fin_Year_Code")

                        ' Each grid is passed to gf_InsertAmortiseData with the same year code and
                        ' is paired with its own year-filter lookup, which is set to that code
                        ' through ReturnID.
                        gf_InsertAmortiseData(dgvTranx, strYear)
                        cboTranxYearFilter.ReturnID(strYear, "Fin_Year_Code")

                        gf_InsertAmortiseData(dgvSales, strYear)
                        cboSalesYearFilter.ReturnID(strYear, "Fin_Year_Code")

                        gf_InsertAmortiseData(dgvCost, strYear)
                        cboCostYearFilter.ReturnID(strYear, "Fin_Year_Code")

                        gf_InsertAmortiseData(dgvUnrealProf, strYear)
                        cboUnrealProfYearFilter.ReturnID(strYear, "Fin_Year_Code")

                        gf_InsertAmortiseData(dgvDTA, strYear)
                        cboDTAYearFilter.ReturnID(strYear, "Fin_Year_Code")

                        gf_InsertAmortiseData(dgvDisp, strYear)
                        cboDispYearFilter.ReturnID(strYear, "Fin_Year_Code")
                    End If
                End With
            End If
            dtsMain = Nothing
            ' Reached whether or not either query returned rows, since neither empty case is
            ' treated as a failure.
            Return True

        Catch ex As Exception
            ' The True argument is passed for every error caught here, and the False return lets
            ' the caller know initialization did not finish.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' iType picks one of three column layouts, 0, 1 or 2, and iClickColumn is the clicked column
    ''' index. Only the listed pairs attach a number box; any other type or column leaves the grid
    ''' unchanged. The three If blocks test the same iType, so at most one of them runs. For
    ''' example, type 0 column 8 and type 1 column 8 both pass True, while type 0 column 5 passes
    ''' False.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef iType As Integer, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Try
            ' Type 0: columns 4 and 5 pass False as the first argument, and column 8 passes True.
            If iType = 0 Then
                Select Case iClickColumn
                    Case 4, 5
                        dgvDetails.AddNumberBox(False, 0, 0)
                    Case 8
                        dgvDetails.AddNumberBox(True, 0, 0)
                End Select
            End If

            ' Type 1: columns 5 and 8 pass True, and column 9 passes False.
            If iType = 1 Then
                Select Case iClickColumn
                    Case 5, 8
                        dgvDetails.AddNumberBox(True, 0, 0)
                    Case 9
                        dgvDetails.AddNumberBox(False, 0, 0)
                End Select
            End If

            ' Type 2: only column 5 gets a number box, passing True.
            If iType = 2 Then
                Select Case iClickColumn
                    Case 5
                        dgvDetails.AddNumberBox(True, 0, 0)
                End Select
            End If
        Catch ex As Exception
            ' Like gf_IntializeForm, this routine passes errors to the shared handler instead of
            ' dropping them.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
