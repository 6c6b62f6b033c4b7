' Loads one saved setup record, found by its code, into the maintenance form's controls and into
' the DataTables behind its grids. gf_RetrieveRecord reads the header row first. It then calls
' gf_IntializeForm to prepare the grids and lookups, and places saved disposal, brought-forward,
' transaction, sales, cost and deferred-tax figures onto rows matched by Fin_Period_Code. The link
' setting read from the header decides where sales and cost data come from: this record's own
' tables, or gf_RetrieveInitializeLinkSetup. After loading, it recomputes the transaction, sales
' and cost grids with gf_DGVCompute, locks rows whose period is before the current period, and
' locks all sales and cost rows of a linked setup.
Imports FMergeBusiness

Partial Public Class clsMInvTELNODORSetup
    Inherits FMergeBusiness.clsData

#Region "Record Retrieval"
    ''' <summary>
    ''' Function to retrieve and display Particular record
    ''' </summary>
    ''' <param name="sFinCode">Code of the record</param>    
    ''' <param name="txtCode">Code TextBox of the particular form</param>
    ''' <param name="txtDesc">Description TextBox of the particular form</param>    
    ''' <returns>Boolean</returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvTranx As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSales As DrateTix.FMerge_DataGridViewEntry, ByRef dgvCost As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvUnrealProf As DrateTix.FMerge_DataGridViewEntry, ByRef dgvDTA As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboSellingEntity As DrateTix.FMerge_LookUp, ByRef cboBuyingEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                      ByRef txtEstProjectValueBf As DrateTix.FMerge_NumberBox, ByRef txtAccProjectSalesBf As DrateTix.FMerge_NumberBox, _
                                      ByRef txtEstProjectCostBf As DrateTix.FMerge_NumberBox, ByRef txtAccProjectCostBf As DrateTix.FMerge_NumberBox, _
                                      ByRef cboSales As DrateTix.FMerge_LookUp, ByRef cboPurchaseOriCost As DrateTix.FMerge_LookUp, _
                                      ByRef cboUnrealProf As DrateTix.FMerge_LookUp, ByRef txtUnrealProf As DrateTix.FMerge_NumberBox, _
                                      ByRef txtUnrealProfReconBF As DrateTix.FMerge_NumberBox, _
                                      ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
                                      ByRef txtDeferTax As DrateTix.FMerge_NumberBox, ByRef cboTaxExp As DrateTix.FMerge_LookUp, _
                                      ByRef cboTranxYearFilter As DrateTix.FMerge_LookUp, ByRef cboSalesYearFilter As DrateTix.FMerge_LookUp, _
                                      ByRef cboCostYearFilter As DrateTix.FMerge_LookUp, ByRef cboUnrealProfYearFilter As DrateTix.FMerge_LookUp, _
                                      ByRef cboDTAYearFilter As DrateTix.FMerge_LookUp, _
                                      ByRef dtblTranx As DataTable, ByRef dtblSales As DataTable, ByRef dtblCosts As DataTable, ByRef dtblUnrealProf As DataTable, ByRef dtblDTA As DataTable, _
                                     ByRef cboYear As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef chkLinkSetup As CheckBox, ByRef cboLinkSetup As DrateTix.FMerge_LookUp, _
                                     ByRef sFinLinkInvTELNODORSetupCode As String, ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp, _
                                     ByRef dgvDisp As DrateTix.FMerge_DataGridViewEntry, ByRef cboDispYearFilter As DrateTix.FMerge_LookUp, _
                                     ByRef dtblDisp As DataTable, ByRef chkCompleted As CheckBox) As Boolean

        ' Every control and DataTable arrives ByRef and is filled in place. The function returns
        ' True only when every query and assignment below ran without throwing, and False after
        ' the error handler has reported an exception. sFinLinkInvTELNODORSetupCode is the only
        ' string written back to the caller; it holds the linked setup code, or is cleared when
        ' there is no link.
        Dim DS As DataSet
        Dim ii As Integer, jj As Integer
        Dim sSQLcmd As String
        Dim sFinYearCode As String = ""
        ' Starts as "0" and keeps that value when the current-period lookup near the end finds no
        ' row. Whatever it holds is then compared with each grid row's period code to decide which
        ' rows to lock.
        Dim sCurrentPeriod As String = "0"
        Dim sPeriodCode As String
        Dim sLinkSetupCode As String
        Dim NewRow As DataRow
        ' drSales is reused for the transaction table as well as the sales table. Each array holds
        ' the rows that one DataTable.Select returned for a single period code.
        Dim drSales() As DataRow, drCost() As DataRow, drDTA() As DataRow
        ' Single quotes are doubled so the code stays inside the quoted SQL literal; for example,
        ' a code AB'1 is sent as AB''1. Every query below that filters on this record uses this
        ' value, never the raw sFinCode.
        Dim sFinCodeSql As String = Replace(sFinCode, "'", "''")

        Try
            DS = New DataSet

            '============================================================================================
            'Load data from M_InvTELNODORSetup_Main to form header 
            '============================================================================================
            sSQLcmd = "SELECT * FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode= '" & sFinCodeSql & "'"
            ' Header row from M_InvTELNODORSetup_Main. If no row comes back, no header control is
            ' touched, sFinYearCode stays empty and chkLinkSetup keeps its earlier state, which
            ' still steers the sales and cost loads further down.
            DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)

            With DS
                ' Every load in this method checks both the table count and the row count before
                ' it reads, so an empty result leaves the controls as they were instead of raising
                ' an exception.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first header row is read; the query selects by setup code.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDesc.Text = clsExtended.IsDBStrNull(.Item("Description"))

                                '============================================================================================
                                'today's period and get year
                                '============================================================================================
                                cboPeriod.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Period_Code")), "Fin_Period_Code")

                                ' The year is derived from the record's stored period rather than
                                ' stored on its own. gf_GetFinYearCode maps the period code to its
                                ' year code, and that year code then selects the cboYear item.
                                sPeriodCode = clsExtended.IsDBStrNull(.Item("Fin_Period_Code"))
                                sFinYearCode = pclsCommonUseCode.gf_GetFinYearCode(sPeriodCode)
                                cboYear.ReturnID(clsExtended.IsDBStrNull(sFinYearCode), "Fin_Year_Code")


                                ' Selling, buying and investing entities all resolve against the
                                ' same Fin_Entity_Main_Code key column, so each lookup is matched
                                ' on its stored entity code.
                                cboSellingEntity.ReturnID(clsExtended.IsDBStrNull(.Item("SellingEntityCode")), "Fin_Entity_Main_Code")
                                cboBuyingEntity.ReturnID(clsExtended.IsDBStrNull(.Item("BuyingEntityCode")), "Fin_Entity_Main_Code")
                                cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingCo")), "Fin_Entity_Main_Code")

                                '============================================================================================
                                ' Link Setup 
                                '============================================================================================
                                sLinkSetupCode = clsExtended.IsDBStrNull(.Item("Fin_LinkInvTELNODORSetupCode"))

                                ' A stored link code of "0" means no link. sFinLinkInvTELNODORSetupCode
                                ' is ByRef, so it is cleared here and the caller's copy changes
                                ' too. chkLinkSetup set here decides which path the sales and cost
                                ' loads take further down.
                                If sLinkSetupCode = "0" Then
                                    sFinLinkInvTELNODORSetupCode = ""
                                    chkLinkSetup.Checked = False
                                    cboLinkSetup.Text = ""
                                    ' The link lookup is cleared and disabled so that no earlier
                                    ' link code stays shown for an unlinked record.
                                    cboLinkSetup.Enabled = False
                                Else
                                    ' Any stored value other than "0" counts as a link and is
                                    ' handed back to the caller as stored.
                                    sFinLinkInvTELNODORSetupCode = sLinkSetupCode
                                    chkLinkSetup.Checked = True
                                    ' The link points at another record of this same setup table,
                                    ' so the lookup is matched on Fin_InvTELNODORSetupCode.
                                    cboLinkSetup.ReturnID(sLinkSetupCode, "Fin_InvTELNODORSetupCode")
                                    cboLinkSetup.Enabled = True
                                End If
                                '============================================================================================

                                chkCompleted.Checked = CType(.Item("CompletedProj"), Boolean)

                            End With
                        End If
                    End With
                End If
            End With


            '============================================================================================
            'Initialise 
            '============================================================================================
            gf_IntializeForm(cboPeriod, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, dtblTranx, dtblSales, dtblCosts, _
                                        dtblUnrealProf, dtblDTA, cboTranxYearFilter, cboSalesYearFilter, cboCostYearFilter, _
                                        cboUnrealProfYearFilter, cboDTAYearFilter, dgvDisp, dtblDisp, cboDispYearFilter)

            ' Both gf_IntializeForm calls run after the header, because the grid set-up receives
            ' cboPeriod, which was just set from the stored period. They also run before every
            ' detail load below, since those loads only update grid and table rows that already
            ' exist. Disposal rows are the one exception. This overload receives the account and
            ' tax-rate lookups that the M_InvTELNODORSetup_Extra row fills further down.
            gf_IntializeForm(cboSales, cboPurchaseOriCost, cboUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, cboTaxExpRealisation)

            '============================================================================================
            ' Select to be disposed
            '============================================================================================
            sSQLcmd = "SELECT A.Fin_Period_Code, Fin_Year_Code, FiscalPeriod, " & _
                            "       CASE WHEN FullyDisp = 1 THEN 'Yes' ELSE 'No' END FullyDisp, URPBf, URPReconBf FROM M_InvTELNODORSetup_Disp A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                            "     A.Fin_Period_Code = B.Fin_Period_Code WHERE Fin_InvTELNODORSetupCode = '" & sFinCodeSql & "'"

            ' The previous DataSet is disposed before the variable takes the next query's result.
            ' The same step comes before each later load in this method.
            DS.Dispose()
            ' Disposal periods are joined to M_Period to get the year code and fiscal period
            ' number. The CASE turns a FullyDisp value of 1 into Yes and anything else, null
            ' included, into No, so the table receives display text.
            DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For ii = 0 To (.Rows.Count - 1)
                                ' Disposal rows are appended, not matched against existing period
                                ' rows. Each saved M_InvTELNODORSetup_Disp row becomes one new row in
                                ' dtblDisp.
                                NewRow = dtblDisp.NewRow()

                                ' Fin_Period_Code and Fin_Year_Code are copied as returned, and
                                ' the grid's Period column takes M_Period's FiscalPeriod.
                                NewRow("Fin_Period_Code") = .Rows(ii).Item("Fin_Period_Code")
                                NewRow("Fin_Year_Code") = .Rows(ii).Item("Fin_Year_Code")
                                NewRow("Period") = .Rows(ii).Item("FiscalPeriod")
                                NewRow("FullyDisp") = .Rows(ii).Item("FullyDisp")
                                ' The two brought-forward unrealised profit amounts pass through
                                ' IsDBNumberNull before they go into dtblDisp, unlike the key and
                                ' text columns above.
                                NewRow("URPBf") = clsExtended.IsDBNumberNull(.Rows(ii).Item("URPBf"))
                                NewRow("URPReconBf") = clsExtended.IsDBNumberNull(.Rows(ii).Item("URPReconBf"))
                                dtblDisp.Rows.Add(NewRow)
                            Next
                        End If
                    End With
                End If
            End With


            '============================================================================================
            'Load data from M_InvTELNODORSetup_Extra to form table    
            '============================================================================================
            sSQLcmd = "SELECT * FROM M_InvTELNODORSetup_Extra WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode= '" & sFinCodeSql & "'"

            DS.Dispose()
            ' The Extra row holds this setup's brought-forward balances and the account codes for
            ' its GL and tax lookups.
            DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first M_InvTELNODORSetup_Extra row is used. If there is none,
                            ' the brought-forward boxes and GL account lookups keep whatever
                            ' values they had.
                            With .Rows(0)

                                '============================================================================================
                                ' Sales tab
                                '============================================================================================
                                txtEstProjectValueBf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("ProjectValueBF")), False)
                                ' Each brought-forward value is written three ways. The text box
                                ' gets the formatted number, the first grid row's brought-forward
                                ' cell shows the same text, and the first table row gets the
                                ' number read back from that text. Only row 0 receives it, and
                                ' each write is skipped when that grid or table has no rows.
                                If dgvSales.Rows.Count > 0 Then dgvSales.Rows(0).Cells("EstProjectValueBf").Value = txtEstProjectValueBf.Text
                                ' The table value is taken from the formatted text, not from the
                                ' raw column, so the box, the grid cell and the table hold the
                                ' same figure.
                                If dtblSales.Rows.Count > 0 Then dtblSales.Rows(0).Item("EstProjectValueBf") = clsExtended.IsDBNumberNull(txtEstProjectValueBf.Text)

                                ' Accumulated project sales brought forward follows the same
                                ' three-way write into the first sales grid row and the first
                                ' sales table row.
                                txtAccProjectSalesBf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("ProjectSalesBF")), False)
                                If dgvSales.Rows.Count > 0 Then dgvSales.Rows(0).Cells("AccProjectSalesBf").Value = txtAccProjectSalesBf.Text
                                If dtblSales.Rows.Count > 0 Then dtblSales.Rows(0).Item("AccProjectSalesBf") = clsExtended.IsDBNumberNull(txtAccProjectSalesBf.Text)


                                '============================================================================================
                                ' Cost
                                '============================================================================================
                                txtEstProjectCostBf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("EstProjectCostBF")), False)
                                If dgvCost.Rows.Count > 0 Then dgvCost.Rows(0).Cells("EstProjectCostBf").Value = txtEstProjectCostBf.Text
                                If dtblCosts.Rows.Count > 0 Then dtblCosts.Rows(0).Item("EstProjectCostBf") = clsExtended.IsDBNumberNull(txtEstProjectCostBf.Text)

                                txtAccProjectCostBf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("AccProjectCostBF")), False)
                                ' The stored AccProjectCostBF lands in the cost grid's
                                ' AccCostIncurredBf column. The database and grid names differ
                                ' here, so a rename on either side must keep this pairing.
                                If dgvCost.Rows.Count > 0 Then dgvCost.Rows(0).Cells("AccCostIncurredBf").Value = txtAccProjectCostBf.Text
                                If dtblCosts.Rows.Count > 0 Then dtblCosts.Rows(0).Item("AccCostIncurredBf") = clsExtended.IsDBNumberNull(txtAccProjectCostBf.Text)

                                '============================================================================================
                                ' Sales 
                                '============================================================================================
                                cboSales.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Sales_Code")), "Fin_COA_Code")


                                '============================================================================================
                                ' Cost 
                                '============================================================================================
                                cboPurchaseOriCost.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Cost_Code")), "Fin_COA_Code")

                                '============================================================================================
                                ' Unrealised profit BF
                                '============================================================================================
                                cboUnrealProf.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_UnrealProf_Code")), "Fin_COA_Code")

                                '============================================================================================
                                ' Transactions
                                '============================================================================================
                                txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("UnrealProfBF")), False)
                                ' The two unrealised profit balances seed different grids.
                                ' UnrealProfBF goes into UPRBalBf on the first transaction row,
                                ' and UnrealProfRecognisedBF goes into AccUPRRecognisedBf on the
                                ' first unrealised profit row.
                                If dgvTranx.Rows.Count > 0 Then dgvTranx.Rows(0).Cells("UPRBalBf").Value = txtUnrealProf.Text
                                If dtblTranx.Rows.Count > 0 Then dtblTranx.Rows(0).Item("UPRBalBf") = clsExtended.IsDBNumberNull(txtUnrealProf.Text)

                                ' The unrealised profit grid gets no per-period saved rows
                                ' anywhere in this method; this brought-forward figure is the only
                                ' stored value loaded into it.
                                txtUnrealProfReconBF.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("UnrealProfRecognisedBF")), False)
                                If dgvUnrealProf.Rows.Count > 0 Then dgvUnrealProf.Rows(0).Cells("AccUPRRecognisedBf").Value = txtUnrealProfReconBF.Text
                                If dtblUnrealProf.Rows.Count > 0 Then dtblUnrealProf.Rows(0).Item("AccUPRRecognisedBf") = clsExtended.IsDBNumberNull(txtUnrealProfReconBF.Text)

                                '============================================================================================
                                ' Taxation
                                '============================================================================================
                                cboTaxRateCategory.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxRateCatCode")), "Fin_TaxRateCode")
                                ' The tax rate category is keyed on Fin_TaxRateCode, while the
                                ' deferred-tax and both tax expense lookups are keyed on
                                ' Fin_COA_Code. The category lookup is later passed to every
                                ' gf_DGVCompute call.
                                cboDeferTax.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_DeferTaxCode")), "Fin_COA_Code")
                                txtDeferTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("DeferTaxAmt")), False)
                                ' DeferTaxAmt seeds the DTABalBf cell of the first deferred-tax
                                ' row. The per-period DTAAdj values for the same grid are loaded
                                ' further down.
                                If dgvDTA.Rows.Count > 0 Then dgvDTA.Rows(0).Cells("DTABalBf").Value = txtDeferTax.Text
                                If dtblDTA.Rows.Count > 0 Then dtblDTA.Rows(0).Item("DTABalBf") = clsExtended.IsDBNumberNull(txtDeferTax.Text)

                                ' Two separate tax expense accounts are kept, Fin_TaxExpensesCode
                                ' and Fin_TaxExpCodeRealisation, each filling its own lookup.
                                cboTaxExp.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxExpensesCode")), "Fin_COA_Code")
                                cboTaxExpRealisation.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxExpCodeRealisation")), "Fin_COA_Code")
                            End With
                        End If
                    End With
                End If
            End With

            '============================================================================================
            'Load data from M_InvTELNODORSetup_Tranx to form table    
            '============================================================================================
            sSQLcmd = "SELECT Fin_Period_Code, SalesAmt, COSAmt, AdjAmt FROM M_InvTELNODORSetup_Tranx WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode = '" & sFinCodeSql & "'"

            DS.Dispose()
            ' Saved transaction amounts are matched to period rows that already exist; nothing is
            ' appended. A saved period with no matching row in the grid or table is ignored.
            DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' For each saved row, the inner loop scans grid rows until the period
                            ' matches, so the work grows with the number of saved rows times the
                            ' number of grid rows.
                            For ii = 0 To (.Rows.Count - 1)
                                If dgvTranx.Rows.Count > 0 Then
                                    For jj = 0 To (dgvTranx.Rows.Count - 1)
                                        ' Both sides of this test are Object values, so the
                                        ' equality uses Visual Basic's late-bound comparison of
                                        ' whatever types the grid cell and the query column hold.
                                        If dgvTranx.Rows(jj).Cells("Fin_Period_Code").Value = .Rows(ii).Item("Fin_Period_Code") Then
                                            dgvTranx.Rows(jj).Cells("SalesAmt").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("SalesAmt")), False)
                                            dgvTranx.Rows(jj).Cells("COSAmt").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("COSAmt")), False)
                                            dgvTranx.Rows(jj).Cells("AdjAmt").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("AdjAmt")), False)
                                            ' Exit For stops at the first grid row with this
                                            ' period, so each saved row fills at most one grid
                                            ' row.
                                            Exit For
                                        End If
                                    Next
                                End If

                                If dtblTranx.Rows.Count > 0 Then
                                    ' The period code is quoted inside the Select filter, so the
                                    ' match is on the code as text; for example, period code 12
                                    ' builds the filter Fin_Period_Code = '12'.
                                    drSales = dtblTranx.Select("Fin_Period_Code = '" & .Rows(ii).Item("Fin_Period_Code") & "'")
                                    If drSales.Length > 0 Then
                                        ' The table receives the numeric values straight from the
                                        ' query, while the grid received formatted text. Grid and
                                        ' table stay in step only because both are written here.
                                        drSales(0).Item("SalesAmt") = clsExtended.IsDBNumberNull(.Rows(ii).Item("SalesAmt"))
                                        drSales(0).Item("COSAmt") = clsExtended.IsDBNumberNull(.Rows(ii).Item("COSAmt"))
                                        drSales(0).Item("AdjAmt") = clsExtended.IsDBNumberNull(.Rows(ii).Item("AdjAmt"))
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With


            ' A linked setup ignores this record's own M_InvTELNODORSetup_Sales and M_InvTELNODORSetup_Costs
            ' rows. Sales and cost periods are filled by gf_RetrieveInitializeLinkSetup from the
            ' setup chosen in cboLinkSetup, which must already be set at this point.
            If chkLinkSetup.Checked = False Then
                '============================================================================================
                'Load data from M_InvTELNODORSetup_Sales to form table    
                '============================================================================================
                sSQLcmd = "SELECT Fin_Period_Code, EstProjectValueAdj, AccProjectSalesAdj, RecognisedAmt FROM M_InvTELNODORSetup_Sales WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode = '" & sFinCodeSql & "'"

                DS.Dispose()
                ' Sales adjustments and recognised amounts per period use the same match-by-period
                ' update as the transactions: the grid is scanned, and the table is searched with
                ' Select.
                DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
                With DS
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For ii = 0 To (.Rows.Count - 1)
                                    If dgvSales.Rows.Count > 0 Then
                                        For jj = 0 To (dgvSales.Rows.Count - 1)
                                            If dgvSales.Rows(jj).Cells("Fin_Period_Code").Value = .Rows(ii).Item("Fin_Period_Code") Then
                                                dgvSales.Rows(jj).Cells("EstProjectValueAdj").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("EstProjectValueAdj")), False)
                                                dgvSales.Rows(jj).Cells("AccProjectSalesAdj").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("AccProjectSalesAdj")), False)
                                                dgvSales.Rows(jj).Cells("RecognisedAmt").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("RecognisedAmt")), False)
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    If dtblSales.Rows.Count > 0 Then
                                        ' If Select returns more than one row for the period, only
                                        ' the first one is updated.
                                        drSales = dtblSales.Select("Fin_Period_Code = '" & .Rows(ii).Item("Fin_Period_Code") & "'")
                                        If drSales.Length > 0 Then
                                            drSales(0).Item("EstProjectValueAdj") = clsExtended.IsDBNumberNull(.Rows(ii).Item("EstProjectValueAdj"))
                                            drSales(0).Item("AccProjectSalesAdj") = clsExtended.IsDBNumberNull(.Rows(ii).Item("AccProjectSalesAdj"))
                                            drSales(0).Item("RecognisedAmt") = clsExtended.IsDBNumberNull(.Rows(ii).Item("RecognisedAmt"))
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With


                '============================================================================================
                'Load data from M_InvTELNODORSetup_Costs to form table    
                '============================================================================================
                sSQLcmd = "SELECT Fin_Period_Code, EstProjectCostAdj, AccCostAdj, CostIncurred FROM M_InvTELNODORSetup_Costs WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode = '" & sFinCodeSql & "'"

                DS.Dispose()
                ' Cost adjustments and cost incurred follow the same pattern. Only periods that
                ' already have a row in dgvCost or dtblCosts are updated.
                DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
                With DS
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For ii = 0 To (.Rows.Count - 1)
                                    If dgvCost.Rows.Count > 0 Then
                                        For jj = 0 To (dgvCost.Rows.Count - 1)
                                            If dgvCost.Rows(jj).Cells("Fin_Period_Code").Value = .Rows(ii).Item("Fin_Period_Code") Then
                                                dgvCost.Rows(jj).Cells("EstProjectCostAdj").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("EstProjectCostAdj")), False)
                                                dgvCost.Rows(jj).Cells("AccCostAdj").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("AccCostAdj")), False)
                                                dgvCost.Rows(jj).Cells("CostIncurred").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("CostIncurred")), False)
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    If dtblCosts.Rows.Count > 0 Then
                                        drCost = dtblCosts.Select("Fin_Period_Code = '" & .Rows(ii).Item("Fin_Period_Code") & "'")
                                        ' drCost holds the dtblCosts rows for this period, and the
                                        ' three cost columns are written only to the first of
                                        ' them.
                                        If drCost.Length > 0 Then
                                            drCost(0).Item("EstProjectCostAdj") = clsExtended.IsDBNumberNull(.Rows(ii).Item("EstProjectCostAdj"))
                                            drCost(0).Item("AccCostAdj") = clsExtended.IsDBNumberNull(.Rows(ii).Item("AccCostAdj"))
                                            drCost(0).Item("CostIncurred") = clsExtended.IsDBNumberNull(.Rows(ii).Item("CostIncurred"))
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With
            Else
                ' Receives the link lookup, the period lookup, and the sales and cost grids and
                ' tables, which are the same targets the unlinked branch fills from this record's
                ' own rows.
                gf_RetrieveInitializeLinkSetup(cboLinkSetup, cboPeriod, dgvSales, dtblSales, dgvCost, dtblCosts)
            End If


            '============================================================================================
            'Load data from M_InvTELNODORSetup_DTA to form table    
            '============================================================================================
            sSQLcmd = "SELECT Fin_Period_Code, DTAAdj FROM M_InvTELNODORSetup_DTA WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode = '" & sFinCodeSql & "'"

            DS.Dispose()
            ' Deferred-tax adjustments are loaded whether or not the setup is linked, after the
            ' brought-forward DTA balance set from the Extra row.
            DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For ii = 0 To (.Rows.Count - 1)
                                If dgvDTA.Rows.Count > 0 Then
                                    For jj = 0 To (dgvDTA.Rows.Count - 1)
                                        If dgvDTA.Rows(jj).Cells("Fin_Period_Code").Value = .Rows(ii).Item("Fin_Period_Code") Then
                                            ' DTA adjustments are formatted for the grid the same
                                            ' way as the other amounts, and the raw number goes to
                                            ' the table.
                                            dgvDTA.Rows(jj).Cells("DTAAdj").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(ii).Item("DTAAdj")), False)
                                            Exit For
                                        End If
                                    Next
                                End If

                                If dtblDTA.Rows.Count > 0 Then
                                    drDTA = dtblDTA.Select("Fin_Period_Code = '" & .Rows(ii).Item("Fin_Period_Code") & "'")
                                    ' DTAAdj is the only per-period column read from
                                    ' M_InvTELNODORSetup_DTA.
                                    If drDTA.Length > 0 Then drDTA(0).Item("DTAAdj") = clsExtended.IsDBNumberNull(.Rows(ii).Item("DTAAdj"))
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' The grids are recomputed only after every saved amount and brought-forward balance
            ' is in place, so derived columns reflect the loaded figures. The first argument names the
            ' grid, as enumDGVType numbers them.
            gf_DGVCompute(enumDGVType.Tranx, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            ' Sales and costs are computed after transactions, and each pass gets the same full
            ' set of grids, tables and the tax rate lookup. No separate pass is made here for the
            ' unrealised profit, deferred-tax or disposal grids.
            gf_DGVCompute(enumDGVType.Sales, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            gf_DGVCompute(enumDGVType.Cost, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)

            '============================================================================================
            'Get Currtent Period      
            '============================================================================================
            sSQLcmd = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                          "     A.GroupCode = B.GroupCode And A.Fin_Year_Code = B.Fin_Year_Code " & _
                           "WHERE A.GroupCode = '" & Replace(CStr(FMergeBusiness.clsData.GroupId), "'", "''") & "' AND B.FiscalYear = '" & Replace(FMergeBusiness.clsData.CurrentYear, "'", "''") & "' AND " & _
                            "      FiscalPeriod = '" & Replace(FMergeBusiness.clsData.CurrentPeriod, "'", "''") & "' "
            ' The working period comes from the shared GroupId, CurrentYear and CurrentPeriod
            ' values on clsData, matched through M_Year's FiscalYear and M_Period's FiscalPeriod
            ' within the same group. Each value has its quotes doubled before it goes into the
            ' SQL.
            DS = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLcmd)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row's period code is used. With no match,
                            ' sCurrentPeriod keeps its starting value "0".
                            sCurrentPeriod = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_Period_Code"))
                        End If
                    End With
                End If
            End With

            '============================================================================================
            'To disable those period less than current period
            '============================================================================================
            With dgvTranx
                If .Rows.Count > 0 Then
                    For ii = 0 To (.Rows.Count - 1)
                        ' The test is strictly greater, so a row whose period code equals the
                        ' current period stays editable, and only rows that compare lower become
                        ' read-only and beige. The comparison pairs a String with the cell's
                        ' Object value, so it follows Visual Basic's late-bound rules for the type
                        ' the cell holds.
                        If sCurrentPeriod > dgvTranx.Rows(ii).Cells("Fin_Period_Code").Value Then
                            dgvTranx.Rows(ii).ReadOnly = True
                            dgvTranx.Rows(ii).DefaultCellStyle.BackColor = Color.Beige
                        End If
                    Next
                End If
            End With

            ' Sales and cost rows are locked by period only when the setup is not linked. A linked
            ' setup has every sales and cost row locked in the block further down instead.
            If chkLinkSetup.Checked = False Then
                With dgvSales
                    If .Rows.Count > 0 Then
                        For ii = 0 To (.Rows.Count - 1)
                            If sCurrentPeriod > dgvSales.Rows(ii).Cells("Fin_Period_Code").Value Then
                                dgvSales.Rows(ii).ReadOnly = True
                                dgvSales.Rows(ii).DefaultCellStyle.BackColor = Color.Beige
                            End If
                        Next
                    End If
                End With
                With dgvCost
                    If .Rows.Count > 0 Then
                        For ii = 0 To (.Rows.Count - 1)
                            If sCurrentPeriod > dgvCost.Rows(ii).Cells("Fin_Period_Code").Value Then
                                dgvCost.Rows(ii).ReadOnly = True
                                dgvCost.Rows(ii).DefaultCellStyle.BackColor = Color.Beige
                            End If
                        Next
                    End If
                End With
            End If

            ' Deferred-tax rows, like transaction rows, are locked by period whether or not the
            ' setup is linked.
            With dgvDTA
                If .Rows.Count > 0 Then
                    For ii = 0 To (.Rows.Count - 1)
                        If sCurrentPeriod > dgvDTA.Rows(ii).Cells("Fin_Period_Code").Value Then
                            dgvDTA.Rows(ii).ReadOnly = True
                            dgvDTA.Rows(ii).DefaultCellStyle.BackColor = Color.Beige
                        End If
                    Next
                End If
            End With


            '============================================================================================
            ' To disable those data already linked
            '============================================================================================
            If chkLinkSetup.Checked = True Then
                ' With a link, the four brought-forward sales and cost boxes are disabled,
                ' matching the sales and cost grids that the linked setup filled.
                txtEstProjectValueBf.Enabled = False
                txtAccProjectSalesBf.Enabled = False
                txtEstProjectCostBf.Enabled = False
                txtAccProjectCostBf.Enabled = False

                With dgvSales
                    If .Rows.Count > 0 Then
                        For ii = 0 To (.Rows.Count - 1)
                            ' Every sales row becomes read-only whatever its period. Only the
                            ' Period cell and the three amount cells are shaded, unlike the period
                            ' lock above, which shades the whole row through DefaultCellStyle.
                            .Rows(ii).ReadOnly = True
                            .Rows(ii).Cells("Period").Style.BackColor = Color.Beige
                            .Rows(ii).Cells("EstProjectValueAdj").Style.BackColor = Color.Beige
                            .Rows(ii).Cells("AccProjectSalesAdj").Style.BackColor = Color.Beige
                            .Rows(ii).Cells("RecognisedAmt").Style.BackColor = Color.Beige

                        Next
                    End If
                End With

                With dgvCost
                    If .Rows.Count > 0 Then
                        For ii = 0 To (.Rows.Count - 1)
                            ' Cost rows get the same treatment: all are read-only, with the
                            ' Period, the two adjustment cells and the cost incurred cell shaded.
                            .Rows(ii).ReadOnly = True
                            .Rows(ii).Cells("Period").Style.BackColor = Color.Beige
                            .Rows(ii).Cells("EstProjectCostAdj").Style.BackColor = Color.Beige
                            .Rows(ii).Cells("AccCostAdj").Style.BackColor = Color.Beige
                            .Rows(ii).Cells("CostIncurred").Style.BackColor = Color.Beige

                        Next
                    End If
                End With
            End If


            ' Reaching this line means every step completed. Any exception above jumps straight to
            ' the Catch, leaving controls and tables holding whatever had been loaded up to that
            ' point.
            gf_RetrieveRecord = True

        Catch ex As Exception
            ' gf_ErrorHandler reports the exception first, and the function then returns False so
            ' the caller can tell the load did not finish.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function
#End Region

End Class
