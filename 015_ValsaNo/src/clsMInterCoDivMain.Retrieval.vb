' Loads one inter-company dividend record, keyed by its Fin_InterCoDiv_Code, into the dividend
' form's controls, which the caller passes in by reference. gf_RetrieveRecord runs its queries in
' a fixed order: the main header, the extra amounts, the journal lines, the entity and group
' cash-flow transfers, then the paid and received cash-flow movements. It fills controls after
' each query. Later steps read controls that earlier steps filled, such as the entity, investing
' company and declare period lookups, so the sections must keep their order. A single DataSet
' variable carries each result and is disposed before the next query replaces it.
Imports DrateTix
Imports System.Windows.Forms
Imports FMergeBusiness

Partial Public Class clsMInterCoDivMain : Inherits clsData

#Region "Retrieve Record"
    ''' <summary>
    ''' Fills every passed control from the stored record and returns True, or returns False once
    ''' any step throws. When a query returns no table or no rows, its section is skipped without
    ''' error, so a code with no matching rows still returns True and leaves those controls as they
    ''' were. blnIsOpeningYear is only read, to decide whether the declare period lookup stays
    ''' enabled.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord( _
                                    ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                    ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                    ByRef cboDeclareYear As FMerge_LookUp, ByRef cboDeclarePeriod As FMerge_LookUp, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, _
                                    ByRef cboAggregateCode As FMerge_LookUp, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, _
                                    ByRef chkDivPayment As CheckBox, ByRef pnlDivPayment As Panel, _
                                    ByRef cboDivPaymentYear As FMerge_LookUp, ByRef cboDivPaymentPeriod As FMerge_LookUp, ByRef lblDivPaymentPeriod As Label, _
                                    ByRef txtExRate As DrateTix.FMerge_NumberBox, _
                                    ByRef txtExRateCode As DrateTix.FMerge_TextBox, ByRef txtExRateDesc As DrateTix.FMerge_TextBox, _
                                    ByRef cboAccDiv As FMerge_LookUp, _
                                    ByRef txtInvEntCurRate As DrateTix.FMerge_NumberBox, _
                                    ByRef txtInvEntCurCode As FMerge_TextBox, ByRef txtInvEntCurDesc As FMerge_TextBox, _
                                    ByRef txtNCICurRate As DrateTix.FMerge_NumberBox, _
                                    ByRef txtNCICurCode As FMerge_TextBox, ByRef txtNCICurDesc As FMerge_TextBox, _
                                    ByRef cboPayingParty As FMerge_LookUp, _
                                    ByRef txtInvCoCurRate As DrateTix.FMerge_NumberBox, _
                                    ByRef txtInvCoCurCode As FMerge_TextBox, ByRef txtInvCoCurDesc As FMerge_TextBox, _
                                   ByRef cboDivPayRecInvCo As FMerge_LookUp, ByRef cboReceivingParty As FMerge_LookUp, _
                                    ByRef cboAccDivIncome As FMerge_LookUp, ByRef cboAccNCI As FMerge_LookUp, _
                                    ByRef cboCFExtraDivPayAccTwo As FMerge_LookUp, _
                                    ByRef txtTotalPropDiv As DrateTix.FMerge_NumberBox, ByRef cboAccAmtOwing As FMerge_LookUp, _
                                    ByRef cboCFExtraDivPayAccOne As FMerge_LookUp, _
                                    ByRef txtAmtOwing As DrateTix.FMerge_NumberBox, ByRef chkAmtOwing As CheckBox, _
                                    ByRef txtTotalAmtOwing As DrateTix.FMerge_NumberBox, ByRef cboAccOtherPayable As FMerge_LookUp, _
                                    ByRef txtOtherPayable As DrateTix.FMerge_NumberBox, _
                                    ByRef chkOtherPayable As CheckBox, ByRef txtTotalOtherPayable As DrateTix.FMerge_NumberBox, _
                                    ByRef cboAccAmtOwingBy As FMerge_LookUp, ByRef cboCFExtraDivRecAccOne As FMerge_LookUp, _
                                    ByRef txtAmtOwningBy As DrateTix.FMerge_NumberBox, ByRef chkInvCoCurRate As CheckBox, _
                                    ByRef txtTotalAmtOwningBy As DrateTix.FMerge_NumberBox, _
                                    ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                    ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef txtVariance As DrateTix.FMerge_NumberBox, _
                                    ByRef dgvCFTrfEntity As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvCFTrfGroup As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboCFExtraDivPayIntEntSubCat As FMerge_LookUp, ByRef cboCFExtraDivPayIntEntHeader As FMerge_LookUp, _
                                    ByRef cboCFExtraDivPayInvEntTranx As FMerge_LookUp, ByRef txtCFExtraDivPayInvEntAmt As DrateTix.FMerge_NumberBox, _
                                    ByRef txtCFExtraDivPayInvEntExRate As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivPayInvEntLocalAmt As DrateTix.FMerge_NumberBox, _
                                    ByRef cboCFExtraDivPayNCISubCat As FMerge_LookUp, ByRef cboCFExtraDivPayNCIHeader As FMerge_LookUp, _
                                    ByRef cboCFExtraDivPayNCITranx As FMerge_LookUp, ByRef txtCFExtraDivPayNCIAmt As DrateTix.FMerge_NumberBox, _
                                    ByRef txtCFExtraDivPayNCIExRate As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivPayNCILocalAmt As DrateTix.FMerge_NumberBox, _
                                    ByRef cboCFExtraDivRecIntEntSubCat As FMerge_LookUp, ByRef cboCFExtraDivRecIntEntHeader As FMerge_LookUp, _
                                    ByRef cboCFExtraDivRecInvEntTranx As FMerge_LookUp, ByRef txtCFExtraDivRecInvEntAmt As DrateTix.FMerge_NumberBox, _
                                    ByRef txtCFExtraDivRecInvEntExRate As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivRecInvEntLocalAmt As DrateTix.FMerge_NumberBox, _
                                    ByRef blnIsOpeningYear As Boolean, ByRef chkCFExtraDivPayInvEntExRate As CheckBox, _
                                    ByRef txtCFExtraDivPayInvEntCurCode As FMerge_TextBox, ByRef txtCFExtraDivPayInvEntCurDesc As FMerge_TextBox, _
                                ByRef chkCFExtraDivPayNCIExRate As CheckBox, ByRef txtCFExtraDivPayNCICurCode As FMerge_TextBox, _
                                ByRef txtCFExtraDivPayNCICurDesc As FMerge_TextBox, ByRef chkCFExtraDivRecInvEntExRate As CheckBox, _
                                ByRef txtCFExtraDivRecInvEntCurCode As FMerge_TextBox, ByRef txtCFExtraDivRecInvEntCurDesc As FMerge_TextBox) As Boolean

        Dim i As Integer
        Dim ds As DataSet
        Dim sSql As String
        Dim objDGVRow As DataGridViewRow
        ' Holds the record code with each single quote doubled. Every query embeds this value, not
        ' sFinCode, inside its quoted literal, so a code such as A'B is sent as A''B and matches
        ' the stored A'B.
        Dim sSafeFinCode As String

        Try
            ' Starts as True and is only switched to False in the Catch block, so a partly filled
            ' screen with no exception still reports success.
            gf_RetrieveRecord = True

            sSafeFinCode = Replace(sFinCode, "'", "''")

            ds = New DataSet

            ' Reads the main row together with the financial year of its declare period and of its
            ' payment period. It also reads the year with the earliest StartDate in the group,
            ' which later decides whether the declare period is locked. The INNER JOIN on the
            ' declare period drops the row when that period is missing, so nothing in the first
            ' section is filled. The LEFT JOIN with ISNULL(...,0) keeps records that have no
            ' payment period; for them Fin_DivPayYear_Code comes back as 0.
            sSql = "SELECT A.*, B.Fin_Year_Code AS Fin_DeclareYear_Code, ISNULL(C.Fin_Year_Code,0) " & _
                    "AS Fin_DivPayYear_Code, " & _
                    "       (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & _
                        GroupId & "' AND " & _
                    "      StartDate = (SELECT MIN(StartDate) FROM M_Year X WITH (NOLOCK) " & _
                    "                   WHERE GroupCode = '" & GroupId & "')) AS Fin_MinYear_Code " & _
                    "FROM M_InterCoDiv_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                    "     A.Fin_DeclarePeriod_Code = B.Fin_Period_Code " & _
                    "     LEFT JOIN M_Period C WITH (NOLOCK) ON ISNULL(A.Fin_DivPayPeriod_Code,0) = C.Fin_Period_Code " & _
                    "WHERE Fin_InterCoDiv_Code = '" & sSafeFinCode & "'"
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = IsDBStrNull(.Item("Code"))
                                txtDesc.Text = IsDBStrNull(.Item("Description"))
                                ' The entity, investing company and group lookups are all keyed on
                                ' Fin_Entity_Main_Code. The entity set here is read again further
                                ' down to set up the shareholding lookup and the dividend rates.
                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                                cboInvestingCo.ReturnID(IsDBStrNull(.Item("InvestingCo")), "Fin_Entity_Main_Code")
                                cboGroup.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")
                                cboDeclareYear.ReturnID(IsDBStrNull(.Item("Fin_DeclareYear_Code")), "Fin_Year_Code")
                                ' The period lookup is loaded from the chosen declare year's text
                                ' before the stored period is set on it. The year must therefore
                                ' be set first, or the stored period would be looked up in a list
                                ' built for the wrong year.
                                gf_retrieveCashFlowLookUpPeriodSetYr(cboDeclarePeriod, cboDeclareYear.Text)
                                cboDeclarePeriod.ReturnID(IsDBStrNull(.Item("Fin_DeclarePeriod_Code")), "Fin_Period_Code")

                                ' Outside the opening year, a record whose declare year equals the
                                ' group's earliest year gets its period lookup disabled. For
                                ' example, if the group's years start with the one coded 5 and the
                                ' record's declare period falls in year 5, the period cannot be
                                ' changed. In the opening year, or for any later declare year, it
                                ' is left as it was.
                                If Not blnIsOpeningYear Then
                                    If .Item("Fin_DeclareYear_Code") = .Item("Fin_MinYear_Code") Then
                                        cboDeclarePeriod.Enabled = False
                                    End If

                                End If
                                cboAggregateCode.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                txtAggregateCode2.Text = IsDBStrNull(.Item("AggregateCode"))
                                ' The shareholding lookup is set up for the entity chosen above,
                                ' then enabled and given the stored percentage. A null percentage
                                ' goes through IsDBNumberNull before it reaches the text.
                                gf_IntializeForm(cboPercentageOfShareholding, cboEntity)
                                cboPercentageOfShareholding.Enabled = True
                                cboPercentageOfShareholding.Text = IsDBNumberNull(.Item("ShareholdingPercentage"))
                                clsExtend.gf_NumBoxFormatNumber(cboPercentageOfShareholding.Text)

                                ' The stored IsDivPay flag decides which branch of the payment
                                ' panel runs. The same flag also filters the cash-flow movement
                                ' queries further down.
                                chkDivPayment.Checked = .Item("IsDivPay")

                                If Not chkDivPayment.Checked Then
                                    ' With no dividend payment the panel is hidden and the payment
                                    ' year and period controls are reset. None of the stored
                                    ' payment period columns are read.
                                    pnlDivPayment.Visible = False
                                    gf_initializeDivPaymentYrPeriod(cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod)
                                Else
                                    pnlDivPayment.Visible = True
                                    ' The payment year is set first and the period lookup is then
                                    ' loaded for that year's text, using the cash-flow year type,
                                    ' so that the stored payment period can be selected in it.
                                    cboDivPaymentYear.ReturnID(IsDBStrNull(.Item("Fin_DivPayYear_Code")), "Fin_Year_Code")
                                    gf_retrieveCashFlowLookUpPeriodSetYr(cboDivPaymentPeriod, cboDivPaymentYear.Text, pgDivPayCashFlowTransactionYearType)

                                    cboDivPaymentPeriod.ReturnID(IsDBStrNull(.Item("Fin_DivPayPeriod_Code")), "Fin_Period_Code")
                                End If

                                ' Sets up the dividend rate, its currency code and description,
                                ' and the investing-entity and NCI currency rates, from the entity
                                ' and declare period just set. The stored rate loaded from
                                ' M_InterCoDiv_Extra below replaces these rate values when that
                                ' row exists.
                                gf_InitializeDivRate(cboEntity, txtExRate, txtExRateCode, txtExRateDesc, cboDeclarePeriod, _
                                                    cboAccDiv, txtInvEntCurRate, txtInvEntCurCode, txtInvEntCurDesc, _
                                                    txtNCICurRate, txtNCICurCode, txtNCICurDesc)

                                ' The paying party is the record's own entity, not a separately
                                ' stored column.
                                cboPayingParty.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")


                                ' Fills the investing company's currency rate, code and
                                ' description using the "Average" rate for the declare period. The
                                ' stored owing-by rate read later from M_InterCoDiv_Extra replaces
                                ' this rate when that row exists.
                                gf_RetrieveCurrency(cboInvestingCo, txtInvCoCurRate, txtInvCoCurCode, txtInvCoCurDesc, _
                                                    cboDeclarePeriod, "Average")

                                ' Both the receiving-side investing company lookup and the
                                ' receiving party take the record's InvestingCo.
                                cboDivPayRecInvCo.ReturnID(IsDBStrNull(.Item("InvestingCo")), "Fin_Entity_Main_Code")
                                cboReceivingParty.ReturnID(IsDBStrNull(.Item("InvestingCo")), "Fin_Entity_Main_Code")
                            End With
                        End If
                    End With
                End If
            End With

            ' Loads the single extra row that holds the dividend, amount-owing, other-payable and
            ' owing-by accounts and amounts, each with its edit flag.
            sSql = "SELECT * FROM M_InterCoDiv_Extra " & _
                   "WHERE Fin_InterCoDiv_Code = '" & sSafeFinCode & "'"
            ' The main-row DataSet is released before the variable is pointed at the next result.
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' This overwrites the dividend account that gf_InitializeDivRate
                                ' may have set in the same lookup, so the stored account wins.
                                cboAccDiv.ReturnID(IsDBStrNull(.Item("Fin_Interim_COA_Code")), "Fin_COA_Code")
                                cboAccDivIncome.ReturnID(IsDBStrNull(.Item("Fin_DivInc_COA_Code")), "Fin_COA_Code")
                                cboAccNCI.ReturnID(IsDBStrNull(.Item("Fin_NCI_COA_Code")), "Fin_COA_Code")
                                txtTotalPropDiv.Text = FormatNumber(IsDBNumberNull(.Item("PropDivAmt")), False)

                                ' One stored rate, PropDivExRate, drives all three rate boxes. The
                                ' investing-entity and NCI rates are copied from the formatted
                                ' dividend rate rather than read from their own columns.
                                txtExRate.Text = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Item("PropDivExRate")))
                                txtInvEntCurRate.Text = txtExRate.Text
                                txtNCICurRate.Text = txtExRate.Text

                                cboAccAmtOwing.ReturnID(IsDBStrNull(.Item("Fin_AmtOwn_COA_Code")), "Fin_COA_Code")
                                ' The amount-owing account is shown twice: in its own lookup and
                                ' as the first cash-flow account on the paying side.
                                cboCFExtraDivPayAccOne.ReturnID(IsDBStrNull(.Item("Fin_AmtOwn_COA_Code")), "Fin_COA_Code")
                                txtAmtOwing.Text = FormatNumber(IsDBNumberNull(.Item("AmtOwn")), False)
                                ' AmtOwnEdit records whether the amount owing was entered by hand.
                                ' The checkbox mirrors it, and the amount box is editable only
                                ' when the flag is set. The same pattern repeats for other
                                ' payables and for the owing-by rate.
                                chkAmtOwing.Checked = .Item("AmtOwnEdit")

                                If chkAmtOwing.Checked Then
                                    txtAmtOwing.Enabled = True
                                    txtAmtOwing.ReadOnly = False
                                Else
                                    txtAmtOwing.Enabled = False
                                    txtAmtOwing.ReadOnly = True
                                End If

                                ' The local-currency total is shown exactly as stored and is not
                                ' recalculated from the amount and a rate here.
                                txtTotalAmtOwing.Text = FormatNumber(IsDBNumberNull(.Item("LocalAmtOwn")), False)

                                cboAccOtherPayable.ReturnID(IsDBStrNull(.Item("Fin_OtherPay_COA_Code")), "Fin_COA_Code")
                                ' The other-payable account is also shown as the second cash-flow
                                ' account on the paying side.
                                cboCFExtraDivPayAccTwo.ReturnID(IsDBStrNull(.Item("Fin_OtherPay_COA_Code")), "Fin_COA_Code")
                                txtOtherPayable.Text = FormatNumber(IsDBNumberNull(.Item("OtherPayAmt")), False)
                                chkOtherPayable.Checked = .Item("OtherPayEdit")

                                If chkOtherPayable.Checked Then
                                    txtOtherPayable.Enabled = True
                                    txtOtherPayable.ReadOnly = False
                                Else
                                    txtOtherPayable.Enabled = False
                                    txtOtherPayable.ReadOnly = True
                                End If

                                txtTotalOtherPayable.Text = FormatNumber(IsDBNumberNull(.Item("LocalOtherPay")), False)

                                cboAccAmtOwingBy.ReturnID(IsDBStrNull(.Item("Fin_AmtOwnBy_COA_Code")), "Fin_COA_Code")
                                ' The owing-by account is also shown as the first cash-flow
                                ' account on the receiving side.
                                cboCFExtraDivRecAccOne.ReturnID(IsDBStrNull(.Item("Fin_AmtOwnBy_COA_Code")), "Fin_COA_Code")
                                txtAmtOwningBy.Text = FormatNumber(IsDBNumberNull(.Item("AmtOwnBy")), False)
                                ' The stored owing-by rate replaces the average rate that
                                ' gf_RetrieveCurrency put in this box earlier.
                                txtInvCoCurRate.Text = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Item("AmtOwnByRate")))
                                chkInvCoCurRate.Checked = .Item("AmtOwnByEdit")

                                If chkInvCoCurRate.Checked Then
                                    txtInvCoCurRate.Enabled = True
                                    txtInvCoCurRate.ReadOnly = False
                                Else
                                    txtInvCoCurRate.Enabled = False
                                    txtInvCoCurRate.ReadOnly = True
                                End If

                                txtTotalAmtOwningBy.Text = FormatNumber(IsDBNumberNull(.Item("LocalAmtOwnBy")), False)
                                txtRemarks.Text = IsDBStrNull(.Item("Remarks"))
                            End With
                        End If
                    End With
                End If
            End With

            ' Reads the journal lines with each account's display code and description. Because of
            ' the INNER JOIN, a line whose account has no row in M_COA_LevelFour is not returned
            ' and so is not shown.
            sSql = "SELECT COA_Code, A.Fin_COA_Code, Description, Debit, Credit, Forex_Debit, Forex_Credit FROM M_InterCoDiv_Jr A " & _
                   "WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "WHERE Fin_InterCoDiv_Code = '" & sSafeFinCode & "'"
            ds.Dispose()
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The grid is reset and given one empty row per journal line, which
                            ' are then filled by index from 0. The indexes match the new rows only
                            ' when the reset leaves the grid empty. When the record has no journal
                            ' lines, this reset does not run.
                            gf_IntializeForm(dgvJournalEntry)
                            dgvJournalEntry.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                objDGVRow = dgvJournalEntry.Rows(i)

                                With .Rows(i)
                                    ' The Code cell shows the readable account code and keeps the
                                    ' internal Fin_COA_Code in its Tag, so both are on hand for
                                    ' later use of the row.
                                    objDGVRow.Cells("Code").Value = .Item("COA_Code")
                                    objDGVRow.Cells("Code").Tag = .Item("Fin_COA_Code")
                                    objDGVRow.Cells("Description").Value = .Item("Description")
                                    ' Foreign-currency amounts are kept only in the Tag of their
                                    ' cells, while the visible Debit and Credit cells show the
                                    ' local amounts.
                                    objDGVRow.Cells("Forex_Debit").Tag = FormatNumber(.Item("Forex_Debit"), False)
                                    objDGVRow.Cells("Forex_Credit").Tag = FormatNumber(.Item("Forex_Credit"), False)
                                    objDGVRow.Cells("Debit").Value = FormatNumber(.Item("Debit"), False)
                                    objDGVRow.Cells("Credit").Value = FormatNumber(.Item("Credit"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Debit and credit totals and their variance are computed from whatever rows the grid
            ' now holds. This runs even when no journal lines were loaded above.
            gf_VarTotalComputation(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)

            ' Both transfer grids are set up before either is filled. The entity query then
            ' returns the rate columns as well as the amount, and is passed True. Its rows are
            ' sorted by the debit account code and then the credit account code, each compared as
            ' a number.
            gf_initializeDGVTrf(dgvCFTrfEntity, dgvCFTrfGroup)
            sSql = "SELECT DrFin_COA_Code, B.COA_Code AS DrCOACode, B.Description AS DrCOADesc, CrFin_COA_Code, C.COA_Code AS CrCOACode," & _
                    "        C.Description AS CrCOADesc, Amount, ExchangeRate, LocalAmount, ManualRate, EquityRate, ManualEquityRate" & _
                    " FROM M_InterCoDiv_CFTrfEnt A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "     A.DrFin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.CrFin_COA_Code = C.Fin_COA_Code" & _
                    " WHERE Fin_InterCoDiv_Code = '" & sSafeFinCode & "' ORDER BY CAST(B.COA_Code AS NUMERIC(22,0)), CAST(C.COA_Code AS NUMERIC(22,0))"
            ds.Dispose()
            ' The transfer and movement queries go through gf_NewExecuteDataset, while the earlier
            ' ones use gf_ExecuteDataset.
            ds = gf_NewExecuteDataset(sSql)
            gs_RetrieveRecord_CFTrfDataGrid(ds, dgvCFTrfEntity, True)

            ' The group transfer query returns the same account columns but only the amount, with
            ' no rate columns, and is passed False.
            sSql = "SELECT DrFin_COA_Code, B.COA_Code AS DrCOACode, B.Description AS DrCOADesc, CrFin_COA_Code, C.COA_Code AS CrCOACode," & _
                    "        C.Description AS CrCOADesc, Amount FROM M_InterCoDiv_CFTrfGrp A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "     A.DrFin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.CrFin_COA_Code = C.Fin_COA_Code" & _
                    " WHERE Fin_InterCoDiv_Code = '" & sSafeFinCode & "' ORDER BY CAST(B.COA_Code AS NUMERIC(22,0)), CAST(C.COA_Code AS NUMERIC(22,0))"
            ds.Dispose()
            ds = gf_NewExecuteDataset(sSql)
            gs_RetrieveRecord_CFTrfDataGrid(ds, dgvCFTrfGroup, False)

            ' Sets up the payment-side and receipt-side cash-flow rates, currency codes and
            ' manual-rate checkboxes from the payment flag, entity, payment period and investing
            ' company. It must run after those controls are filled above. Rows found by the
            ' movement queries below then overwrite the rate boxes and checkboxes.
            gf_InitializeDivPayRate(chkDivPayment, cboEntity, cboDivPaymentPeriod, chkCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntCurCode, txtCFExtraDivPayInvEntCurDesc, _
                                    chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCICurCode, txtCFExtraDivPayNCICurDesc, cboInvestingCo, _
                                    chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntCurCode, txtCFExtraDivRecInvEntCurDesc)

            ' Builds one row set for the paying side. With IsDivPay = 1 the rows are the stored
            ' movements, and DivPayType tells their kind. With IsDivPay = 0 each branch makes a
            ' default row from the cash-flow sub-category of an account in the extra row. Those
            ' default rows take header code '4', a transaction code of 0, zero amounts and
            ' FormManualRate 0. The amount-owing account gives DivPayType 1 and the other-payable
            ' account gives 2. For example, a record without payment whose two accounts both have
            ' a sub-category yields two rows, type 1 then type 2.
            sSql = ";WITH tblTemp(Fin_SubCategoryCode, SubCategory, Fin_HeaderCode, Header, Fin_TransactionHeaderCode, " & _
                    "              TransactionHeaderDesc, Amount, ExchangeRate, LocalAmount, ManualRate, EquityRate, ManualEquityRate, " & _
                    "              DivPayType, FormManualRate) AS " & _
                    "    ( " & _
                    "        SELECT A.Fin_SubCategoryCode, B.Description, D.Fin_HeaderCode, D.Description, A.Fin_TransactionHeaderCode, " & _
                    "               C.Description, Amount, ExchangeRate, LocalAmount, ManualRate, EquityRate, ManualEquityRate, DivPayType, " & _
                    "               FormManualRate " & _
                    "        FROM M_InterCoDiv_CFMovDivPay A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "             A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "             INNER JOIN M_CashFlow_TransactionHeader C WITH (NOLOCK) ON " & _
                    "             A.Fin_TransactionHeaderCode = C.Fin_TransactionHeaderCode " & _
                    "             INNER JOIN M_CashFlow_Header D WITH (NOLOCK) ON C.Fin_HeaderCode = D.Fin_HeaderCode " & _
                    "             INNER JOIN M_InterCoDiv_Main E WITH (NOLOCK) ON A.Fin_InterCoDiv_Code = E.Fin_InterCoDiv_Code " & _
                    "        WHERE A.Fin_InterCoDiv_Code = '" & sSafeFinCode & "' AND IsDivPay = 1 " & _
                    "        UNION ALL " & _
                    "        SELECT C.Fin_SubCategoryCode, C.Description, Fin_HeaderCode, D.Description, 0, '', 0, 0, " & _
                    "               0, 1, 0, 1, 1, 0 " & _
                    "        FROM M_InterCoDiv_Extra A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "             A.Fin_AmtOwn_COA_Code = B.Fin_COA_Code " & _
                    "             INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                    "             INNER JOIN M_InterCoDiv_Main E WITH (NOLOCK) ON A.Fin_InterCoDiv_Code = E.Fin_InterCoDiv_Code, " & _
                    "             M_CashFlow_Header D WITH (NOLOCK) " & _
                    "        WHERE A.Fin_InterCoDiv_Code = '" & sSafeFinCode & "' AND Fin_HeaderCode = '4' AND IsDivPay = 0 " & _
                    "        UNION ALL " & _
                    "        SELECT C.Fin_SubCategoryCode, C.Description, Fin_HeaderCode, D.Description, 0, '', 0, 0, " & _
                    "               0, 1, 0, 1, 2, 0 " & _
                    "        FROM M_InterCoDiv_Extra A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "             A.Fin_OtherPay_COA_Code = B.Fin_COA_Code " & _
                    "             INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                    "             INNER JOIN M_InterCoDiv_Main E WITH (NOLOCK) ON A.Fin_InterCoDiv_Code = E.Fin_InterCoDiv_Code, " & _
                    "             M_CashFlow_Header D WITH (NOLOCK) " & _
                    "        WHERE A.Fin_InterCoDiv_Code = '" & sSafeFinCode & "' AND Fin_HeaderCode = '4' AND IsDivPay = 0 " & _
                    "    ) SELECT * FROM tblTemp ORDER BY DivPayType"
            ds.Dispose()
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows are applied in DivPayType order, and each type writes to its
                            ' own set of controls. If several rows share a type, the last one read
                            ' is what stays on screen.
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    If .Item("DivPayType") = 1 Then
                                        ' Sub-category and header are set before
                                        ' gf_InitializeCFTranx loads the transaction choices for
                                        ' them. Only after that is the stored transaction
                                        ' selected, so these three lines must stay in this order.
                                        cboCFExtraDivPayIntEntSubCat.ReturnID(.Item("Fin_SubCategoryCode"), "Fin_SubCategoryCode")
                                        cboCFExtraDivPayIntEntHeader.ReturnID(.Item("Fin_HeaderCode"), "Fin_HeaderCode")
                                        gf_InitializeCFTranx(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx)
                                        cboCFExtraDivPayInvEntTranx.ReturnID(.Item("Fin_TransactionHeaderCode"), "Fin_TransactionHeaderCode")
                                        cboCFExtraDivPayInvEntTranx.Enabled = True
                                        txtCFExtraDivPayInvEntAmt.Text = FormatNumber(IsDBNumberNull(.Item("Amount")), False)
                                        txtCFExtraDivPayInvEntExRate.Text = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Item("ExchangeRate")))
                                        ' FormManualRate decides whether the exchange rate box can
                                        ' be edited. Default rows built when IsDivPay = 0 carry 0,
                                        ' so their rate box is left disabled and read-only.
                                        chkCFExtraDivPayInvEntExRate.Checked = .Item("FormManualRate")

                                        If chkCFExtraDivPayInvEntExRate.Checked Then
                                            txtCFExtraDivPayInvEntExRate.Enabled = True
                                            txtCFExtraDivPayInvEntExRate.ReadOnly = False
                                        Else
                                            txtCFExtraDivPayInvEntExRate.Enabled = False
                                            txtCFExtraDivPayInvEntExRate.ReadOnly = True
                                        End If

                                        txtCFExtraDivPayInvEntLocalAmt.Text = FormatNumber(IsDBNumberNull(.Item("LocalAmount")), False)
                                    End If
                                    ' Type 2 rows go to the NCI controls, following the same
                                    ' sequence as type 1: sub-category, header, transaction list,
                                    ' transaction, amount, rate and manual flag.
                                    If .Item("DivPayType") = 2 Then
                                        cboCFExtraDivPayNCISubCat.ReturnID(.Item("Fin_SubCategoryCode"), "Fin_SubCategoryCode")
                                        cboCFExtraDivPayNCIHeader.ReturnID(.Item("Fin_HeaderCode"), "Fin_HeaderCode")
                                        gf_InitializeCFTranx(cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx)
                                        cboCFExtraDivPayNCITranx.ReturnID(.Item("Fin_TransactionHeaderCode"), "Fin_TransactionHeaderCode")
                                        cboCFExtraDivPayNCITranx.Enabled = True
                                        txtCFExtraDivPayNCIAmt.Text = FormatNumber(IsDBNumberNull(.Item("Amount")), False)
                                        txtCFExtraDivPayNCIExRate.Text = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Item("ExchangeRate")))
                                        chkCFExtraDivPayNCIExRate.Checked = .Item("FormManualRate")

                                        If chkCFExtraDivPayNCIExRate.Checked Then
                                            txtCFExtraDivPayNCIExRate.Enabled = True
                                            txtCFExtraDivPayNCIExRate.ReadOnly = False
                                        Else
                                            txtCFExtraDivPayNCIExRate.Enabled = False
                                            txtCFExtraDivPayNCIExRate.ReadOnly = True
                                        End If

                                        txtCFExtraDivPayNCILocalAmt.Text = FormatNumber(IsDBNumberNull(.Item("LocalAmount")), False)
                                    End If

                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Builds the receipt-side row set the same way, with DivRecType for the kind. When
            ' IsDivPay = 0 there is a single default row, taken from the owing-by account's
            ' sub-category under header code '3'. That row is typed 1, so only the
            ' investing-entity receipt controls can be filled by it.
            sSql = ";WITH tblTemp(Fin_SubCategoryCode, SubCategory, Fin_HeaderCode, Header, Fin_TransactionHeaderCode, " & _
                  "              TransactionHeaderDesc, Amount, ExchangeRate, LocalAmount, ManualRate, EquityRate, ManualEquityRate, " & _
                  "              DivRecType, FormManualRate) AS " & _
                  "    ( " & _
                  "        SELECT A.Fin_SubCategoryCode, B.Description, D.Fin_HeaderCode, D.Description, A.Fin_TransactionHeaderCode, " & _
                  "               C.Description, Amount, ExchangeRate, LocalAmount, ManualRate, EquityRate, ManualEquityRate, DivRecType, " & _
                  "               FormManualRate " & _
                  "        FROM M_InterCoDiv_CFMovDivRec A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                  "             A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                  "             INNER JOIN M_CashFlow_TransactionHeader C WITH (NOLOCK) ON " & _
                  "             A.Fin_TransactionHeaderCode = C.Fin_TransactionHeaderCode " & _
                  "             INNER JOIN M_CashFlow_Header D WITH (NOLOCK) ON C.Fin_HeaderCode = D.Fin_HeaderCode " & _
                  "             INNER JOIN M_InterCoDiv_Main E WITH (NOLOCK) ON A.Fin_InterCoDiv_Code = E.Fin_InterCoDiv_Code " & _
                  "        WHERE A.Fin_InterCoDiv_Code = '" & sSafeFinCode & "' AND IsDivPay = 1 " & _
                  "        UNION ALL " & _
                  "        SELECT C.Fin_SubCategoryCode, C.Description, Fin_HeaderCode, D.Description, 0, '', 0, 0, " & _
                  "               0, 1, 0, 1, 1, 0 " & _
                  "        FROM M_InterCoDiv_Extra A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                  "             A.Fin_AmtOwnBy_COA_Code = B.Fin_COA_Code " & _
                  "             INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                  "             INNER JOIN M_InterCoDiv_Main E WITH (NOLOCK) ON A.Fin_InterCoDiv_Code = E.Fin_InterCoDiv_Code, " & _
                  "             M_CashFlow_Header D WITH (NOLOCK) " & _
                  "        WHERE A.Fin_InterCoDiv_Code = '" & sSafeFinCode & "' AND Fin_HeaderCode = '3' AND IsDivPay = 0 " & _
                  "    ) SELECT * FROM tblTemp ORDER BY DivRecType"

            ds.Dispose()
            ds = gf_NewExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    ' Only DivRecType 1 is applied. Stored receipt movements of
                                    ' any other type are read but put on no control.
                                    If .Item("DivRecType") = 1 Then
                                        cboCFExtraDivRecIntEntSubCat.ReturnID(.Item("Fin_SubCategoryCode"), "Fin_SubCategoryCode")
                                        cboCFExtraDivRecIntEntHeader.ReturnID(.Item("Fin_HeaderCode"), "Fin_HeaderCode")
                                        ' As on the paying side, sub-category and header must be
                                        ' set before the transaction list is loaded and the stored
                                        ' transaction is chosen from it.
                                        gf_InitializeCFTranx(cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx)
                                        cboCFExtraDivRecInvEntTranx.ReturnID(.Item("Fin_TransactionHeaderCode"), "Fin_TransactionHeaderCode")
                                        cboCFExtraDivRecInvEntTranx.Enabled = True
                                        txtCFExtraDivRecInvEntAmt.Text = FormatNumber(IsDBNumberNull(.Item("Amount")), False)
                                        txtCFExtraDivRecInvEntExRate.Text = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Item("ExchangeRate")))
                                        ' The manual-rate flag from the row decides whether the
                                        ' receipt exchange rate can be edited. A default row gives
                                        ' 0, so the box stays locked.
                                        chkCFExtraDivRecInvEntExRate.Checked = .Item("FormManualRate")

                                        If chkCFExtraDivRecInvEntExRate.Checked Then
                                            txtCFExtraDivRecInvEntExRate.Enabled = True
                                            txtCFExtraDivRecInvEntExRate.ReadOnly = False
                                        Else
                                            txtCFExtraDivRecInvEntExRate.Enabled = False
                                            txtCFExtraDivRecInvEntExRate.ReadOnly = True
                                        End If
                                        txtCFExtraDivRecInvEntLocalAmt.Text = FormatNumber(IsDBNumberNull(.Item("LocalAmount")), False)
                                    End If

                                End With
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any failure lands here, including a null flag column or a non-numeric account code
            ' in the sort. Controls filled before the failure keep their new values, so the screen
            ' can be partly loaded when this returns False. The error is shown here, as the form
            ' says nothing on False.
            gclsError.gf_ErrorHandler(ex, True)
            ' A False result tells the caller the load stopped part way. Sections after the
            ' failing step were not run.
            gf_RetrieveRecord = False
        End Try

    End Function
#End Region

End Class
