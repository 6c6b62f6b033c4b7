' Builds an equity forex-adjustment breakdown from three cash flow entry grids and exports it,
' along with a sub-group forex workbook, to Excel. gf_InitializeExportAdjEquityForexTable turns
' each grid row that has an entity into a row of the class-level detail table. For each row it
' computes ForexAmt as the amount times (current average rate minus equity rate). It then totals
' those amounts per entity into the summary table and deletes zero rows from both tables.
' gf_ExportAdjEquityForexReport renders the class-level dataset through an RDLC report into an
' Excel file and renames its worksheet, while gf_ExportCFSubGroupForex names, gathers and exports
' a separate sub-group forex workbook; two further functions answer form-permission checks for the
' current user group.
Imports DrateTix
Imports FMergeBusiness
Imports Microsoft.Reporting.WinForms
Imports System
Imports System.DateTime
Imports System.IO
Imports System.Security
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic


Partial Public Class clsWCashFlowWorking
    Inherits clsData

#Region "Define Local Variable and Clss"

#End Region

#Region "Customised Export datatable to Excel format and construct"
    ''' <summary>
    ''' Returns True either when the selected sub-category fails the equity check, leaving the
    ''' tables untouched, or after both tables are built; returns False only when an exception is
    ''' caught and reported. The ByRef controls are only read here.
    ''' </summary>
    Private Function gf_InitializeExportAdjEquityForexTable(ByRef cboGroup As FMerge_LookUp, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboSubCategory As FMerge_LookUp, _
                                              ByRef cboPeriod As FMerge_LookUp, _
                                              ByRef dgCFMv2Top As FMerge_DataGridViewEntry, _
                                              ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, _
                                              ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim drRowExport As DataRow

            Dim dtSource As DataTable
            Dim i, iMainCnt As Integer

            Dim sFiscalYear As String = "0"
            Dim sYear As String = ""
            Dim sFiscalPeriod As String = "0"
            Dim sPeriod As String = ""
            Dim ds As New DataSet()
            ' This code is compared later with each transfer row's debit-account sub-category to
            ' decide whether that row's sign is flipped.
            Dim sSubCategoryCode As String = cboSubCategory.Text("Fin_SubCategoryCode")

            Dim sSQL As String
            Dim dblAmt As Double
            Dim drRows As DataRow()

            Dim dblMainAmt As Double

            '2. Checking for record exist at M_CashFlow_TransactionHeader table to get the transaction header code if it exist
            If Not pclsTrxCashFlowExtraEntry.gf_ValidatedEquitySubCat(sSubCategoryCode) Then
                ' Returning True here lets the caller carry on as if the build succeeded, even
                ' though no detail rows were added.
                Return True
            End If

            dtSource = New DataTable()

            ' dtSource and the summary table are passed in here, and the later steps depend on
            ' what this call leaves in them: the rate lookups read CurAvgRate from dtSource by
            ' EntityCode, and the per-entity totals loop over the summary table. The same year and
            ' period codes and names go into every detail row.
            gf_IntializeForm(cboPeriod, sFiscalYear, sYear, sFiscalPeriod, sPeriod, dtSource, cboGroup, cboEntity, dtExportAdjEquityForexSummary)


            ' Movement grid: each row becomes one detail row with Position 1 and no credit-side
            ' account.
            With dgCFMv2Top


                If .Rows.Count > 0 Then
                    For iMainCnt = 0 To .Rows.Count - 1
                        ' Checking for details less
                        If clsExtended.IsDBStrNull(.Rows(iMainCnt).Cells("Entity").Tag) <> "" Then
                            Dim sTransCode As String = ""
                            Dim sCurAvgRate As String = "0"
                            ' The lookup key is the TransDesc cell's Tag, with apostrophes doubled
                            ' so the quoted literal stays closed; the search is also limited to
                            ' the current GroupId.
                            sSQL = "SELECT TransactionHeaderCode " & _
                                   "FROM M_CashFlow_TransactionHeader WITH (NOLOCK) " & _
                                   "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                   "      Fin_TransactionHeaderCode = '" & Replace(clsExtended.IsDBStrNull(.Rows(iMainCnt).Cells("TransDesc").Tag), "'", "''") & "'"
                            ' The dataset from the previous iteration is disposed before the next
                            ' query result replaces it. If no header row matches, sTransCode stays
                            ' "" and the Code column is left empty.
                            ds.Dispose()
                            ds = clsConnection.gf_ExecuteDataset(sSQL)
                            If ds.Tables.Count > 0 Then
                                If ds.Tables(0).Rows.Count > 0 Then
                                    sTransCode = CStr(ds.Tables(0).Rows(0)("TransactionHeaderCode"))
                                End If
                            End If

                            ' get the exchange rate
                            drRows = dtSource.Select("EntityCode = '" & .Rows(iMainCnt).Cells("Entity").Tag & "'")
                            ' An entity with no row in dtSource keeps the rate "0", which makes
                            ' ForexAmt equal to minus the amount times the equity rate.
                            If drRows.Length > 0 Then
                                sCurAvgRate = CStr(clsExtended.IsDBNumberNull(drRows(0)("CurAvgRate")))
                            End If
                            ' The rate is stored as a formatted number string and read back as a
                            ' number when ForexAmt is computed below.
                            sCurAvgRate = clsExtend.gf_NumBoxFormatNumber(sCurAvgRate)

                            drRowExport = dtExportAdjEquityForexDetail.NewRow
                            drRowExport("EntityCode") = .Rows(iMainCnt).Cells("Entity").Tag
                            drRowExport("Entity") = .Rows(iMainCnt).Cells("Entity").Value

                            drRowExport("Fin_Year_Code") = sFiscalYear
                            drRowExport("FiscalYear") = sYear

                            drRowExport("Fin_Period_Code") = sFiscalPeriod
                            drRowExport("FiscalPeriod") = sPeriod

                            drRowExport("Fin_Code") = .Rows(iMainCnt).Cells("TransDesc").Tag
                            drRowExport("Code") = sTransCode
                            drRowExport("Description") = .Rows(iMainCnt).Cells("TransDesc").Value

                            ' Movement rows have no second account, so these columns get 0 and
                            ' empty strings to keep the row shape the same as the transfer rows.
                            drRowExport("Fin_Code2") = 0
                            drRowExport("Code2") = ""
                            drRowExport("Description2") = ""

                            drRowExport("CMMVAmt") = clsExtended.IsDBNumberNull(.Rows(iMainCnt).Cells("Amount").Value)
                            drRowExport("CurAvgRate") = sCurAvgRate
                            drRowExport("EquityRate") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(iMainCnt).Cells("EquityRate").Value))

                            dblAmt = 0
                            ' Example: CMMVAmt 1000, CurAvgRate 3.20 and EquityRate 3.05 give 1000
                            ' × 0.15 = 150. Math.Round on a Double rounds midpoints to even, so
                            ' 2.5 becomes 2 and 3.5 becomes 4.
                            dblAmt = clsExtended.IsDBNumberNull(drRowExport("CMMVAmt")) * (clsExtended.IsDBNumberNull(drRowExport("CurAvgRate")) - clsExtended.IsDBNumberNull(drRowExport("EquityRate")))
                            dblAmt = Math.Round(dblAmt)
                            drRowExport("ForexAmt") = dblAmt

                            ' Position records which grid a detail row came from (1, 2 or 3), so
                            ' rows from different grids can be told apart in the exported data.
                            drRowExport("Position") = 1
                            drRowExport("GroupType") = 4 'Cash Flow Extra Entry
                            drRowExport("GroupTypEMain") = 1 'Cash Flow Extra Entry
                            dtExportAdjEquityForexDetail.Rows.Add(drRowExport)
                        End If
                    Next
                End If
            End With

            ' First transfer grid: rows carry both debit and credit accounts and get Position 2.
            ' The steps are otherwise the same as for movement rows, apart from the sign rule
            ' below.
            With dgCFTrf2Top


                If .Rows.Count > 0 Then
                    For iMainCnt = 0 To .Rows.Count - 1
                        ' Checking for details less
                        If clsExtended.IsDBStrNull(.Rows(iMainCnt).Cells("Entity").Tag) <> "" Then
                            Dim sCurAvgRate As String = "0"
                            dblMainAmt = clsExtended.IsDBNumberNull(.Rows(iMainCnt).Cells("Amount").Value)
                            Dim sCurrSubCategoryCode As String = "0"
                            ' When the debit account belongs to the selected sub-category, the
                            ' amount is negated. For example, Amount 500 becomes CMMVAmt -500, so
                            ' its ForexAmt also changes sign.
                            sCurrSubCategoryCode = pf_RetrieveSubCategoryCode(.Rows(iMainCnt).Cells("DrAccCode").Tag)
                            If sCurrSubCategoryCode = sSubCategoryCode Then
                                dblMainAmt = dblMainAmt * -1
                            End If


                            ' get the exchange rate
                            drRows = dtSource.Select("EntityCode = '" & .Rows(iMainCnt).Cells("Entity").Tag & "'")
                            If drRows.Length > 0 Then
                                sCurAvgRate = CStr(clsExtended.IsDBNumberNull(drRows(0)("CurAvgRate")))
                            End If
                            sCurAvgRate = clsExtend.gf_NumBoxFormatNumber(sCurAvgRate)

                            drRowExport = dtExportAdjEquityForexDetail.NewRow
                            drRowExport("EntityCode") = .Rows(iMainCnt).Cells("Entity").Tag
                            drRowExport("Entity") = .Rows(iMainCnt).Cells("Entity").Value

                            drRowExport("Fin_Year_Code") = sFiscalYear
                            drRowExport("FiscalYear") = sYear

                            drRowExport("Fin_Period_Code") = sFiscalPeriod
                            drRowExport("FiscalPeriod") = sPeriod
                            drRowExport("Fin_Code") = .Rows(iMainCnt).Cells("DrAccCode").Tag
                            drRowExport("Code") = .Rows(iMainCnt).Cells("DrAccCode").Value
                            drRowExport("Description") = .Rows(iMainCnt).Cells("DrAccDesc").Value

                            drRowExport("Fin_Code2") = .Rows(iMainCnt).Cells("CrAccCode").Tag
                            drRowExport("Code2") = .Rows(iMainCnt).Cells("CrAccCode").Value
                            drRowExport("Description2") = .Rows(iMainCnt).Cells("CrAccDesc").Value

                            drRowExport("CMMVAmt") = dblMainAmt
                            drRowExport("CurAvgRate") = sCurAvgRate
                            drRowExport("EquityRate") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(iMainCnt).Cells("EquityRate").Value))

                            dblAmt = 0
                            dblAmt = clsExtended.IsDBNumberNull(drRowExport("CMMVAmt")) * (clsExtended.IsDBNumberNull(drRowExport("CurAvgRate")) - clsExtended.IsDBNumberNull(drRowExport("EquityRate")))
                            dblAmt = Math.Round(dblAmt)
                            drRowExport("ForexAmt") = dblAmt

                            ' Position 2 marks rows from the first transfer grid.
                            drRowExport("Position") = 2
                            drRowExport("GroupType") = 4 'Cash Flow Extra Entry
                            drRowExport("GroupTypEMain") = 1 'Cash Flow Extra Entry
                            dtExportAdjEquityForexDetail.Rows.Add(drRowExport)
                        End If
                    Next
                End If
            End With

            ' Second transfer grid, handled exactly like the first but tagged with Position 3.
            With dgCFTrf3Bottom


                If .Rows.Count > 0 Then
                    For iMainCnt = 0 To .Rows.Count - 1
                        ' Checking for details less
                        If clsExtended.IsDBStrNull(.Rows(iMainCnt).Cells("Entity").Tag) <> "" Then
                            Dim sCurAvgRate As String = "0"
                            dblMainAmt = clsExtended.IsDBNumberNull(.Rows(iMainCnt).Cells("Amount").Value)
                            Dim sCurrSubCategoryCode As String = "0"
                            sCurrSubCategoryCode = pf_RetrieveSubCategoryCode(.Rows(iMainCnt).Cells("DrAccCode").Tag)
                            If sCurrSubCategoryCode = sSubCategoryCode Then
                                dblMainAmt = dblMainAmt * -1
                            End If

                            ' get the exchange rate
                            drRows = dtSource.Select("EntityCode = '" & .Rows(iMainCnt).Cells("Entity").Tag & "'")
                            If drRows.Length > 0 Then
                                sCurAvgRate = CStr(clsExtended.IsDBNumberNull(drRows(0)("CurAvgRate")))
                            End If
                            sCurAvgRate = clsExtend.gf_NumBoxFormatNumber(sCurAvgRate)

                            drRowExport = dtExportAdjEquityForexDetail.NewRow
                            drRowExport("EntityCode") = .Rows(iMainCnt).Cells("Entity").Tag
                            drRowExport("Entity") = .Rows(iMainCnt).Cells("Entity").Value


                            drRowExport("Fin_Year_Code") = sFiscalYear
                            drRowExport("FiscalYear") = sYear

                            drRowExport("Fin_Period_Code") = sFiscalPeriod
                            drRowExport("FiscalPeriod") = sPeriod

                            drRowExport("Fin_Code") = .Rows(iMainCnt).Cells("DrAccCode").Tag
                            drRowExport("Code") = .Rows(iMainCnt).Cells("DrAccCode").Value
                            drRowExport("Description") = .Rows(iMainCnt).Cells("DrAccDesc").Value

                            drRowExport("Fin_Code2") = .Rows(iMainCnt).Cells("CrAccCode").Tag
                            drRowExport("Code2") = .Rows(iMainCnt).Cells("CrAccCode").Value
                            drRowExport("Description2") = .Rows(iMainCnt).Cells("CrAccDesc").Value

                            drRowExport("CMMVAmt") = dblMainAmt
                            drRowExport("CurAvgRate") = sCurAvgRate
                            drRowExport("EquityRate") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(iMainCnt).Cells("EquityRate").Value))

                            dblAmt = 0
                            dblAmt = clsExtended.IsDBNumberNull(drRowExport("CMMVAmt")) * (clsExtended.IsDBNumberNull(drRowExport("CurAvgRate")) - clsExtended.IsDBNumberNull(drRowExport("EquityRate")))
                            dblAmt = Math.Round(dblAmt)
                            drRowExport("ForexAmt") = dblAmt

                            drRowExport("Position") = 3
                            drRowExport("GroupType") = 4 'Cash Flow Extra Entry
                            drRowExport("GroupTypEMain") = 1 'Cash Flow Extra Entry
                            dtExportAdjEquityForexDetail.Rows.Add(drRowExport)
                        End If
                    Next
                End If
            End With

            ' Each summary row's AdjForexAmt becomes the sum of ForexAmt over every detail row for
            ' that entity. For example, detail rows of 150 and -40 give 110, and an entity with no
            ' detail rows gets 0.
            With dtExportAdjEquityForexSummary
                Dim drDetailRows As DataRow()
                Dim dblDetailAmt As Double
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        dblDetailAmt = 0
                        ' The EntityCode value is placed straight into the filter expression
                        ' inside single quotes.
                        drDetailRows = dtExportAdjEquityForexDetail.Select("EntityCode = '" & .Rows(i)("EntityCode") & "'")


                        If drDetailRows.Length > 0 Then
                            Dim j As Integer
                            For j = 0 To drDetailRows.Length - 1

                                dblDetailAmt = dblDetailAmt + clsExtended.IsDBNumberNull(drDetailRows(j)("ForexAmt"))
                            Next
                        End If
                        .Rows(i)("AdjForexAmt") = dblDetailAmt

                    Next
                End If
            End With

            ' Entities whose adjustments net to zero are dropped. Looping from the last index
            ' keeps the remaining indexes valid when Delete removes a newly added row from the
            ' collection.
            With dtExportAdjEquityForexSummary
                If .Rows.Count > 0 Then
                    For i = .Rows.Count - 1 To 0 Step -1
                        If clsExtended.IsDBNumberNull(.Rows(i)("AdjForexAmt")) = 0 Then
                            .Rows(i).Delete()
                        End If
                    Next
                End If
            End With

            ' These deletions do not change the totals already written to the summary table,
            ' because every removed row contributes a ForexAmt of 0 to its entity's total.
            With dtExportAdjEquityForexDetail
                If .Rows.Count > 0 Then
                    For i = .Rows.Count - 1 To 0 Step -1
                        ' Rows with a zero amount are removed first; their ForexAmt is necessarily
                        ' 0 as well.
                        If clsExtended.IsDBNumberNull(.Rows(i)("CMMVAmt")) = 0 Then
                            .Rows(i).Delete()
                        End If
                    Next
                    ' hide the consol amount
                    For i = .Rows.Count - 1 To 0 Step -1
                        ' This pass also drops rows with a non-zero amount whose current average
                        ' rate equals the equity rate, and rows whose product rounds to 0.
                        If clsExtended.IsDBNumberNull(.Rows(i)("ForexAmt")) = 0 Then
                            .Rows(i).Delete()
                        End If
                    Next


                End If
            End With

            Return True
        Catch ex As Exception
            ' The exception is reported through the shared error handler with False as its second
            ' argument.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

#Region "Other function"



    ''' <summary>
    ''' No return type is declared, so the True or False results come back boxed as Object. The file
    ''' is written to sLocation under strFileName, with the data taken from the class-level dataset.
    ''' </summary>
    Private Function gf_ExportAdjEquityForexReport(ByRef sLocation As String, _
                                           ByRef strFileName As String, _
                                           ByRef cboGroup As FMerge_LookUp, _
                                          ByRef cboEntity As FMerge_LookUp, _
                                          ByRef cboSubCategory As FMerge_LookUp, _
                                          ByRef cboPeriod As FMerge_LookUp)
        Try
            ' The ReportViewer hosts the RDLC report during rendering; gf_ExecuteExcel receives it
            ' together with the report file, the data set name, the titles and the target path.
            Dim rvRptViewer As New ReportViewer
            Dim strRDLCFile As String = "CF_Adj_EquityForex_Supporting.rdlc"
            Dim strDataSet, strRptGroupName, strShortGroupName, strDate As String
            strDate = ""
            strDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            strRptGroupName = "Cash Flow Reconcilaition Report"
            strShortGroupName = "ABC"

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rvRptViewer, lDSExportAdjEquityForex, strRptGroupName, strDataSet, strRDLCFile, strFileName, strShortGroupName, strDate, sLocation)


            ' change the worksheet name
            If Not pclsCashFlowStatement.gf_ChangeForexWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, 8, True) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Dim sMessage As String = ex.Message
            ' Only an exception message that contains both fragments is replaced, so the user sees
            ' that the Excel file is already open rather than the raw file-lock text.
            If sMessage.Contains("The process cannot access the file") And sMessage.Contains("because it is being used by another process") Then
                sMessage = "The process cannot access to the Excel file because it is already open"
            End If
            ' Unlike the other handlers here, this one reports a message string and shows it as an
            ' exclamation dialog with an OK button.
            gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Public entry point. It builds the file name, fills ds with sub-group forex data, renames the
    ''' dataset tables, then exports. The first step that returns False ends the call with False,
    ''' and any exception is reported and also returns False.
    ''' </summary>
    Public Function gf_ExportCFSubGroupForex(ByRef sLocation As String, _
                                             ByRef cboGroup As FMerge_LookUp, _
                                             ByRef cboEntity As FMerge_LookUp, _
                                             ByRef cboSubCategory As FMerge_LookUp, _
                                             ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim strFileName As String
            Dim ds As New DataSet
            Dim strPeriod As String = cboPeriod.Text

            ' A one-character period is zero-padded, so "3" becomes "03" and files from different
            ' periods sort in order.
            If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod

            strFileName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            ' The name follows the pattern short group/entity text, then current year, padded
            ' period, "_CF_SubGroup_Forex_", the sub-category text and "_W", for example
            ' "<short>_<year>_03_CF_SubGroup_Forex_<subcategory>_W".
            strFileName &= "_" & clsData.CurrentYear & "_" & strPeriod & "_CF_SubGroup_Forex_" & cboSubCategory.Text & "_W"

            ' strFileName is passed to this helper after it is fully assembled and before the
            ' export uses it.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            If Not pclsCashFlowStatement.gf_ProcessCFSubGroupForexData(cboPeriod, cboGroup, cboEntity, cboSubCategory, ds) Then
                Return False
            End If

            ' The code 7 is also passed to gf_ExportForexReport below, so the two calls must be
            ' changed together.
            If Not pclsCashFlowStatement.gf_ChangeDataSetTableName(ds, 7) Then
                Return False
            End If

            If pclsCashFlowStatement.gf_ExportForexReport(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, ds, 7, True) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

#End Region

#Region "Validate User Security"
    ''' <summary>
    ''' Answers whether the current user group may run the "CFDataEntryWiz" form; any exception is
    ''' reported and treated as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            Return clsData.gf_ValidateAllowProcessForm("CFDataEntryWiz", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Answers whether the current user group may view the "CashFlowRpt" form; as with the batch
    ''' check, an exception counts as no permission.
    ''' </summary>
    Public Function gf_ValidateReportUserSecurities() As Boolean
        Try
            Return clsData.gf_ValidateAllowViewForm("CashFlowRpt", clsData.UserGroupId, True)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


#End Region


End Class
