' Loads one saved setup record, identified by its code, into the edit form's controls and into
' data tables owned by the caller. One function runs a fixed sequence of steps: a header query,
' extra account codes, journal lines, useful-life history, edit adjustments, disposal adjustments
' and a disposal summary, then a stored procedure for the amortisation schedule. Each query reuses
' one DataSet variable, disposing the previous result first, and copies either its first row or
' every row into the matching control or table. Amounts from periods before the current period are
' summed from the edit, disposal and amortisation results and added to the stored opening balances
' to fill the two opening-balance boxes. Any exception goes to the shared error handler and the
' function returns False; otherwise it returns True.
#Region "Imports"

Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms

#End Region

Partial Public Class clsMInvTranSetupMain
    Inherits clsData

#Region "Gf_RetrievRecord"

    ''' <summary>
    ''' Every argument is ByRef, so besides filling controls the function writes back to the caller:
    ''' the two stored opening balances, the two latest-change flags, the useful-life counters, the
    ''' replaced dsAmortize reference and the tables the caller supplies. blnTransactionSave is only
    ''' passed on to the useful-life computation. Sections run in a fixed order because later steps
    ''' read values set earlier, such as the transaction type, the total useful life and the
    ''' initialised disposal schedule.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord( _
   ByRef sFinCode As String, _
   ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
   ByRef cboSellingEntity As DrateTix.FMerge_LookUp, _
   ByRef cboBuyingEntity As DrateTix.FMerge_LookUp, _
   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
   ByRef txtCode As DrateTix.FMerge_TextBox, _
   ByRef txtDesc As DrateTix.FMerge_TextBox, _
   ByRef rbtnInvToPPE As RadioButton, _
   ByRef rbtnPPEToPPE As RadioButton, _
   ByRef cboSales As DrateTix.FMerge_LookUp, _
   ByRef txtSalesDisposalProceed As DrateTix.FMerge_NumberBox, _
   ByRef cboPurchaseOriCost As DrateTix.FMerge_LookUp, _
   ByRef txtPurchaseOriCost As DrateTix.FMerge_NumberBox, _
   ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, _
   ByRef txtOriAccDepn As DrateTix.FMerge_NumberBox, _
   ByRef cboUnrealProf As DrateTix.FMerge_LookUp, _
   ByRef txtUnrealProf As DrateTix.FMerge_NumberBox, _
   ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
   ByRef txtTaxRateCategory As DrateTix.FMerge_NumberBox, _
   ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
   ByRef txtDeferTax As DrateTix.FMerge_NumberBox, _
   ByRef cboTaxExp As DrateTix.FMerge_LookUp, _
   ByRef cboDepn As DrateTix.FMerge_LookUp, _
   ByRef cboAccDepn As DrateTix.FMerge_LookUp, _
   ByRef txtRemainUsefulLife As DrateTix.FMerge_NumberBox, _
   ByRef txtOpening As DrateTix.FMerge_NumberBox, _
   ByRef chkHistoricalRecord As CheckBox, _
   ByRef iTotalUsefulLife As Integer, _
   ByRef iPeriodLapsed As Integer, _
   ByRef iRemainUsefulLife As Integer, _
   ByRef cboRevisedPeriod As DrateTix.FMerge_LookUp, _
   ByRef cboRevisedYear As DrateTix.FMerge_LookUp, _
   ByRef txtExistUsefulLife As DrateTix.FMerge_NumberBox, _
   ByRef txtRevisedUsefulLife As DrateTix.FMerge_NumberBox, _
   ByRef dgvAmoSchedule As DrateTix.FMerge_DataGridViewEntry, _
   ByRef cboYearFilter As DrateTix.FMerge_LookUp, _
   ByRef btnNextYear As Button, _
   ByRef btnPrevYear As Button, _
   ByRef btnFirstYear As Button, _
   ByRef btnLastYear As Button, _
   ByRef dsAmortize As DataSet, _
   ByRef txtAmoLastPeriod As DrateTix.FMerge_NumberBox, _
   ByRef txtAmoPerPeriod As DrateTix.FMerge_NumberBox, _
   ByRef blnTransactionSave As Boolean, _
   ByRef dtUsefulLife As DataTable, _
   ByRef numUnrealProfOpeningBal As Double, _
   ByRef dtEditAdjMain As DataTable, _
   ByRef dtEditAdjDetail As DataTable, _
   ByRef txtOpeningDeferTax As DrateTix.FMerge_NumberBox, _
   ByRef numDTAOpeningBal As Double, _
   ByRef cboYear As DrateTix.FMerge_LookUp, _
   ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
   ByRef iLatestChangeEachPeriodAmt As Integer, _
   ByRef iLatestChangeLastPeriodAmt As Integer, _
   ByRef chkInfiniteUsefulLife As CheckBox, _
   ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp, _
   ByRef dtDispAdjMain As DataTable, _
   ByRef dtDispAdjDetail As DataTable, _
   ByRef dgvDispSchedule As DrateTix.FMerge_DataGridViewEntry, _
   ByRef dtDispSchedule As DataTable, _
   ByRef cboDispYearFilter As DrateTix.FMerge_LookUp, _
   ByRef btnDispNextYear As Button, _
   ByRef btnDispPrevYear As Button, _
   ByRef btnDispFirstYear As Button, _
   ByRef btnDispLastYear As Button _
   ) As Boolean
        ' A failure part-way leaves every control and table filled so far in place. The caller
        ' gets False, but the form is not rolled back.
        Try

#Region "Declaration"

            ' These three amortisation totals stay 0 when the stored procedure returns no rows, so
            ' they then add nothing to the opening balances at the end.
            Dim numAmoUnrealProfOpeningBal As Double = 0
            Dim numDTAAdjTax As Double = 0
            Dim numAmoDTAOpeningBal As Double = 0
            ' An Integer starts at 0. If there is no header row, or TransactionType is neither 0
            ' nor 1, the value stays 0 and the lookups are set up and filled as for type 0, while
            ' the radio buttons are left as they were.
            Dim ifrmType As Integer
            Dim ds As DataSet
            Dim sSql As String

            ' Set only when a header row exists. It is used just to select the year lookup.
            Dim sFinYearCode As String = ""
            ' Each single quote in the code is doubled so the value can sit inside the quoted SQL
            ' literals below. For example, A'B becomes A''B. The stored-procedure call near the
            ' end uses the unescaped sFinCode because it is passed as a parameter.
            Dim sSqlFinCode As String = Replace(sFinCode, "'", "''")

            Dim iLoopCount As Integer
            Dim dgvRow As DataGridViewRow
            Dim numEditUnrealProf As Double
            Dim numEditDeferTax As Double
            Dim paraGroupCode As SqlClient.SqlParameter
            Dim paraFINTransactionCode As SqlClient.SqlParameter
            Dim para() As SqlClient.SqlParameter
            Dim strSPName As String


#End Region

#Region "Master"

            ' Only the first returned row is read. If the code matches no row, every header
            ' control keeps its previous value.
            sSql = "SELECT * FROM M_InvTranSetup_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode= '" & sSqlFinCode & "'"
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' IsDBStrNull wraps each nullable column before it reaches a Text
                                ' property or a lookup, so a null column does not reach the
                                ' control as DBNull.
                                txtCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDesc.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                cboPeriod.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Period_Code")), "Fin_Period_Code")
                                ' The year is not stored on the header. It is derived from the
                                ' header's period code and then used to select the year lookup.
                                sFinYearCode = pclsCommonUseCode.gf_GetFinYearCode(clsExtended.IsDBStrNull(.Item("Fin_Period_Code")))
                                cboYear.ReturnID(clsExtended.IsDBStrNull(sFinYearCode), "Fin_Year_Code")
                                cboSellingEntity.ReturnID(clsExtended.IsDBStrNull(.Item("SellingEntityCode")), "Fin_Entity_Main_Code")
                                cboBuyingEntity.ReturnID(clsExtended.IsDBStrNull(.Item("BuyingEntityCode")), "Fin_Entity_Main_Code")
                                cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingCo")), "Fin_Entity_Main_Code")
                                ' Both stored opening balances are copied to the caller's
                                ' variables here and are reused at the end as the starting point
                                ' of the displayed openings.
                                numUnrealProfOpeningBal = clsExtended.IsDBNumberNull(.Item("OpeningBal"))
                                numDTAOpeningBal = clsExtended.IsDBNumberNull(.Item("DTAOpeningBal"))
                                ' TransactionType decides which radio button is checked and sets
                                ' ifrmType, which later picks the lookup set-up and which account
                                ' the Extra section reads first.
                                If clsExtended.IsDBNumberNull(.Item("TransactionType")) = 0 Then
                                    rbtnInvToPPE.Checked = True
                                    rbtnPPEToPPE.Checked = False
                                    ifrmType = 0
                                ElseIf clsExtended.IsDBNumberNull(.Item("TransactionType")) = 1 Then
                                    rbtnInvToPPE.Checked = False
                                    rbtnPPEToPPE.Checked = True
                                    ifrmType = 1
                                End If
                                ' These three columns are read directly instead of through the
                                ' null helpers. A null value cannot convert to Integer or Boolean,
                                ' so it raises an exception that the Catch turns into a False
                                ' return.
                                iLatestChangeEachPeriodAmt = .Item("LatestChangeEachPeriodAmt")
                                iLatestChangeLastPeriodAmt = .Item("LatestChangeLastPeriodAmt")
                                chkInfiniteUsefulLife.Checked = .Item("InfiniteUsefulLife")
                            End With
                        End If
                    End With
                End If
            End With

            ' Runs after ifrmType is known and before the Extra section calls ReturnID on these
            ' same lookups. The lookups are therefore prepared for the transaction type before a
            ' stored account code is selected in them.
            gf_IntializeForm(ifrmType, _
                             cboSales, _
                             cboPurchaseOriCost, _
                             cboOriAccDepn, _
                             cboUnrealProf, _
                             cboTaxRateCategory, _
                             cboDeferTax, _
                             cboTaxExp, _
                             cboDepn, _
                             cboAccDepn, _
                             cboTaxExpRealisation)

#End Region

#Region "Extra"

            ' Extra holds the account codes and amounts for the setup. Like the header, only its
            ' first row is used, and a missing row leaves the controls unchanged.
            sSql = "SELECT * FROM M_InvTranSetup_Extra WITH (NOLOCK) WHERE Fin_InvTranSetupCode= '" & sSqlFinCode & "'"
            ' The previous result is disposed before ds is pointed at the next query. Every later
            ' section repeats this dispose-then-reassign step.
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Only type 0 reads Fin_SalesCode, so cboSales is left untouched
                                ' for type 1. The type-1 branch selects the same account that the
                                ' unconditional line below selects again.
                                If ifrmType = 0 Then
                                    cboSales.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SalesCode")), "Fin_COA_Code")
                                ElseIf ifrmType = 1 Then
                                    cboOriAccDepn.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_OriAccDepnCode")), "Fin_COA_Code")
                                End If

                                ' Amounts are put through FormatNumber with False before going
                                ' into the number boxes, and nulls become 0 first through
                                ' IsDBNumberNull.
                                txtSalesDisposalProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("SalesDisposalProceedAmt")), False)
                                cboPurchaseOriCost.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_PurchaseOriCostCode")), "Fin_COA_Code")
                                txtPurchaseOriCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("PurchaseOriCostAmt")), False)
                                cboOriAccDepn.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_OriAccDepnCode")), "Fin_COA_Code")
                                txtOriAccDepn.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("OriAccDepnAmt")), False)
                                cboUnrealProf.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_UnrealProfCode")), "Fin_COA_Code")
                                txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("UnrealProfAmt")), False)

                                cboTaxRateCategory.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxRateCatCode")), "Fin_TaxRateCode")
                                ' The tax rate goes through gf_NumBoxFormatNumber, not the
                                ' FormatNumber call used for the money amounts, so it may display
                                ' differently.
                                txtTaxRateCategory.Text = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("TaxRate")))
                                cboDeferTax.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_DeferTaxCode")), "Fin_COA_Code")
                                txtDeferTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("DeferTaxAmt")), False)

                                cboTaxExp.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxExpensesCode")), "Fin_COA_Code")
                                cboDepn.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_DepnCode")), "Fin_COA_Code")
                                cboAccDepn.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_AccDepnCode")), "Fin_COA_Code")

                                ' The column is compared as text. Only the string "True" checks
                                ' the box, and a null or any other value leaves it unchecked.
                                If clsExtended.IsDBStrNull(.Item("HistoricalRecord")) = "True" Then
                                    chkHistoricalRecord.Checked = True
                                Else
                                    chkHistoricalRecord.Checked = False
                                End If
                                cboTaxExpRealisation.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxExpCodeRealisation")), "Fin_COA_Code")
                            End With
                        End If
                    End With
                End If
            End With

#End Region

#Region "Detail"

            ' The inner join supplies the display code and description for each account, so detail
            ' lines whose account has no matching row in M_COA_LevelFour are not returned.
            sSql = "SELECT COA_Code, A.Fin_COA_Code, Description, Debit, Credit, Forex_Debit, Forex_Credit FROM M_InvTranSetup_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    vbTab & "   A.Fin_COA_Code = B.Fin_COA_Code WHERE Fin_InvTranSetupCode= '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' The journal grid is initialised and filled only when detail rows
                            ' exist. With no rows it keeps whatever it already showed.
                            gf_IntializeForm(dgvJournalEntry)
                            ' All rows are added in one call and then filled by index, so grid row
                            ' i always holds result row i.
                            dgvJournalEntry.Rows.Add(.Rows.Count)

                            For iLoopCount = 0 To .Rows.Count - 1
                                dgvRow = dgvJournalEntry.Rows(iLoopCount)
                                With .Rows(iLoopCount)
                                    dgvRow.Cells("Code").Value = .Item("COA_Code")
                                    ' The visible cell shows the display code, while the Tag keeps
                                    ' the internal account key for later use.
                                    dgvRow.Cells("Code").Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells("Description").Value = .Item("Description")
                                    ' Forex amounts are kept only in the Tag of their cells,
                                    ' formatted, while the base-currency Debit and Credit go into
                                    ' the visible Value.
                                    dgvRow.Cells("Forex_Debit").Tag = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    dgvRow.Cells("Forex_Credit").Tag = clsExtended.FormatNumber(.Item("Forex_Credit"), False)

                                    dgvRow.Cells("Debit").Value = clsExtended.FormatNumber(.Item("Debit"), False)
                                    dgvRow.Cells("Credit").Value = clsExtended.FormatNumber(.Item("Credit"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With
#End Region

#Region "(Start)Add: Edit Sales Price / Edit Company Structure 24 Nov 2016"

            ' The three set-up calls come before the loops below because those loops call
            ' Rows.Add() and then write to Rows(iLoopCount). That addressing reaches the new row
            ' only if each table started with no rows.
            gf_IntializeUsefulLifeDataTable(dtUsefulLife)

            gf_IntializeDataTable(dtEditAdjMain, dtEditAdjDetail)

            gf_IntializeDispDataTable(dtDispAdjMain, dtDispAdjDetail)

#Region "Useful Life"
            ' Every useful-life row for the setup is copied into dtUsefulLife in query order. Only
            ' UPRAmt is null-converted; the other columns are copied as returned.
            sSql = "SELECT * FROM M_InvTranSetup_UsefulLife WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drTemp As DataRow
                            For iLoopCount = 0 To .Rows.Count - 1
                                With .Rows(iLoopCount)

                                    drTemp = dtUsefulLife.NewRow
                                    drTemp("Fin_Period_Code") = .Item("Fin_Period_Code")
                                    drTemp("TotalUsefulLife") = .Item("TotalUsefulLife")
                                    drTemp("PeriodLapsed") = .Item("PeriodLapsed")
                                    drTemp("RemainUsefulLife") = .Item("RemainUsefulLife")
                                    drTemp("UPRAmt") = clsExtended.IsDBNumberNull(.Item("UPRAmt"))
                                    drTemp("ManualEachPeriod") = .Item("ManualEachPeriod")
                                    dtUsefulLife.Rows.Add(drTemp)

                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Picks the TotalUsefulLife from the latest useful-life row whose period is at or
            ' before the current period. For example, with rows at periods P1 and P3 and a current
            ' period P2 between them, P1's value is used. Period codes are compared as text.
            sSql = "SELECT TotalUsefulLife FROM M_InvTranSetup_UsefulLife WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & sSqlFinCode & "' AND       Fin_Period_Code = (SELECT MAX(Fin_Period_Code) FROM M_InvTranSetup_UsefulLife WITH (NOLOCK)                          WHERE Fin_InvTranSetupCode = '" & sSqlFinCode & "' AND Fin_Period_Code <= '" & sFinCurrentPeriodCode & "')"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When no row qualifies, iTotalUsefulLife keeps the value the caller
                            ' passed in, and that value then goes to gs_ComputeUsefulLife.
                            iTotalUsefulLife = CInt(clsExtended.IsDBNumberNull(.Rows(0).Item("TotalUsefulLife")))
                        End If
                    End With
                End If
            End With

#End Region

            ' Reset before the edit-adjustment sums so that they hold 0 when the query returns no
            ' table.
            numEditUnrealProf = 0
            numEditDeferTax = 0
#Region "Edit Adjust Main"
            sSql = "SELECT * FROM M_InvTranSetup_EditAdj_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode= '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                With .Rows(iLoopCount)
                                    ' Rows.Add() with no values appends an empty row, and the next
                                    ' lines fill it through Rows(iLoopCount). This relies on
                                    ' dtEditAdjMain having been emptied above.
                                    dtEditAdjMain.Rows.Add()
                                    dtEditAdjMain.Rows(iLoopCount).Item("FIn_Period_Code") = .Item("FIn_Period_Code")
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_SalesCode") = .Item("Fin_SalesCode")
                                    ' Amounts are stored in the table as formatted values, just as
                                    ' they are shown in the controls.
                                    dtEditAdjMain.Rows(iLoopCount).Item("SalesDisposalProceedAmt") = clsExtended.FormatNumber(.Item("SalesDisposalProceedAmt"), False)
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_PurchaseOriCostCode") = .Item("Fin_PurchaseOriCostCode")
                                    dtEditAdjMain.Rows(iLoopCount).Item("PurchaseOriCostAmt") = clsExtended.FormatNumber(.Item("PurchaseOriCostAmt"), False)
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_OriAccDepnCode") = .Item("Fin_OriAccDepnCode")
                                    dtEditAdjMain.Rows(iLoopCount).Item("OriAccDepnAmt") = clsExtended.FormatNumber(.Item("OriAccDepnAmt"), False)
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_UnrealProfCode") = .Item("Fin_UnrealProfCode")
                                    dtEditAdjMain.Rows(iLoopCount).Item("UnrealProfAmt") = clsExtended.FormatNumber(.Item("UnrealProfAmt"), False)
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_DeferTaxCode") = .Item("Fin_DeferTaxCode")
                                    dtEditAdjMain.Rows(iLoopCount).Item("DeferTaxAmt") = clsExtended.FormatNumber(.Item("DeferTaxAmt"), False)
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_TaxExpensesCode") = .Item("Fin_TaxExpensesCode")
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_DepnCode") = .Item("Fin_DepnCode")
                                    dtEditAdjMain.Rows(iLoopCount).Item("Fin_AccDepnCode") = .Item("Fin_AccDepnCode")
                                End With
                            Next
                        End If

                        ' Compute runs on the query result, not on dtEditAdjMain, and sums only
                        ' periods before the current one. For example, 100 and 50 in earlier
                        ' periods plus 30 in the current period gives 150. This line sits outside
                        ' the row-count check, so an empty result gives a DBNull sum, which goes
                        ' through IsDBNumberNull like the other nullable values.
                        numEditUnrealProf = clsExtended.IsDBNumberNull(.Compute("SUM(UnrealProfAmt)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                        numEditDeferTax = clsExtended.IsDBNumberNull(.Compute("SUM(DeferTaxAmt)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                    End With
                End If
            End With
#End Region

#Region "Edit Adjust Detail"
            ' The join to the main table supplies each detail line's period and limits the lines
            ' to this setup. Detail rows are copied in query order next to, but not linked by
            ' index to, the main rows loaded above.
            sSql = "SELECT Fin_Period_Code, Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit FROM M_InvTranSetup_EditAdj_Detail A WITH (NOLOCK) INNER JOIN M_InvTranSetup_EditAdj_Main B WITH (NOLOCK) ON      A.Fin_InvTranSetup_Edit_Code = B.Fin_InvTranSetup_Edit_Code WHERE Fin_InvTranSetupCode= '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                With .Rows(iLoopCount)
                                    ' Same add-then-index pattern as the main table, so
                                    ' dtEditAdjDetail must start empty.
                                    dtEditAdjDetail.Rows.Add()
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Fin_Period_Code") = .Item("Fin_Period_Code")
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Fin_COA_Code") = .Item("Fin_COA_Code")
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Debit") = clsExtended.FormatNumber(.Item("Debit"), False)
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Credit") = clsExtended.FormatNumber(.Item("Credit"), False)
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Forex_Rate") = clsExtended.FormatNumber(.Item("Forex_Rate"), False)
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Forex_Debit") = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    dtEditAdjDetail.Rows(iLoopCount).Item("Forex_Credit") = clsExtended.FormatNumber(.Item("Forex_Credit"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With
#End Region

#End Region

#Region "(Start)Add: Edit Sales Price / Edit Company Structure 6 Dec 2016"

            ' These hold the realised amounts from disposals in earlier periods. They are
            ' subtracted from the opening balances at the end.
            Dim numURP As Double = 0
            Dim numDTA As Double = 0
#Region "Disp Sch Main"
            ' Every disposal row is copied into dtDispAdjMain, with the bit columns turned into
            ' Yes/No text for display.
            sSql = "SELECT * FROM M_InvTranSetup_Disp_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode= '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                With .Rows(iLoopCount)
                                    dtDispAdjMain.Rows.Add()
                                    dtDispAdjMain.Rows(iLoopCount).Item("Fin_Period_Code") = .Item("Fin_Period_Code")
                                    dtDispAdjMain.Rows(iLoopCount).Item("Fin_PPECostCode") = .Item("Fin_PPECostCode")
                                    dtDispAdjMain.Rows(iLoopCount).Item("Fin_AccDepnCode") = .Item("Fin_AccDepnCode")
                                    dtDispAdjMain.Rows(iLoopCount).Item("Fin_GainLossDispCode") = .Item("Fin_GainLossDispCode")
                                    dtDispAdjMain.Rows(iLoopCount).Item("Fin_DeferTaxCode") = .Item("Fin_DeferTaxCode")
                                    dtDispAdjMain.Rows(iLoopCount).Item("Fin_TaxExpensesCode") = .Item("Fin_TaxExpensesCode")
                                    ' A true FullyDisp becomes "Yes" and anything else becomes
                                    ' "No". ManualTax below follows the same rule.
                                    If .Item("FullyDisp") = True Then
                                        dtDispAdjMain.Rows(iLoopCount).Item("FullyDisp") = "Yes"
                                    Else
                                        dtDispAdjMain.Rows(iLoopCount).Item("FullyDisp") = "No"
                                    End If

                                    ' The four amounts are stored formatted, in the same way as
                                    ' the edit-adjustment amounts.
                                    dtDispAdjMain.Rows(iLoopCount).Item("OriCostSalesAmt") = clsExtended.FormatNumber(.Item("OriCostSalesAmt"), False)
                                    dtDispAdjMain.Rows(iLoopCount).Item("DisposalProceedPurchaseAmt") = clsExtended.FormatNumber(.Item("DisposalProceedPurchaseAmt"), False)
                                    dtDispAdjMain.Rows(iLoopCount).Item("OriDepnAmt") = clsExtended.FormatNumber(.Item("OriDepnAmt"), False)
                                    dtDispAdjMain.Rows(iLoopCount).Item("RealisedURPAmt") = clsExtended.FormatNumber(.Item("RealisedURPAmt"), False)
                                    If .Item("ManualTax") = True Then
                                        dtDispAdjMain.Rows(iLoopCount).Item("ManualTax") = "Yes"
                                    Else
                                        dtDispAdjMain.Rows(iLoopCount).Item("ManualTax") = "No"
                                    End If
                                    dtDispAdjMain.Rows(iLoopCount).Item("TaxRealisedURPAmt") = clsExtended.FormatNumber(.Item("TaxRealisedURPAmt"), False)
                                End With
                            Next
                        End If

                        ' As with the edit sums, only periods before the current one count. For
                        ' example, realised amounts of 40 and 20 in earlier periods make numURP
                        ' 60.
                        numURP = clsExtended.IsDBNumberNull(.Compute("SUM(RealisedURPAmt)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                        numDTA = clsExtended.IsDBNumberNull(.Compute("SUM(TaxRealisedURPAmt)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                    End With
                End If
            End With
#End Region

#Region "Disp Sch Detail"
            ' Adds AccType to the columns read for edit details. The summary query below groups
            ' each disposal's lines by this column.
            sSql = "SELECT Fin_Period_Code, Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, AccType FROM M_InvTranSetup_Disp_Detail A WITH (NOLOCK) INNER JOIN M_InvTranSetup_Disp_Main B WITH (NOLOCK) ON      A.Fin_InvTranSetup_Disp_Code = B.Fin_InvTranSetup_Disp_Code WHERE Fin_InvTranSetupCode = '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                With .Rows(iLoopCount)
                                    dtDispAdjDetail.Rows.Add()
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Fin_Period_Code") = .Item("Fin_Period_Code")
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Fin_COA_Code") = .Item("Fin_COA_Code")
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Debit") = clsExtended.FormatNumber(.Item("Debit"), False)
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Credit") = clsExtended.FormatNumber(.Item("Credit"), False)
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Forex_Rate") = clsExtended.FormatNumber(.Item("Forex_Rate"), False)
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Forex_Debit") = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    dtDispAdjDetail.Rows(iLoopCount).Item("Forex_Credit") = clsExtended.FormatNumber(.Item("Forex_Credit"), False)
                                    dtDispAdjDetail.Rows(iLoopCount).Item("AccType") = .Item("AccType")
                                End With
                            Next
                        End If
                    End With
                End If
            End With
#End Region

            ' Sets up the disposal schedule grid and table from the period lookup. The loop below
            ' only updates rows that already exist in dtDispSchedule, so this call must come
            ' first.
            gf_IntializeForm(cboPeriod, dgvDispSchedule, dtDispSchedule)

            ' For each disposal main row, each subquery sums Forex_Debit minus Forex_Credit over
            ' that disposal's detail lines of one AccType, labelled by the alias it is given. For
            ' example, AccType 1 lines of 500 debit and 200 credit give PPECost 300. The nested
            ' ISNULLs make a disposal with no lines of a type show 0.
            sSql = "SELECT Fin_Period_Code,        " & _
                   "ISNULL((SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0)),0)                FROM M_InvTranSetup_Disp_Detail Y WITH (NOLOCK)                WHERE Y.Fin_InvTranSetup_Disp_Code = X.Fin_InvTranSetup_Disp_Code AND AccType = 2),0) AS GainOnDisp,        " & _
                   "ISNULL((SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0)),0)                FROM M_InvTranSetup_Disp_Detail Y WITH (NOLOCK)                WHERE Y.Fin_InvTranSetup_Disp_Code = X.Fin_InvTranSetup_Disp_Code AND AccType = 1),0) AS PPECost,        " & _
                   "ISNULL((SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0)),0)                FROM M_InvTranSetup_Disp_Detail Y WITH (NOLOCK)                WHERE Y.Fin_InvTranSetup_Disp_Code = X.Fin_InvTranSetup_Disp_Code AND AccType = 3),0) AS AccDepn,        " & _
                   "ISNULL((SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0)),0)                FROM M_InvTranSetup_Disp_Detail Y WITH (NOLOCK)                WHERE Y.Fin_InvTranSetup_Disp_Code = X.Fin_InvTranSetup_Disp_Code AND AccType = 4),0) AS DTA,        " & _
                   "ISNULL((SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0)),0)                FROM M_InvTranSetup_Disp_Detail Y WITH (NOLOCK)                WHERE Y.Fin_InvTranSetup_Disp_Code = X.Fin_InvTranSetup_Disp_Code AND AccType = 5),0) AS TaxExp " & _
                   "FROM M_InvTranSetup_Disp_Main X WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & sSqlFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                ' Nothing is written when dtDispSchedule has no rows.
                                If dtDispSchedule.Rows.Count > 0 Then
                                    ' The schedule row is found by period. A disposal period with
                                    ' no schedule row is skipped, and if two disposals share a
                                    ' period the later one's totals overwrite the earlier one's,
                                    ' because the values are assigned, not added.
                                    Dim drDispSchedule() As DataRow = dtDispSchedule.Select("Fin_Period_Code = '" & .Rows(iLoopCount).Item("Fin_Period_Code") & "'")
                                    If drDispSchedule.Length > 0 Then
                                        drDispSchedule(0).Item("GainOnDisp") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iLoopCount).Item("GainOnDisp")), False)
                                        drDispSchedule(0).Item("PPECost") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iLoopCount).Item("PPECost")), False)
                                        drDispSchedule(0).Item("AccDepn") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iLoopCount).Item("AccDepn")), False)
                                        drDispSchedule(0).Item("DTA") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iLoopCount).Item("DTA")), False)
                                        drDispSchedule(0).Item("TaxExp") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iLoopCount).Item("TaxExp")), False)
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
#End Region

            ' The revised-period and revised-year lookups are initialised around the current
            ' period before a value is selected in them on the next two lines.
            gf_InitializeRevisedLookUp(True, cboRevisedPeriod, cboRevisedYear, sFinCurrentPeriodCode)

            cboRevisedYear.ReturnID(CurrentYear, "FiscalYear")
            cboRevisedPeriod.ReturnID(sFinCurrentPeriodCode, "Fin_Period_Code")

            ' Runs only after iTotalUsefulLife has been read and the revised period selected, and
            ' it receives both. It fills the remaining, existing and revised useful-life boxes and
            ' counters.
            gs_ComputeUsefulLife(sFinCode, iTotalUsefulLife, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, cboPeriod, cboRevisedPeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave)

            ' The amortisation schedule comes from a stored procedure, not from inline SQL, and
            ' the DataSet it returns replaces the caller's dsAmortize.
            strSPName = "Movement_Retrieve_InvTransSetup_AmortizedSchedule"

            paraGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' Both parameters are typed Int, so the setup code must be numeric text. A non-numeric
            ' code fails to convert when the command runs, and the Catch then returns False.
            paraFINTransactionCode = New SqlClient.SqlParameter("@FinInvTranSetupCode", SqlDbType.Int)
            paraGroupCode.Value = GroupId
            paraFINTransactionCode.Value = sFinCode
            para = New SqlClient.SqlParameter() {paraGroupCode, paraFINTransactionCode}
            dsAmortize = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, para)

            With dsAmortize
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The grid fill, the year-navigation buttons, the year filter and the
                        ' three sums are set only when the procedure returns rows. Otherwise the
                        ' three amortisation totals stay 0.
                        If .Rows.Count > 0 Then
                            ' The grid is filled for the current year, and the year filter is then
                            ' selected to that same year to match.
                            gf_InsertAmortiseData(dgvAmoSchedule, dsAmortize, sFinCurrentYearCode)
                            gs_EnableGenerateButton(True, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear)
                            cboYearFilter.ReturnID(sFinCurrentYearCode, "Fin_Year_Code")

                            ' Sums UpDepn, DTAAdjTax and DTAReversal over periods before the
                            ' current one, using the same cut-off as the edit and disposal sums.
                            numAmoUnrealProfOpeningBal = clsExtended.IsDBNumberNull(.Compute("SUM(UpDepn)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                            numDTAAdjTax = clsExtended.IsDBNumberNull(.Compute("SUM(DTAAdjTax)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                            numAmoDTAOpeningBal = clsExtended.IsDBNumberNull(.Compute("SUM(DTAReversal)", "Fin_Period_Code < '" & sFinCurrentPeriodCode & "'"))
                        End If
                    End With
                End If
            End With

            ' Checks the disposal grid's own row count, which comes from the initialisation above,
            ' before filling it for the current year and enabling its navigation buttons.
            If dgvDispSchedule.Rows.Count > 0 Then
                gf_InsertDispData(dgvDispSchedule, dtDispSchedule, sFinCurrentYearCode)
                gs_EnableGenerateButton(True, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear)
                cboDispYearFilter.ReturnID(sFinCurrentYearCode, "Fin_Year_Code")
            End If

            ' Opening unrealised profit equals the stored opening, plus earlier edit adjustments,
            ' minus earlier realised disposals, plus earlier amortisation. For example, 1000 + 200
            ' − 150 + 50 gives 1100.
            txtOpening.Text = clsExtended.FormatNumber(numUnrealProfOpeningBal + numEditUnrealProf - numURP + numAmoUnrealProfOpeningBal, False)
            ' Opening deferred tax equals the stored opening, plus earlier edit adjustments, minus
            ' earlier realised tax on disposals, plus earlier DTA adjustments and reversals. For
            ' example, 300 + 60 − 45 + 10 + (−20) gives 305.
            txtOpeningDeferTax.Text = clsExtended.FormatNumber(numDTAOpeningBal + numEditDeferTax - numDTA + numDTAAdjTax + numAmoDTAOpeningBal, False)

            ' True is reached only when every section and the stored procedure ran without an
            ' exception, even if some queries returned no rows.
            Return True

        Catch ex As Exception
            ' The exception is passed to the shared error handler with True, and False is
            ' returned. Whatever was loaded before the failure stays on the form.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

End Class
