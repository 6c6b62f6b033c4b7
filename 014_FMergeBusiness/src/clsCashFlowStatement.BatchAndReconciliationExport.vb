' Loads a saved cash flow template batch into the entry screen's lookups and grids. It also flags
' batch rows that have an unposted variance, deletes any existing cash flow record for the same
' period and sub category before re-posting, and exports the reconciliation.
' gf_RetrieveRecordBatch reads the template's tables from the database by template code and takes
' row amounts from the caller's in-memory dataset, filtered by sub category and period.
' gf_ExportCFReconciliation follows a fixed order: it empties the class-level export tables,
' rebuilds their columns, has the initializer methods fill them from the form controls, and then
' hands lDSExport to the report class. gf_ClearDatatable has to run before gf_BuildDatatable,
' because adding a column whose name the table already holds raises an error.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports DrateTix
Imports MelbeTor
Imports System.ComponentModel
Imports ICSharpCode.SharpZipLib.Zip
Imports FMergeControl

Partial Public Class clsCashFlowStatement
    Inherits clsData

    'Export
#Region "Local Variables"
#End Region

    ''' <summary>
    ''' Returns False when the template code matches no template row for gCompanyCode, or when any
    ''' step throws. Otherwise it returns True, even if the detail queries find no rows. Category
    ''' and header codes go into the lookups. The movement, transfer and non-cash grids take their
    ''' amounts from lDSCFTemplate. The amounts in the dgvMIAcqDisp grid are recalculated for the
    ''' chosen period and entity.
    ''' </summary>
    Public Function gf_RetrieveRecordBatch(ByRef sFinTemplateCode As String, _
                                           ByRef cboGroup As FMerge_LookUp, _
                                           ByRef cboEntity As FMerge_LookUp, _
                                           ByRef cboMainCat As FMerge_LookUp, _
                                           ByRef cboSubCat As FMerge_LookUp, _
                                           ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, _
                                           ByRef dgvTransferInOut As FMerge_DataGridViewEntry, _
                                           ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, _
                                           ByRef cboCashFlowHeader As FMerge_LookUp, _
                                           ByRef cboTransactionDesc As FMerge_LookUp, _
                                           ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry, _
                                           ByRef cboPeriod As FMerge_LookUp, _
                                           ByRef lDSCFTemplate As DataSet) As Boolean
        Try
            Dim sFilter As String = ""
            Dim lDS As DataSet
            Dim sSql As String
            Dim sSubCatCode As String = "0"
            Dim i As Integer
            Dim k As Integer

            ' The join reaches the main category through the sub category, so one row gives both
            ' lookup codes. Only the first row is read, and single quotes in the template code are
            ' doubled before they go into the SQL text.
            sSql = "SELECT SubGroup_Code, Entity_Code, A.Fin_SubCategoryCode, C.Fin_MainCategoryCode " & _
                            "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                            "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                            "WHERE A.GroupCode = '" & gCompanyCode & "' AND Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"
            lDS = gf_ExecuteDataset(sSql)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboMainCat.ReturnID(IsDBStrNull(.Item("Fin_MainCategoryCode")), "Fin_MainCategoryCode")
                                cboSubCat.ReturnID(IsDBStrNull(.Item("Fin_SubCategoryCode")), "Fin_SubCategoryCode")
                                ' This reads the raw item, not IsDBStrNull, so a DBNull sub
                                ' category cannot be converted to String and ends in the Catch,
                                ' which returns False.
                                sSubCatCode = .Item("Fin_SubCategoryCode")
                            End With
                        Else
                            ' With no template row the method stops here, before any grid or
                            ' lookup below is touched.
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With

            ' The movement grid is filled from the dtExportCFMov table inside lDSCFTemplate, not
            ' from the database. That table carries HeaderDesc, Description and
            ' Fin_SubCategoryCode, which the export table of the same name built in
            ' gf_BuildDatatable does not. The grid is cleared only when the filter matches at
            ' least one row.
            With lDSCFTemplate
                If .Tables.Count > 0 Then
                    ' IndexOf returns -1 for a missing table name, and indexing Tables with -1
                    ' throws, which sends control to the Catch.
                    With .Tables(.Tables.IndexOf("dtExportCFMov"))
                        If .Rows.Count > 0 Then
                            sFilter = "Fin_SubCategoryCode = '" & sSubCatCode & "' " & _
                                      "AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
                            Dim dRowView() As DataRow = .Select(sFilter)
                            If dRowView.Length > 0 Then
                                dgvCashFlowMovement.Rows.Clear()
                                ' Adding all rows at once makes grid row i line up with
                                ' dRowView(i) in the loop.
                                dgvCashFlowMovement.Rows.Add(dRowView.Length)
                                With dgvCashFlowMovement
                                    For i = 0 To dRowView.Length - 1
                                        With .Rows(i)
                                            .Cells(0).Value = dRowView(i).Item("HeaderDesc")
                                            .Cells(1).Value = dRowView(i).Item("Description")
                                            ' Each cell's Value shows text and its Tag keeps the
                                            ' matching code: the header code sits under the header
                                            ' description, and the transaction header code sits
                                            ' under the transaction description.
                                            .Cells(0).Tag = dRowView(i).Item("Fin_HeaderCode")
                                            .Cells(1).Tag = dRowView(i).Item("Fin_TransactionHeaderCode")
                                            .Cells(2).Value = IsDBNumberNull(dRowView(i).Item("Amount"))
                                        End With
                                    Next
                                End With
                            End If
                        End If
                    End With
                End If
            End With

            With lDSCFTemplate
                If .Tables.Count > 0 Then
                    ' Follows the same pattern as the movement grid, using dtExportCFTrf. Both
                    ' cells are tagged with the same Fin_COA_Code.
                    With .Tables(.Tables.IndexOf("dtExportCFTrf"))
                        If .Rows.Count > 0 Then
                            sFilter = "Fin_SubCategoryCode = '" & sSubCatCode & "' " & _
                                      "AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
                            Dim dRowView() As DataRow = .Select(sFilter)
                            If dRowView.Length > 0 Then
                                dgvTransferInOut.Rows.Clear()
                                dgvTransferInOut.Rows.Add(dRowView.Length)
                                With dgvTransferInOut
                                    For i = 0 To dRowView.Length - 1
                                        With .Rows(i)
                                            .Cells(0).Value = dRowView(i).Item("COA_Code")
                                            .Cells(1).Value = dRowView(i).Item("Level4")
                                            .Cells(0).Tag = dRowView(i).Item("Fin_COA_Code")
                                            .Cells(1).Tag = dRowView(i).Item("Fin_COA_Code")
                                            .Cells(2).Value = IsDBNumberNull(dRowView(i).Item("Amount"))
                                        End With
                                    Next
                                End With
                            End If
                        End If
                    End With
                End If
            End With

            ' The list of non-cash accounts comes from the template's income and expenditure
            ' details, joined to level four COA for the code and description. The Amount column
            ' read here is not used; each grid amount is summed from lDSCFTemplate below.
            sSql = "SELECT B.Fin_COA_Code, COA_Code, Description, Amount " & _
                   "FROM Trx_CashFlow_TemplateDetails_IncomeExpenditure A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                   "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"
            ' Each query result is disposed before lDS is pointed at the next query's DataSet.
            lDS.Dispose()
            lDS = gf_ExecuteDataset(sSql)

            ' Unlike the first two grids, this grid is cleared whether or not the query returns
            ' rows.
            dgvNonCashIncome.Rows.Clear()
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvNonCashIncome.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = .Rows(i)
                                With dgvNonCashIncome.Rows(i)
                                    .Cells(0).Value = dRow("COA_Code")
                                    .Cells(1).Value = dRow("Description")
                                    .Cells(0).Tag = dRow("Fin_COA_Code")
                                    .Cells(1).Tag = dRow("Fin_COA_Code")

                                    ' Adds up every dtExportCFNonCash row with the same sub
                                    ' category, COA and period. For example, rows of 100 and -30
                                    ' give 70. With no match the amount stays 0, and
                                    ' IsDBNumberNull turns a null amount into a number before it
                                    ' is added.
                                    Dim decAmount As Double = 0
                                    If lDSCFTemplate.Tables.Count > 0 Then
                                        sFilter = "Fin_SubCategoryCode = '" & sSubCatCode & "' AND " & _
                                                  "Fin_COA_Code = '" & dRow("Fin_COA_Code") & "' AND " & _
                                                  "Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
                                        Dim dRowView() As DataRow = lDSCFTemplate.Tables(lDSCFTemplate.Tables.IndexOf("dtExportCFNonCash")).Select(sFilter)
                                        If dRowView.Length > 0 Then
                                            For k = 0 To dRowView.Length - 1
                                                decAmount += IsDBNumberNull(dRowView(k).Item("Amount"))
                                            Next
                                        End If
                                    End If
                                    .Cells(2).Value = decAmount
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' The rows for this grid come from the template's MIAcqDisp details joined to
            ' M_CashFlow_Extra. The Amount column in the query is ignored, and each row's amount
            ' is worked out again by gf_MIAcqDispAmount.
            sSql = "SELECT A.Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description, Amount " & _
                   "FROM Trx_CashFlow_TemplateDetails_MIAcqDisp A WITH (NOLOCK) INNER JOIN M_CashFlow_Extra WITH (NOLOCK) ON " & _
                   "     A.Fin_CashFlow_Extra_Code = M_CashFlow_Extra.Fin_CashFlow_Extra_Code " & _
                   "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"
            lDS.Dispose()
            lDS = gf_ExecuteDataset(sSql)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvMIAcqDisp.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                Dim dRow As DataRow = .Rows(i)
                                With dgvMIAcqDisp.Rows(i)
                                    .Cells(0).Value = dRow("CashFlow_Extra_Code")
                                    .Cells(1).Value = dRow("Description")
                                    .Cells(0).Tag = dRow("Fin_CashFlow_Extra_Code")
                                    .Cells(1).Tag = dRow("Fin_CashFlow_Extra_Code")
                                    .Cells(2).Value = clsExtended.FormatNumber(gf_MIAcqDispAmount(.Cells(0).Tag, cboPeriod, _
                                                                                                  cboGroup, cboEntity, cboSubCat), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With


            ' The join goes from the template's increase/decrease detail up through the
            ' transaction header to its header. The first row then sets both the cash flow header
            ' lookup and the transaction description lookup.
            sSql = "SELECT A.Fin_TransactionHeaderCode, C.Fin_HeaderCode " & _
                   "FROM Trx_CashFlow_TemplateDetails_IncreaseDecrease A WITH (NOLOCK) INNER JOIN M_CashFlow_TransactionHeader B WITH (NOLOCK) ON " & _
                   "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                   "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON B.Fin_HeaderCode = C.Fin_HeaderCode " & _
                   "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"
            lDS.Dispose()
            lDS = gf_ExecuteDataset(sSql)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboCashFlowHeader.ReturnID(IsDBStrNull(.Item("Fin_HeaderCode")), "Fin_HeaderCode")
                                cboTransactionDesc.ReturnID(IsDBStrNull(.Item("Fin_TransactionHeaderCode")), "Fin_TransactionHeaderCode")
                            End With
                        End If
                    End With
                End If
            End With


            Return True

        Catch ex As Exception
            ' Errors are reported through gf_ErrorHandler with True, and the caller gets False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True unless an exception occurs; a flagged row does not change the result. A row is
    ''' marked only when the variance is non-zero and no transaction description is chosen. The mark
    ''' is the VerifyVarPost resource text in the Status cell, on a light yellow background.
    ''' </summary>
    Public Function gf_ValidateBatch(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                     ByVal RowIndex As Integer, _
                                     ByRef cboTransactionDesc As FMerge_LookUp, _
                                     ByRef txtVariance As FMerge_NumberBox) As Boolean
        Try
            gf_ValidateBatch = True

            ' The variance box text is converted through IsDBNumberNull, so a zero variance skips
            ' the check entirely.
            If IsDBNumberNull(txtVariance.Text) <> 0 Then
                If cboTransactionDesc.Text.Trim = "" Then
                    dgvDetails.Rows(RowIndex).Cells("Status").Value = clsError.resourcesError.GetString("VerifyVarPost")
                    dgvDetails.Rows(RowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    ' Lets the grid repaint the Status change right away, while the calling code
                    ' is still running on the UI thread.
                    Application.DoEvents()
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for an existing Trx_CashFlow_Main record with the same company, group or entity, sub
    ''' category and period, and removes it with gf_DeleteRecord. The return value is never
    ''' assigned, so the function returns False to its caller whether or not a record was found.
    ''' </summary>
    Public Function gf_ValidateBatchDuplicate(ByRef cboPeriod As FMerge_LookUp, _
                                              ByRef cboGroup As FMerge_LookUp, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboMainCat As FMerge_LookUp, _
                                              ByRef cboSubCat As FMerge_LookUp, _
                                              ByRef sFormName As String) As Boolean
        Try
            Dim sSql As String
            Dim lDS As DataSet
            Dim dt1 As DataTable
            Dim sCode As String = "0"

            ' When a group is chosen, SubGroup_Code must equal the group's Fin_Entity_Main_Code
            ' and Entity_Code must be 0 or null. Without a group, SubGroup_Code must be 0 or null
            ' and Entity_Code must match the entity. ISNULL(...,0) makes a null column equal 0.
            ' The code values are written into the SQL without quotes, so they are compared as
            ' numbers.
            If cboGroup.Text <> "" Then
                sSql = "SELECT Fin_CashFlowCode " & _
                       "FROM Trx_CashFlow_Main WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                       "      ISNULL(SubGroup_Code,0) = ISNULL(" & cboGroup.Text("Fin_Entity_Main_Code") & ",0) AND " & _
                       "      ISNULL(Entity_Code,0) = ISNULL(" & 0 & ",0) AND " & _
                       "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' AND " & _
                       "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            Else
                sSql = "SELECT Fin_CashFlowCode " & _
                       "FROM Trx_CashFlow_Main WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                       "      ISNULL(SubGroup_Code,0) = ISNULL(" & 0 & ",0) AND " & _
                       "      ISNULL(Entity_Code,0) = ISNULL(" & cboEntity.Text("Fin_Entity_Main_Code") & ",0) AND " & _
                       "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' AND " & _
                       "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            End If

            lDS = gf_ExecuteDataset(sSql)
            ' Only the first table is read; if more than one record matches, only the first code
            ' is used.
            dt1 = lDS.Tables(0)

            If dt1.Rows.Count > 0 Then
                sCode = dt1.Rows(0).Item("Fin_CashFlowCode")
            End If
            ' gf_DeleteRecord is called even when no record was found, in which case sCode keeps
            ' its starting value of "0".
            gf_DeleteRecord(sCode, True, sFormName)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#Region "Export to Excel"
    ''' <summary>
    ''' Returns False if the report class's gf_ExportReport returns False or if any step throws;
    ''' otherwise True. The form's number boxes and the four detail grids are copied into the export
    ''' tables, and lDSExport is passed to the report class along with the target folder and the
    ''' file name built here.
    ''' </summary>
    Public Function gf_ExportCFReconciliation(ByRef sLocation As String, _
                                              ByRef cboGroup As FMerge_LookUp, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboSubCategory As FMerge_LookUp, _
                                              ByRef txtTBBegin As FMerge_NumberBox, _
                                              ByRef txtJournalEntries As FMerge_NumberBox, _
                                              ByRef txtPreAcqBegin As FMerge_NumberBox, _
                                              ByRef txtDisposalBegin As FMerge_NumberBox, _
                                              ByRef txtTotalBegin As FMerge_NumberBox, _
                                              ByRef txtTBEndPeriod As FMerge_NumberBox, _
                                              ByRef txtJournalEntriesEnd As FMerge_NumberBox, _
                                              ByRef txtEndPreAcq As FMerge_NumberBox, _
                                              ByRef txtDisposal As FMerge_NumberBox, _
                                              ByRef txtTotalEnd As FMerge_NumberBox, _
                                              ByRef txtReconciliationMovement As FMerge_NumberBox, _
                                              ByRef txtReconciliationTrf As FMerge_NumberBox, _
                                              ByRef txtReconciliationNonCash As FMerge_NumberBox, _
                                              ByRef txtReconciliationMIAcqDisp As FMerge_NumberBox, _
                                              ByRef txtTBForex As FMerge_NumberBox, _
                                              ByRef txtCashFlowForex As FMerge_NumberBox, _
                                              ByRef chkEditCFForexDifference As CheckBox, _
                                              ByRef txtForexTotal As FMerge_NumberBox, _
                                              ByRef txtVariance As FMerge_NumberBox, _
                                              ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, _
                                              ByRef dgvTransferInOut As FMerge_DataGridViewEntry, _
                                              ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, _
                                              ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry, _
                                              ByRef cboPeriod As FMerge_LookUp, _
                                              ByRef txtCashFlowSubGroupForex As FMerge_NumberBox) As Boolean
        Try
            gf_ExportCFReconciliation = True

            Dim sPeriod As String = cboPeriod.Text
            ' A one-character period is padded with a zero. For example, period 3 with sub
            ' category X gives a name ending "_<CurrentYear>_03_CF_Recon_X_E", placed after the
            ' group or entity short description.
            If sPeriod.Length = 1 Then sPeriod = "0" & sPeriod
            Dim sFileName As String = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity) & _
                                      "_" & CurrentYear & "_" & sPeriod & "_CF_Recon_" & cboSubCategory.Text & "_E"
            ' sFileName is passed to gs_ReplaceFileNameNotAllowSpecialChar before it is used as
            ' the export file name.
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            'Build Datatable
            gf_ClearDatatable()
            ' The columns are rebuilt on every export, right after gf_ClearDatatable has removed
            ' them. This keeps the table schemas in the form the initializer methods and the
            ' report expect.
            gf_BuildDatatable()
            ' Only the summary number boxes and the forex-difference check box are passed here;
            ' the grids follow in the next call.
            gf_InitializeExportReconBeginEndForex(txtTBBegin, txtJournalEntries, txtPreAcqBegin, txtDisposalBegin, txtTotalBegin, txtTBEndPeriod, txtJournalEntriesEnd, _
                                                  txtEndPreAcq, txtDisposal, txtTotalEnd, txtReconciliationMovement, txtReconciliationTrf, txtReconciliationNonCash, txtReconciliationMIAcqDisp, _
                                                  txtTBForex, txtCashFlowForex, chkEditCFForexDifference, txtForexTotal, txtVariance, txtCashFlowSubGroupForex)
            gf_InitializeExportDetailTable(dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, dgvMIAcqDisp)

            'Export data
            If pclsRptCFEntryReconciliationSupporting.gf_ExportReport(sLocation, sFileName, cboGroup, cboEntity, _
                                                                      cboSubCategory, cboPeriod, lDSExport) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If

        Catch ex As Exception
            ' This handler passes False to gf_ErrorHandler, while the batch methods above pass
            ' True.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFReconciliation = False
        End Try
    End Function

    ''' <summary>
    ''' Empties both the rows and the columns of all eight export tables, so gf_BuildDatatable can
    ''' add its columns again without a duplicate-name error. Any exception is silently swallowed.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportRecon.Rows.Clear()
            dtExportRecon.Columns.Clear()

            dtExportBegin.Rows.Clear()
            dtExportBegin.Columns.Clear()

            dtExportCFMov.Rows.Clear()
            dtExportCFMov.Columns.Clear()

            dtExportCFTrf.Rows.Clear()
            dtExportCFTrf.Columns.Clear()

            dtExportCFNonCash.Rows.Clear()
            dtExportCFNonCash.Columns.Clear()

            dtExportCFNCIAcq.Rows.Clear()
            dtExportCFNCIAcq.Columns.Clear()

            dtExportForex.Rows.Clear()
            dtExportForex.Columns.Clear()

            dtExportEnd.Rows.Clear()
            dtExportEnd.Columns.Clear()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the column layout that the export initializers fill and that gf_ExportReport receives
    ''' through lDSExport, so a renamed column here must also be changed wherever those tables are
    ''' filled. Exceptions are swallowed, which would leave a table with only some of its columns.
    ''' </summary>
    Private Sub gf_BuildDatatable()
        Try
            ' The reconciliation table stores DetailAmt and TotalAmt as strings, so those cells
            ' can hold formatted text rather than numbers. RowCode is an Integer, and RType is a
            ' string field included in every summary table.
            With dtExportRecon.Columns
                .Add("RowCode", GetType(Integer))
                ' System.Type.GetType("System.String") gives the same type as GetType(String).
                .Add("SectionArea", System.Type.GetType("System.String"))
                .Add("Description", System.Type.GetType("System.String"))
                .Add("DetailAmt", System.Type.GetType("System.String"))
                .Add("TotalAmt", System.Type.GetType("System.String"))
                .Add("RType", System.Type.GetType("System.String"))
            End With

            ' The begin and end tables have the same columns, including RSign next to a Double
            ' Amount.
            With dtExportBegin.Columns
                .Add("RowCode", GetType(Integer))
                .Add("Description", System.Type.GetType("System.String"))
                .Add("RSign", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RType", System.Type.GetType("System.String"))
            End With

            ' These columns are not the same as those of the dtExportCFMov table that
            ' gf_RetrieveRecordBatch reads from lDSCFTemplate. This table keeps codes and text
            ' side by side, plus an RGroup string.
            With dtExportCFMov.Columns
                .Add("Fin_HeaderCode", System.Type.GetType("System.String"))
                .Add("Header", System.Type.GetType("System.String"))
                .Add("Fin_TransactionHeaderCode", System.Type.GetType("System.String"))
                .Add("TransactionHeader", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", System.Type.GetType("System.String"))
            End With

            With dtExportCFTrf.Columns
                .Add("COA_Code", System.Type.GetType("System.String"))
                .Add("Level4", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", System.Type.GetType("System.String"))
            End With


            ' The non-cash table has the same layout as the transfer table: COA code, Level4 text,
            ' Double amount and RGroup.
            With dtExportCFNonCash.Columns
                .Add("COA_Code", System.Type.GetType("System.String"))
                .Add("Level4", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", System.Type.GetType("System.String"))
            End With

            With dtExportCFNCIAcq.Columns
                .Add("CashFlow_Extra_Code", System.Type.GetType("System.String"))
                .Add("CashFlowExtra", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", System.Type.GetType("System.String"))
            End With

            ' The forex table has no RSign column, unlike the begin and end tables.
            With dtExportForex.Columns
                .Add("RowCode", GetType(Integer))
                .Add("Description", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RType", System.Type.GetType("System.String"))
            End With

            With dtExportEnd.Columns
                .Add("RowCode", GetType(Integer))
                .Add("Description", System.Type.GetType("System.String"))
                .Add("RSign", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RType", System.Type.GetType("System.String"))
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
