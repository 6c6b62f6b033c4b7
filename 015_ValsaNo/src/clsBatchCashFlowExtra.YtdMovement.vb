' Turns one period's cash-flow extra amounts, which arrive as year-to-date figures, into movements
' for that period, for both group rows and entity rows. gf_InitializeCFMvYTDMov first merges the
' group and entity input rows into two YTD work tables by their four category codes. It then
' subtracts the earlier periods' stored movements, fetched through gf_RetrieveCFMovPreviousYTD,
' and fills LocalAmt on entity rows. Finally it rewrites the input tables from the work tables, so
' the inputs are both read and overwritten, and the work tables end up holding movements rather
' than YTD totals. Entity rows with a manual rate or manual equity rate are kept row by row and
' are not reduced by earlier periods.
Imports FMergeBusiness

Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData

#Region "clsBatchCashFlowExtra"

    ''' <summary>
    ''' Returns True unless a step throws; on an exception the error is logged through gclsError and
    ''' False is returned, with the tables left as the failing step reached them, which can include
    ''' already cleared input tables. dtblMvEntity is passed ByVal, but a DataTable is a reference
    ''' type, so clearing and refilling it at the end still changes the caller's table.
    ''' </summary>
    Private Function gf_InitializeCFMvYTDMov(ByRef dtblMvGroup As DataTable, _
                                            ByVal dtblMvEntity As DataTable, _
                                            ByRef dtblMvGroupYTD As DataTable, _
                                            ByRef dtblMvEntityYTD As DataTable, _
                                            ByRef sEntityCode As String, _
                                            ByRef sFin_Period_Code As String) As Boolean
        Try
            Dim nAmt As Double
            Dim nLocalAmt As Double
            Dim nCurrAmt As Double
            Dim nCtr As Integer
            Dim drGrpYTYTD() As DataRow
            Dim drGrpYTDNew As DataRow
            Dim drGrpMVNew As DataRow
            Dim drEntMVNew As DataRow

            gf_InitializeCFMvYTDMov = True

            With dtblMvGroup
                If .Rows.Count > 0 Then
                    ' Rows sharing main category, sub category, header and transaction header
                    ' codes collapse into one YTD row whose Amount is their sum: two input rows of
                    ' 100 and 40 for one key give a single row of 140. If dtblMvGroupYTD already
                    ' holds that key on entry, the amount is added to the existing row.
                    For nCtr = 0 To .Rows.Count - 1
                        'Group YTD
                        drGrpYTYTD = dtblMvGroupYTD.Select("Fin_MainCategoryCode = '" & .Rows(nCtr).Item("Fin_MainCategoryCode") & "' AND " & _
                                                            "Fin_SubCategoryCode = '" & .Rows(nCtr).Item("Fin_SubCategoryCode") & "' AND " & _
                                                            "Fin_HeaderCode = '" & .Rows(nCtr).Item("Fin_HeaderCode") & "' AND " & _
                                                            "Fin_TransactionHeaderCode = '" & .Rows(nCtr).Item("Fin_TransactionHeaderCode") & "'")
                        If drGrpYTYTD.Length = 0 Then
                            drGrpYTDNew = dtblMvGroupYTD.NewRow
                            drGrpYTDNew.Item("Fin_MainCategoryCode") = .Rows(nCtr).Item("Fin_MainCategoryCode")
                            drGrpYTDNew.Item("Fin_SubCategoryCode") = .Rows(nCtr).Item("Fin_SubCategoryCode")
                            drGrpYTDNew.Item("Fin_HeaderCode") = .Rows(nCtr).Item("Fin_HeaderCode")
                            drGrpYTDNew.Item("Fin_TransactionHeaderCode") = .Rows(nCtr).Item("Fin_TransactionHeaderCode")
                            drGrpYTDNew.Item("Amount") = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("Amount"))

                            dtblMvGroupYTD.Rows.Add(drGrpYTDNew)
                        Else
                            drGrpYTYTD(0).Item("Amount") = clsExtended.IsDBNumberNull(drGrpYTYTD(0).Item("Amount")) + clsExtended.IsDBNumberNull(.Rows(nCtr).Item("Amount"))
                        End If
                    Next
                End If
            End With

            With dtblMvEntity
                If .Rows.Count > 0 Then
                    ' Rows are split by their ManualRate and ManualEquityRate text flags. A row
                    ' that matches neither Select, for example a null ManualRate with
                    ' ManualEquityRate 'No', is not carried into dtblMvEntityYTD and so disappears
                    ' from dtblMvEntity when it is rebuilt at the end.
                    Dim drEntYTDNonRate() As DataRow 'ManualRate No, ManualEquityRate No
                    Dim drEntYTDRate() As DataRow 'ManualRate Yes or ManualEquityRate Yes
                    Dim drEntYTDRateNew() As DataRow

                    'Entity Non Rate YTD
                    drEntYTDNonRate = .Select("ManualRate = 'No' AND ManualEquityRate = 'No'")
                    If drEntYTDNonRate.Length > 0 Then
                        For nCtr = 0 To drEntYTDNonRate.Length - 1
                            ' Non-rate rows merge by the four codes like group rows, but this
                            ' lookup does not check the flags. When the key already exists, only
                            ' Amount is added, so the Rate, EquityRate and flags of the first row
                            ' for that key are kept and later rows' rates are ignored.
                            drEntYTDRateNew = dtblMvEntityYTD.Select("Fin_MainCategoryCode = '" & drEntYTDNonRate(nCtr).Item("Fin_MainCategoryCode") & "' AND " & _
                                                                     "Fin_SubCategoryCode = '" & drEntYTDNonRate(nCtr).Item("Fin_SubCategoryCode") & "' AND " & _
                                                                     "Fin_HeaderCode = '" & drEntYTDNonRate(nCtr).Item("Fin_HeaderCode") & "' AND " & _
                                                                     "Fin_TransactionHeaderCode = '" & drEntYTDNonRate(nCtr).Item("Fin_TransactionHeaderCode") & "'")
                            If drEntYTDRateNew.Length = 0 Then
                                drEntMVNew = dtblMvEntityYTD.NewRow
                                drEntMVNew.Item("Fin_MainCategoryCode") = drEntYTDNonRate(nCtr).Item("Fin_MainCategoryCode")
                                drEntMVNew.Item("Fin_SubCategoryCode") = drEntYTDNonRate(nCtr).Item("Fin_SubCategoryCode")
                                drEntMVNew.Item("Fin_HeaderCode") = drEntYTDNonRate(nCtr).Item("Fin_HeaderCode")
                                drEntMVNew.Item("Fin_TransactionHeaderCode") = drEntYTDNonRate(nCtr).Item("Fin_TransactionHeaderCode")
                                drEntMVNew.Item("Amount") = clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("Amount"))
                                drEntMVNew.Item("Rate") = clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("Rate"))
                                drEntMVNew.Item("ManualRate") = drEntYTDNonRate(nCtr).Item("ManualRate")
                                drEntMVNew.Item("EquityRate") = clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("EquityRate"))
                                drEntMVNew.Item("ManualEquityRate") = drEntYTDNonRate(nCtr).Item("ManualEquityRate")

                                dtblMvEntityYTD.Rows.Add(drEntMVNew)
                            Else
                                drEntYTDRateNew(0).Item("Amount") = clsExtended.IsDBNumberNull(drEntYTDRateNew(0).Item("Amount")) + clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("Amount"))
                            End If
                        Next
                    End If

                    'Entity Rate YTD
                    drEntYTDRate = .Select("ManualRate = 'Yes' OR ManualEquityRate = 'Yes'")
                    ' Manual-rate rows are appended one per input row without any merging, so two
                    ' such rows with the same codes stay separate, each keeping its own Rate and
                    ' EquityRate.
                    If drEntYTDRate.Length > 0 Then
                        For nCtr = 0 To drEntYTDRate.Length - 1
                            drEntMVNew = dtblMvEntityYTD.NewRow
                            drEntMVNew.Item("Fin_MainCategoryCode") = drEntYTDRate(nCtr).Item("Fin_MainCategoryCode")
                            drEntMVNew.Item("Fin_SubCategoryCode") = drEntYTDRate(nCtr).Item("Fin_SubCategoryCode")
                            drEntMVNew.Item("Fin_HeaderCode") = drEntYTDRate(nCtr).Item("Fin_HeaderCode")
                            drEntMVNew.Item("Fin_TransactionHeaderCode") = drEntYTDRate(nCtr).Item("Fin_TransactionHeaderCode")
                            drEntMVNew.Item("Amount") = clsExtended.IsDBNumberNull(drEntYTDRate(nCtr).Item("Amount"))
                            drEntMVNew.Item("Rate") = clsExtended.IsDBNumberNull(drEntYTDRate(nCtr).Item("Rate"))
                            drEntMVNew.Item("ManualRate") = drEntYTDRate(nCtr).Item("ManualRate")
                            drEntMVNew.Item("EquityRate") = clsExtended.IsDBNumberNull(drEntYTDRate(nCtr).Item("EquityRate"))
                            drEntMVNew.Item("ManualEquityRate") = drEntYTDRate(nCtr).Item("ManualEquityRate")

                            dtblMvEntityYTD.Rows.Add(drEntMVNew)
                        Next
                    End If
                End If
            End With

            'Compute Group Movement
            With dtblMvGroupYTD
                If .Rows.Count > 0 Then
                    Dim nYTDAmt As Double
                    For nCtr = 0 To .Rows.Count - 1
                        ' The earlier-period lookup is keyed only by sub category and transaction
                        ' header code, so rows that share those two but differ in main category or
                        ' header code each have the same earlier total subtracted. For example, a
                        ' YTD Amount of 500 with 350 stored for earlier periods of the year gives
                        ' a movement of 150, which replaces the YTD amount in this row.
                        nYTDAmt = gf_RetrieveCFMovPreviousYTD(True, sEntityCode, sFin_Period_Code, .Rows(nCtr).Item("Fin_SubCategoryCode"), .Rows(nCtr).Item("Fin_TransactionHeaderCode"))
                        nAmt = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("Amount")) - nYTDAmt
                        nAmt = clsExtended.FormatNumber(nAmt, False)
                        .Rows(nCtr).Item("Amount") = nAmt
                    Next
                End If
            End With

            'Compute Entity Movement
            With dtblMvEntityYTD
                If .Rows.Count > 0 Then
                    Dim drEntYTDNonRate() As DataRow 'Non Rate
                    Dim drEntYTDRate() As DataRow 'ManualRate Yes or ManualEquityRate Yes

                    Dim nYTDAmt As Double

                    ' Only non-rate rows get earlier periods subtracted, matching the entity query
                    ' in gf_RetrieveCFMovPreviousYTD, which sums only stored rows whose ManualRate
                    ' and ManualEquityRate are 0. This Select reads the whole work table, so it
                    ' also covers rows that were already in dtblMvEntityYTD before this call.
                    drEntYTDNonRate = .Select("ManualRate = 'No' AND ManualEquityRate = 'No'")
                    If drEntYTDNonRate.Length > 0 Then
                        For nCtr = 0 To drEntYTDNonRate.Length - 1
                            nYTDAmt = gf_RetrieveCFMovPreviousYTD(False, sEntityCode, sFin_Period_Code, drEntYTDNonRate(nCtr).Item("Fin_SubCategoryCode"), drEntYTDNonRate(nCtr).Item("Fin_TransactionHeaderCode"))
                            nLocalAmt = clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("Amount")) - nYTDAmt
                            nLocalAmt = clsExtended.FormatNumber(nLocalAmt, False)
                            ' The movement must be written back before the next step, because
                            ' LocalAmt is computed from the row's Amount. With a movement of 150
                            ' and Rate 1.2, LocalAmt becomes 180 rather than the YTD amount times
                            ' the rate.
                            drEntYTDNonRate(nCtr).Item("Amount") = nLocalAmt

                            'Update Local Amt
                            nLocalAmt = clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("Amount")) * clsExtended.IsDBNumberNull(drEntYTDNonRate(nCtr).Item("Rate"))
                            nLocalAmt = clsExtended.FormatNumber(nLocalAmt, False)
                            drEntYTDNonRate(nCtr).Item("LocalAmt") = nLocalAmt
                        Next
                    End If

                    drEntYTDRate = .Select("ManualRate = 'Yes' OR ManualEquityRate = 'Yes'")
                    If drEntYTDRate.Length > 0 Then
                        For nCtr = 0 To drEntYTDRate.Length - 1
                            ' Manual-rate rows keep their imported Amount unchanged, and LocalAmt
                            ' is simply that Amount times the row's Rate. EquityRate is carried
                            ' along but is not used in either product.
                            nCurrAmt = clsExtended.IsDBNumberNull(drEntYTDRate(nCtr).Item("Amount")) * clsExtended.IsDBNumberNull(drEntYTDRate(nCtr).Item("Rate"))
                            nCurrAmt = clsExtended.FormatNumber(nCurrAmt, False)
                            drEntYTDRate(nCtr).Item("LocalAmt") = nCurrAmt
                        Next
                    End If
                End If
            End With

            ' Clearing comes only after both input tables have been copied into the work tables.
            ' The inputs are then rebuilt from those tables, so afterwards dtblMvGroup and
            ' dtblMvEntity hold one row per work-table row, with movement amounts in place of the
            ' imported figures.
            If dtblMvGroup.Rows.Count > 0 Then dtblMvGroup.Rows.Clear()
            If dtblMvEntity.Rows.Count > 0 Then dtblMvEntity.Rows.Clear()

            'Get Amounts YTD
            With dtblMvGroupYTD
                If .Rows.Count > 0 Then
                    For nCtr = 0 To .Rows.Count - 1
                        ' New rows come from dtblMvGroup.NewRow so they carry that table's schema;
                        ' only the four codes and Amount are filled.
                        drGrpMVNew = dtblMvGroup.NewRow
                        drGrpMVNew.Item("Fin_MainCategoryCode") = .Rows(nCtr).Item("Fin_MainCategoryCode")
                        drGrpMVNew.Item("Fin_SubCategoryCode") = .Rows(nCtr).Item("Fin_SubCategoryCode")
                        drGrpMVNew.Item("Fin_HeaderCode") = .Rows(nCtr).Item("Fin_HeaderCode")
                        drGrpMVNew.Item("Fin_TransactionHeaderCode") = .Rows(nCtr).Item("Fin_TransactionHeaderCode")
                        drGrpMVNew.Item("Amount") = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("Amount"))

                        dtblMvGroup.Rows.Add(drGrpMVNew)
                    Next
                End If
            End With
            With dtblMvEntityYTD
                If .Rows.Count > 0 Then
                    For nCtr = 0 To .Rows.Count - 1
                        drEntMVNew = dtblMvEntity.NewRow
                        drEntMVNew.Item("Fin_MainCategoryCode") = .Rows(nCtr).Item("Fin_MainCategoryCode")
                        drEntMVNew.Item("Fin_SubCategoryCode") = .Rows(nCtr).Item("Fin_SubCategoryCode")
                        drEntMVNew.Item("Fin_HeaderCode") = .Rows(nCtr).Item("Fin_HeaderCode")
                        drEntMVNew.Item("Fin_TransactionHeaderCode") = .Rows(nCtr).Item("Fin_TransactionHeaderCode")
                        drEntMVNew.Item("Amount") = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("Amount"))
                        drEntMVNew.Item("Rate") = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("Rate"))
                        drEntMVNew.Item("ManualRate") = .Rows(nCtr).Item("ManualRate")
                        ' The rebuilt entity rows carry LocalAmt, so dtblMvEntity needs a LocalAmt
                        ' column, as dtblMvEntityYTD does for the writes above. A missing column
                        ' throws inside the Try, and the method then returns False.
                        drEntMVNew.Item("LocalAmt") = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("LocalAmt"))
                        drEntMVNew.Item("EquityRate") = clsExtended.IsDBNumberNull(.Rows(nCtr).Item("EquityRate"))
                        drEntMVNew.Item("ManualEquityRate") = .Rows(nCtr).Item("ManualEquityRate")

                        dtblMvEntity.Rows.Add(drEntMVNew)
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeCFMvYTDMov = False
        End Try
    End Function

    ''' <summary>
    ''' Sums the movements stored for earlier periods of the same financial year as
    ''' sFin_Period_Code. Period codes are compared as text, so they only order correctly when they
    ''' have equal width. When the period is not found in M_Period, the year compares against 0.
    ''' A failed lookup is passed on to the caller, which then returns False instead of storing the
    ''' full YTD amount as the movement.
    ''' </summary>
    Private Function gf_RetrieveCFMovPreviousYTD(ByRef blnGrp As Boolean, ByRef sEntityCode As String, ByRef sFin_Period_Code As String, _
                                                 ByRef sFin_SubCategoryCode As String, ByRef sFin_TransactionHeaderCode As String) As Decimal
        ' The result starts at 0, so the caller subtracts nothing when the dataset has no table or
        ' no row. Because SUM is wrapped in ISNULL, the query itself returns a single row of 0
        ' when no earlier rows match.
        gf_RetrieveCFMovPreviousYTD = 0
        Dim sSQL As String = ""
        Dim dsData As DataSet = New DataSet

        ' blnGrp picks the movement table that is read. Both branches filter the import header by
        ' clsData.GroupId and the entity code, and they differ only in that table and, for
        ' entities, an extra filter on the manual flags.
        If blnGrp = True Then
            sSQL = "SELECT ISNULL(SUM(ISNULL(B.Amount,0)),0) AS Amount FROM Trx_CashFlow_Extra_Import_Main A WITH (NOLOCK) " & _
                   "INNER JOIN Trx_CashFlow_Extra_Import_Mv_Group B WITH (NOLOCK) ON " & _
                   "     A.Fin_CashFlow_Extra_Import_Code = B.Fin_CashFlow_Extra_Import_Code " & _
                   "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                   "WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "      A.Fin_Period_Code < '" & Replace(sFin_Period_Code, "'", "''") & "' AND " & _
                   "      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                   "                              WHERE Fin_Period_Code = '" & Replace(sFin_Period_Code, "'", "''") & "'),0) AND " & _
                   "      Fin_SubCategoryCode = '" & Replace(sFin_SubCategoryCode, "'", "''") & "' AND " & _
                   "Fin_TransactionHeaderCode = '" & Replace(sFin_TransactionHeaderCode, "'", "''") & "'"
        Else
            ' The entity query treats a null ManualRate or ManualEquityRate as 0, so stored rows
            ' without flags count as non-rate rows and are included in the sum.
            sSQL = "SELECT ISNULL(SUM(ISNULL(B.Amount,0)),0) AS Amount FROM Trx_CashFlow_Extra_Import_Main A WITH (NOLOCK) " & _
                   "INNER JOIN Trx_CashFlow_Extra_Import_Mv_Entity B WITH (NOLOCK) ON " & _
                   "     A.Fin_CashFlow_Extra_Import_Code = B.Fin_CashFlow_Extra_Import_Code " & _
                   "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                   "WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "      A.Fin_Period_Code < '" & Replace(sFin_Period_Code, "'", "''") & "' AND " & _
                   "      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                   "                              WHERE Fin_Period_Code = '" & Replace(sFin_Period_Code, "'", "''") & "'),0) AND " & _
                   "      ISNULL(ManualRate,0) = 0 AND ISNULL(ManualEquityRate,0) = 0 AND " & _
                   "      Fin_SubCategoryCode = '" & Replace(sFin_SubCategoryCode, "'", "''") & "' AND " & _
                   "Fin_TransactionHeaderCode = '" & Replace(sFin_TransactionHeaderCode, "'", "''") & "'"
        End If

        dsData = clsConnection.gf_ExecuteDataset(sSQL)
        With dsData
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Item(0) is the single Amount column. The Object is converted implicitly
                        ' to the Decimal return value, which the caller then stores in a Double.
                        gf_RetrieveCFMovPreviousYTD = .Rows(0).Item(0)
                    End If
                End With
            End If
        End With
    End Function
#End Region

End Class
