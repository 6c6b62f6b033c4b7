' Builds the detail and summary tables behind an adjusted-forex cash flow export, then writes a
' report to an Excel file. gf_InitializeExportAdjForexTable turns the rows of three grids into
' rows of dtExportAdjForexDetail. For each row it computes a forex amount as the amount times the
' gap between the row's import rate and the entity's average GL rate. It then totals those amounts
' per entity into dtExportAdjForexSummary and drops rows that come to zero.
' gf_ExportAdjForexReport renders the class-level dataset lDSExportAdjForex through a report
' viewer into Excel and renames the worksheet. Both functions report failure by returning False
' rather than throwing.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports RalviRel
Imports DrateTix
Imports DrateTix.clsExtend

Partial Public Class clsWCashFlowWorking
    Inherits clsData

    ''' <summary>
    ''' Returns True unless an exception is raised. Rows appended before a failure stay in the
    ''' detail table, because nothing here removes them on error.
    ''' </summary>
    Private Function gf_InitializeExportAdjForexTable(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                                        ByRef cboSubCategory As FMerge_LookUp,
                                                        ByRef cboPeriod As FMerge_LookUp,
                                                        ByRef dgCFMv2Top As FMerge_DataGridViewEntry, ByRef dgCFTrf2Top As FMerge_DataGridViewEntry,
                                                        ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry) As Boolean
        Try
            ' Success is set first, so any run that reaches the end without an exception reports
            ' True; only the Catch block turns it to False.
            gf_InitializeExportAdjForexTable = True

            ' The period codes start as "0" and the names as empty. They go to gf_IntializeForm
            ' together with dtGLRates, and every detail row below copies whatever values they hold
            ' after that call.
            Dim strFisYearCode As String = "0"
            Dim strFisYear As String = ""
            Dim strFisPeriodCode As String = "0"
            Dim strFisPeriod As String = ""
            Dim lDS As New DataSet
            Dim strSQL As String
            Dim strSubCategoryCode As String
            Dim dR_GLRates() As DataRow

            ' Transfer rows whose debit account resolves to this sub-category code have their
            ' amount negated further down.
            strSubCategoryCode = cboSubCategory.Text("Fin_SubCategoryCode")

            Dim dtGLRates As New DataTable
            ' This call receives dtGLRates, the table searched by EntityCode for CurAvgRate below,
            ' and dtExportAdjForexSummary, whose rows are totalled at the end of this method.
            gf_IntializeForm(cboPeriod, strFisYearCode, strFisYear, strFisPeriodCode, strFisPeriod, dtGLRates, cboGroup, cboEntity, dtExportAdjForexSummary)

            With dgCFMv2Top
                If .Rows.Count > 0 Then
                    For D = 0 To .Rows.Count - 1
                        ' Grid rows with no entity tag are skipped, so they add nothing to the
                        ' detail table.
                        If IsDBStrNull(.Rows(D).Cells("Entity").Tag) <> "" Then
                            Dim strTranHeaderCode As String, strTranHeader As String
                            Dim dblForexAmt As Double
                            Dim dR As DataRow

                            ' strTranHeader starts at "0" and takes the entity's CurAvgRate. If no
                            ' GL rate row matches, the average rate stays 0 and the whole import
                            ' rate counts as forex difference.
                            strTranHeaderCode = ""
                            strTranHeader = "0"

                            ' Maps the row's TransDesc tag to a TransactionHeaderCode for the
                            ' current group, with single quotes doubled. If nothing is found, Code
                            ' stays empty.
                            strSQL = "SELECT TransactionHeaderCode FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND " & _
                                     "      Fin_TransactionHeaderCode = '" & Replace(IsDBStrNull(.Rows(D).Cells("TransDesc").Tag), "'", "''") & "'"
                            ' The dataset from the previous grid row is disposed before it is
                            ' replaced by the new query result.
                            lDS.Dispose() : lDS = clsConnection.gf_ExecuteDataset(strSQL)
                            If lDS.Tables.Count > 0 Then
                                If lDS.Tables(0).Rows.Count > 0 Then
                                    strTranHeaderCode = lDS.Tables(0).Rows(0).Item("TransactionHeaderCode")
                                End If
                            End If

                            ' Only the first GL rate row for the entity is used, even if several
                            ' match.
                            dR_GLRates = dtGLRates.Select("EntityCode = '" & .Rows(D).Cells("Entity").Tag & "'")
                            If dR_GLRates.Length > 0 Then
                                strTranHeader = IsDBNumberNull(dR_GLRates(0).Item("CurAvgRate"))
                            End If
                            strTranHeader = gf_NumBoxFormatNumber(strTranHeader)

                            dR = dtExportAdjForexDetail.NewRow
                            dR.Item("EntityCode") = .Rows(D).Cells("Entity").Tag
                            dR.Item("Entity") = .Rows(D).Cells("Entity").Value
                            dR.Item("Fin_Year_Code") = strFisYearCode
                            dR.Item("FiscalYear") = strFisYear
                            dR.Item("Fin_Period_Code") = strFisPeriodCode
                            dR.Item("FiscalPeriod") = strFisPeriod
                            dR.Item("Fin_Code") = .Rows(D).Cells("TransDesc").Tag
                            dR.Item("Code") = strTranHeaderCode
                            dR.Item("Description") = .Rows(D).Cells("TransDesc").Value
                            ' Movement rows have no second account, so the second code fields get
                            ' a zero or empty placeholder.
                            dR.Item("Fin_Code2") = 0
                            dR.Item("Code2") = ""
                            dR.Item("Description2") = ""
                            dR.Item("CMMVAmt") = IsDBNumberNull(.Rows(D).Cells("Amount").Value)
                            dR.Item("CurImportRate") = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(D).Cells("Rate").Value))
                            dR.Item("CurAvgRate") = strTranHeader
                            dblForexAmt = 0
                            ' Example: an amount of 1000, an import rate of 4.20 and an average
                            ' rate of 4.15 give 1000 × 0.05 = 50. A rate difference of zero gives
                            ' zero, and that row is removed later.
                            dblForexAmt = IsDBNumberNull(dR.Item("CMMVAmt")) _
                                        * (IsDBNumberNull(dR.Item("CurImportRate")) - IsDBNumberNull(dR.Item("CurAvgRate")))
                            ' Math.Round with no mode rounds halves to the even neighbour, so 2.5
                            ' becomes 2 and 3.5 becomes 4.
                            dblForexAmt = Math.Round(dblForexAmt)
                            dR.Item("ForexAmt") = dblForexAmt
                            ' Position records which grid the row came from (1, 2 or 3). GroupType
                            ' 4 and GroupTypEMain 1 are the same for all three grids.
                            dR.Item("Position") = 1
                            dR.Item("GroupType") = 4
                            dR.Item("GroupTypEMain") = 1
                            dtExportAdjForexDetail.Rows.Add(dR)
                        End If
                    Next
                End If
            End With
            ' Transfer rows carry both a debit and a credit account, so Code and Code2 come from
            ' DrAccCode and CrAccCode instead of a header lookup.
            With dgCFTrf2Top
                If .Rows.Count > 0 Then
                    For D = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(D).Cells("Entity").Tag) <> "" Then
                            Dim strCodeDesc As String = "0"
                            Dim dblCMMVAmt As Double = 0
                            Dim strSubCategory As String
                            Dim dblForexAmt As Double = 0
                            Dim dR As DataRow

                            dblCMMVAmt = IsDBNumberNull(.Rows(D).Cells("Amount").Value)
                            ' Example: an amount of 500 whose debit account's sub-category equals
                            ' the selected one becomes -500. Its forex amount flips sign with it.
                            strSubCategory = pf_RetrieveSubCategoryCode(.Rows(D).Cells("DrAccCode").Tag)
                            If strSubCategory = strSubCategoryCode Then
                                dblCMMVAmt = dblCMMVAmt * (-1)
                            End If

                            dR_GLRates = dtGLRates.Select("EntityCode = '" & .Rows(D).Cells("Entity").Tag & "'")
                            If dR_GLRates.Length > 0 Then
                                strCodeDesc = IsDBNumberNull(dR_GLRates(0).Item("CurAvgRate"))
                            End If
                            strCodeDesc = gf_NumBoxFormatNumber(strCodeDesc)

                            dR = dtExportAdjForexDetail.NewRow
                            dR.Item("EntityCode") = .Rows(D).Cells("Entity").Tag
                            dR.Item("Entity") = .Rows(D).Cells("Entity").Value
                            dR.Item("Fin_Year_Code") = strFisYearCode
                            dR.Item("FiscalYear") = strFisYear
                            dR.Item("Fin_Period_Code") = strFisPeriodCode
                            dR.Item("FiscalPeriod") = strFisPeriod
                            dR.Item("Fin_Code") = .Rows(D).Cells("DrAccCode").Tag
                            dR.Item("Code") = .Rows(D).Cells("DrAccCode").Value
                            dR.Item("Description") = .Rows(D).Cells("DrAccDesc").Value
                            dR.Item("Fin_Code2") = .Rows(D).Cells("CrAccCode").Tag
                            dR.Item("Code2") = .Rows(D).Cells("CrAccCode").Value
                            dR.Item("Description2") = .Rows(D).Cells("CrAccDesc").Value
                            dR.Item("CMMVAmt") = dblCMMVAmt
                            dR.Item("CurImportRate") = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(D).Cells("Rate").Value))
                            dR.Item("CurAvgRate") = strCodeDesc
                            dblForexAmt = 0
                            dblForexAmt = IsDBNumberNull(dR.Item("CMMVAmt")) _
                                        * (IsDBNumberNull(dR.Item("CurImportRate")) - IsDBNumberNull(dR.Item("CurAvgRate")))
                            dblForexAmt = Math.Round(dblForexAmt)
                            dR.Item("ForexAmt") = dblForexAmt
                            dR.Item("Position") = 2
                            dR.Item("GroupType") = 4
                            dR.Item("GroupTypEMain") = 1
                            dtExportAdjForexDetail.Rows.Add(dR)
                        End If
                    Next
                End If
            End With

            ' Same steps as the transfer grid above, with the rows marked Position 3.
            With dgCFTrf3Bottom
                If .Rows.Count > 0 Then
                    For D = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(D).Cells("Entity").Tag) <> "" Then
                            Dim strCodeDesc As String = "0"
                            Dim dblCMMVAmt As Double = 0
                            Dim strSubCategory As String
                            Dim dblForexAmt As Double = 0
                            Dim dR As DataRow

                            dblCMMVAmt = IsDBNumberNull(.Rows(D).Cells("Amount").Value)
                            strSubCategory = pf_RetrieveSubCategoryCode(.Rows(D).Cells("DrAccCode").Tag)
                            If strSubCategory = strSubCategoryCode Then
                                dblCMMVAmt = dblCMMVAmt * (-1)
                            End If

                            dR_GLRates = dtGLRates.Select("EntityCode = '" & .Rows(D).Cells("Entity").Tag & "'")
                            If dR_GLRates.Length > 0 Then
                                strCodeDesc = IsDBNumberNull(dR_GLRates(0).Item("CurAvgRate"))
                            End If
                            strCodeDesc = gf_NumBoxFormatNumber(strCodeDesc)

                            dR = dtExportAdjForexDetail.NewRow
                            dR.Item("EntityCode") = .Rows(D).Cells("Entity").Tag
                            dR.Item("Entity") = .Rows(D).Cells("Entity").Value
                            dR.Item("Fin_Year_Code") = strFisYearCode
                            dR.Item("FiscalYear") = strFisYear
                            dR.Item("Fin_Period_Code") = strFisPeriodCode
                            dR.Item("FiscalPeriod") = strFisPeriod
                            dR.Item("Fin_Code") = .Rows(D).Cells("DrAccCode").Tag
                            dR.Item("Code") = .Rows(D).Cells("DrAccCode").Value
                            dR.Item("Description") = .Rows(D).Cells("DrAccDesc").Value
                            dR.Item("Fin_Code2") = .Rows(D).Cells("CrAccCode").Tag
                            dR.Item("Code2") = .Rows(D).Cells("CrAccCode").Value
                            dR.Item("Description2") = .Rows(D).Cells("CrAccDesc").Value
                            dR.Item("CMMVAmt") = dblCMMVAmt
                            dR.Item("CurImportRate") = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(D).Cells("Rate").Value))
                            dR.Item("CurAvgRate") = strCodeDesc
                            dblForexAmt = 0
                            dblForexAmt = IsDBNumberNull(dR.Item("CMMVAmt")) _
                                        * (IsDBNumberNull(dR.Item("CurImportRate")) - IsDBNumberNull(dR.Item("CurAvgRate")))
                            dblForexAmt = Math.Round(dblForexAmt)
                            dR.Item("ForexAmt") = dblForexAmt
                            dR.Item("Position") = 3
                            dR.Item("GroupType") = 4
                            dR.Item("GroupTypEMain") = 1
                            dtExportAdjForexDetail.Rows.Add(dR)
                        End If
                    Next
                End If
            End With

            ' Each summary entity gets the sum of ForexAmt over its detail rows from all three
            ' grids. An entity with no detail rows gets 0 and is removed by the next loop.
            With dtExportAdjForexSummary
                If .Rows.Count > 0 Then
                    For D = 0 To .Rows.Count - 1
                        Dim dblCMMVAmt As Double
                        Dim dRAsset() As DataRow

                        dblCMMVAmt = 0

                        ' Totals are taken before the detail rows are filtered. Rows removed later
                        ' have a zero amount or zero forex, so they add nothing to the totals.
                        dRAsset = dtExportAdjForexDetail.Select("EntityCode = '" & .Rows(D).Item("EntityCode") & "'")
                        If dRAsset.Length > 0 Then
                            For C = 0 To dRAsset.Length - 1
                                dblCMMVAmt += IsDBNumberNull(dRAsset(C).Item("ForexAmt"))
                            Next
                        End If

                        .Rows(D).Item("AdjForexAmt") = dblCMMVAmt
                    Next
                End If
            End With

            With dtExportAdjForexSummary
                If .Rows.Count > 0 Then
                    ' Rows are visited from last to first, so rows removed by Delete do not shift
                    ' the indexes still to be visited.
                    For D = .Rows.Count - 1 To 0 Step -1
                        If IsDBNumberNull(.Rows(D).Item("AdjForexAmt")) = 0 Then
                            .Rows(D).Delete()
                        End If
                    Next
                End If
            End With

            With dtExportAdjForexDetail
                If .Rows.Count > 0 Then
                    For D = .Rows.Count - 1 To 0 Step -1
                        ' Rows with a zero amount are removed first. The second pass then removes
                        ' rows whose forex came out zero, for example when both rates are equal or
                        ' the product rounds to zero.
                        If IsDBNumberNull(.Rows(D).Item("CMMVAmt")) = 0 Then
                            .Rows(D).Delete()
                        End If
                    Next
                    For D = .Rows.Count - 1 To 0 Step -1
                        If IsDBNumberNull(.Rows(D).Item("ForexAmt")) = 0 Then
                            .Rows(D).Delete()
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' The handler is given False as its second argument, and the function returns False to
            ' its caller.
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeExportAdjForexTable = False
        End Try
    End Function

    ''' <summary>
    ''' Although declared As Object, this returns only True or False. False covers both a failed
    ''' worksheet rename and any exception.
    ''' </summary>
    Private Function gf_ExportAdjForexReport(ByRef sLocation As String, ByRef strFileName As String,
                                            ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp,
                                            ByRef cboPeriod As FMerge_LookUp) As Object
        Try
            Dim rptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim rptName As String, strDatasetName As String
            Dim strReportTitle As String, strAsAtPeriod As String
            Dim strWatermark As String = ""

            ' The report definition, dataset name, title and period text are fixed strings handed
            ' to the Excel export.
            rptName = "CF_Adj_Forex_Supporting.rdlc"
            strDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportTitle = "Cash Flow Reconcilaition Report"
            strAsAtPeriod = "ABC"

            ' The export reads lDSExportAdjForex as it stands when called. The same sLocation and
            ' strFileName then go to the worksheet rename.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, lDSExportAdjForex, _
                                                              strReportTitle, strDatasetName, rptName, strFileName, _
                                                              strAsAtPeriod, strWatermark, sLocation)

            ' A False result from the rename jumps to Close_File, which returns False, so True is
            ' returned only when both steps succeed.
            If pclsCashFlowStatement.gf_ChangeForexWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, 6, True) = False Then GoTo Close_File

            Return True

' This label is reached only through the GoTo above, because the Return True just before it exits
' first.
Close_File:
            Return False
        Catch ex As Exception
            Dim strMsg As String
            strMsg = ex.Message.ToString
            ' Both phrases must appear in the message, as they do in the .NET message for a file
            ' locked by another process. Only then is it replaced with a shorter note that the
            ' Excel file is already open; other messages are shown unchanged.
            If strMsg.Contains("The process cannot access the file") = True And strMsg.Contains("because it is being used by another process") = True Then
                strMsg = "The process cannot access to the Excel file because it is already open"
            End If
            ' The message is shown with an OK button and an exclamation icon, and the function
            ' still returns False.
            gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Return False
        End Try
    End Function

End Class
