' Handles the amortisation side of an investment transaction setup form. It resets the inputs,
' works out the per-period and last-period amortisation amounts from the opening balance and the
' remaining useful life, and generates the amortisation schedule. It also pages the schedule and
' disposal grids by year and opens an edit dialog for period adjustments. The refresh and generate
' handlers first pass gf_ValidateBatchProcessUserSecurities, then the validators on
' pclsMInvTranSetupMain, before computing anything. The steps share the form-level counters
' iTotalUsefuleLife, iPeriodLapsed and iRemainUsefulLife, the tables dsAmortize and dtUsefulLife,
' and the flags blnSaveGenerateValidate and blnGenerateAmortized. The refresh handlers set
' blnSaveGenerateValidate to True, and a successful Generate or a dirty edit sets it back to False
' and sets blnGenerateAmortized.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData

Partial Public Class M_InvTranSetup_Main
    Inherits bsForm

    ''' <summary>
    ''' Puts every input on the tab back to blank or "0" before handing the controls to
    ''' gf_IntializeForm. It then locks the opening fields and their refresh buttons, unlocks
    ''' Generate and Edit, and sets both year filters back to the current financial year code.
    ''' </summary>
    Private Sub clearTabControlData()

        Me.cboSales.Text = ""
        Me.txtSalesDisposalProceed.Text = "0"
        Me.cboPurchaseOriCost.Text = ""
        Me.txtPurchaseOriCost.Text = "0"
        Me.cboOriAccDepn.Text = ""
        Me.txtOriAccDepn.Text = "0"

        ' Only a form whose Name is M_InvTranSetup_Asso locks this box here; nothing in this
        ' method re-enables it for other names.
        If Me.Name = "M_InvTranSetup_Asso" Then
            Me.txtOriAccDepn.Enabled = False
        End If

        Me.txtNetVal.Text = "0"
        Me.cboUnrealProf.Text = ""
        Me.txtUnrealProf.Text = "0"
        Me.cboTaxRateCategory.Text = ""
        Me.txtTaxRateCategory.Text = "0"

        Me.cboDeferTax.Text = ""
        Me.txtDeferTax.Text = "0"
        Me.cboTaxExp.Text = ""
        Me.cboTaxExpRealisation.Text = ""

        Me.cboDepn.Text = ""
        Me.cboAccDepn.Text = ""
        Me.chkHistoricalRecord.Checked = False

        ' Runs after the combos and amounts above are cleared, so it receives the controls already
        ' in their reset state.
        Call pclsMInvTranSetupMain.gf_IntializeForm(Me.dgvJournalEntry, Me.rbtnInvToPPE, Me.cboSales, Me.txtSalesDisposalProceed, _
                            Me.cboPurchaseOriCost, Me.txtPurchaseOriCost, Me.cboUnrealProf, Me.txtUnrealProf, _
                            Me.cboOriAccDepn, Me.txtOriAccDepn, Me.cboTaxRateCategory, Me.txtTaxRateCategory, _
                            Me.cboDeferTax, Me.txtDeferTax, Me.cboTaxExp, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtVariance)

        Me.chkInfiniteUsefulLife.Checked = False
        Me.txtRemainUsefulLife.Text = "0"
        ' Enabled is restored only while the box is visible; a hidden box keeps whatever Enabled
        ' state it already had.
        If Me.txtRemainUsefulLife.Visible = True Then
            Me.txtRemainUsefulLife.Enabled = True
        End If

        Me.cboReviseYear.Text = ""
        Me.cboRevisePeriod.Text = ""
        Me.txtExistUsefulLife.Text = "0"
        Me.txtRevisedUsefulLife.Text = "0"
        If Me.txtRevisedUsefulLife.Visible = True Then
            Me.txtRevisedUsefulLife.Enabled = True
        End If

        Me.txtOpening.Text = "0"
        Me.txtOpeningDeferTax.Text = "0"

        ' Zeroes and locks the per-period and last-period amounts; the opening amounts stay at "0"
        ' and locked until something else unlocks them.
        Call clearAmortised()
        Me.txtOpening.Enabled = False
        Me.txtOpeningDeferTax.Enabled = False
        Me.btnOpeningRefresh.Enabled = False
        Me.btnOpeningDTARefresh.Enabled = False
        Me.btnGenerate.Enabled = True
        Me.btnEditAmo.Enabled = True

        ' ReturnID is given the current financial year code and the key column "Fin_Year_Code" for
        ' both the schedule filter and the disposal filter.
        Me.cboYearFilter.ReturnID(pclsMInvTranSetupMain.sFinCurrentYearCode, "Fin_Year_Code")
        Me.cboDispYearFilter.ReturnID(pclsMInvTranSetupMain.sFinCurrentYearCode, "Fin_Year_Code")

    End Sub

    ''' <summary>
    ''' Zeroes and disables both amortisation amount boxes and unticks the manual flag while leaving
    ''' that check box enabled.
    ''' </summary>
    Private Sub clearAmortised()
        Me.txtAmoPerPeriod.Text = "0"
        Me.txtAmoPerPeriod.Enabled = False

        Me.txtAmoLastPeriod.Text = "0"
        Me.txtAmoLastPeriod.Enabled = False

        Me.chkManualAmt.Checked = False
        Me.chkManualAmt.Enabled = True
    End Sub
    ''' <summary>
    ''' Called after a successful Generate and after a dirty edit in the edit dialog.
    ''' </summary>
    Private Sub pS_invisibleTaxButton()
        Me.btnRefreshTaxRate.Visible = False

    End Sub

    ''' <summary>
    ''' Copies the unrealised profit amount, formatted, into the opening amount. Any exception is
    ''' caught here without calling gclsError.
    ''' </summary>
    Private Sub btnOpeningRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpeningRefresh.Click
        Try
            If Not pclsMInvTranSetupMain.gf_ValidateBatchProcessUserSecurities() Then Exit Sub
            Me.txtOpening.Text = FormatNumber((clsExtended.IsDBNumberNull(Me.txtUnrealProf.Text)))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the opening refresh handlers, this one routes exceptions to
    ''' gclsError.gf_ErrorHandler.
    ''' </summary>
    Private Sub btnPerPeriodRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerPeriodRefresh.Click
        Try
            If Not pclsMInvTranSetupMain.gf_ValidateBatchProcessUserSecurities() Then Exit Sub

            Call ps_PerPeriodRefresh_Click()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Per-period amount = opening / remaining useful life, rounded to a whole number. Example:
    ''' opening 1000 with 3 periods left gives 333.33, which becomes 333. With infinite useful life
    ''' the amount is "0". When iRemainUsefulLife is 0 or less, the box and blnSaveGenerateValidate
    ''' are left untouched.
    ''' </summary>
    Private Sub ps_PerPeriodRefresh_Click()
        Dim dblAmort As Double

        If Me.chkInfiniteUsefulLife.Checked = False Then

            If Me.iRemainUsefulLife > 0 Then   ' iRemainUsefulLife can be 0, which would divide by zero

                ' CDbl throws on non-numeric opening text, and the caller's Catch sends that to
                ' gf_ErrorHandler.
                dblAmort = CDbl(Me.txtOpening.Text) / Me.iRemainUsefulLife

                ' Math.Round uses banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
                dblAmort = System.Math.Round(dblAmort)

                Me.txtAmoPerPeriod.Text = FormatNumber((clsExtended.IsDBNumberNull(dblAmort)))
                blnSaveGenerateValidate = True

            End If
        Else
            Me.txtAmoPerPeriod.Text = "0"

        End If


    End Sub

    ''' <summary>
    ''' The order is security check, then a skip for infinite useful life, then per-period
    ''' validation, then useful-life/disposal validation, and only then the last-period calculation.
    ''' A False from any validator stops the refresh.
    ''' </summary>
    Private Sub btnLastPeriodRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastPeriodRefresh.Click

        Try

            If pclsMInvTranSetupMain.gf_ValidateBatchProcessUserSecurities = False Then
                Exit Sub
            End If

            If Me.chkInfiniteUsefulLife.Checked = True Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------------
            ' [0] Check for User Entry

            If pclsMInvTranSetupMain.gf_ValidateEachPeriodAmt(ErrorProvider, txtOpening, sFinCode, _
                    iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, _
                    tabAdvanceInterco, cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave, txtAmoPerPeriod, txtAmoLastPeriod, chkManualAmt, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, False, chkInfiniteUsefulLife) = False Then
                Exit Sub

            End If

            If pclsMInvTranSetupMain.gf_ValidateUsefulLifeDisp(ErrorProvider, dtDispAdjMain, dtDispSchedule, _
                iPeriodLapsed, iRemainUsefulLife, sFinCode, Me.txtRemainUsefulLife, Me.tabAdvanceInterco, _
                blnTransactionSave, Me.txtExistUsefulLife, Me.txtRevisedUsefulLife, Me.cboRevisePeriod, Me.chkInfiniteUsefulLife) = False Then
                Exit Sub
            End If

            ps_LastPeriodRefresh_Click()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The last period absorbs whatever is left of the opening balance. In manual mode it is
    ''' opening − per-period × (remaining − 1); for example, 1000 − 333 × 2 = 334. Otherwise the
    ''' per-period rows from gs_ComputeEachPeriodAmtTable are summed and subtracted from the
    ''' opening.
    ''' </summary>
    Private Sub ps_LastPeriodRefresh_Click()
        Dim dtTemp As DataTable
        Dim dblSum As Double
        Dim dblAmort As Double

        '-----------------------------------------------------------------------------------------------------
        ' [4] Compute Amortise Amount in "Last Period date" based on "blnManual" and "Latest Adjustment Amount"
        '-----------------------------------------------------------------------------------------------------
        If Me.chkInfiniteUsefulLife.Checked = False Then 'will be in Amount In Last Period "grp box"

            dblAmort = 0

            ' The manual branch trusts the typed per-period amount and does not rebuild the period
            ' table.
            If Me.chkManualAmt.Checked = True Then
                dblAmort = CDbl(Me.txtOpening.Text) - CDbl(Me.txtAmoPerPeriod.Text) * (Me.iRemainUsefulLife - 1)

            Else
                ' A zero per-period amount puts the whole opening balance into the last period.
                If clsExtended.IsDBNumberNull(Me.txtAmoPerPeriod.Text) <> 0 Then

                    dtTemp = New DataTable

                    pclsMInvTranSetupMain.gs_ComputeEachPeriodAmtTable(dtTemp, Me.iRemainUsefulLife, clsExtended.IsDBNumberNull(Me.txtOpening.Text))

                    dblSum = 0

                    ' An empty period table leaves dblSum at 0, so the last period again takes the
                    ' full opening amount.
                    If dtTemp.Rows.Count > 0 Then
                        dblSum = CDbl(dtTemp.Compute("SUM(AmortisedAmt)", ""))
                    End If

                    dblAmort = CDbl(Me.txtOpening.Text) - dblSum
                Else
                    dblAmort = CDbl(Me.txtOpening.Text)
                End If
            End If

            ' Marks the amounts as refreshed; btnGenerate_Click later clears this flag.
            Me.txtAmoLastPeriod.Text = FormatNumber((clsExtended.IsDBNumberNull(dblAmort)))
            blnSaveGenerateValidate = True
        Else

            Me.txtAmoLastPeriod.Text = "0"
        End If

    End Sub

    ''' <summary>
    ''' Copies the deferred tax amount, formatted, into the opening deferred tax; exceptions are
    ''' caught without reporting.
    ''' </summary>
    Private Sub btnOpeningDTARefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpeningDTARefresh.Click
        Try
            If Not pclsMInvTranSetupMain.gf_ValidateBatchProcessUserSecurities() Then Exit Sub

            Me.txtOpeningDeferTax.Text = FormatNumber((clsExtended.IsDBNumberNull(Me.txtDeferTax.Text)))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Generate runs the schedule validation, the useful-life/disposal validation and the each/last
    ''' period validation in that order, and any False aborts it. It then builds the schedule into
    ''' dgvAmoSchedule and dsAmortize and records the amounts just used. Afterwards it rebuilds the
    ''' useful-life table, resets the amount boxes and switches to the schedule tab.
    ''' </summary>
    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click

        Try

            If pclsMInvTranSetupMain.gf_ValidateBatchProcessUserSecurities = False Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------------
            ' [0] Check for User Entry

            If pclsMInvTranSetupMain.gf_ValidateAmortizeSchedule(sFinCode, ErrorProvider, _
                                txtOpening, tabAdvanceInterco, txtAmoPerPeriod, txtAmoLastPeriod, blnTransactionSave, False, chkInfiniteUsefulLife) Then
            Else
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------------
            ' [1] Check for User Entry

            If pclsMInvTranSetupMain.gf_ValidateUsefulLifeDisp(ErrorProvider, dtDispAdjMain, dtDispSchedule, _
                iPeriodLapsed, iRemainUsefulLife, sFinCode, Me.txtRemainUsefulLife, Me.tabAdvanceInterco, _
                        blnTransactionSave, Me.txtExistUsefulLife, Me.txtRevisedUsefulLife, Me.cboRevisePeriod, Me.chkInfiniteUsefulLife) = False Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------------
            ' [2] Check for User Entry

            If pclsMInvTranSetupMain.gf_ValidateEachLastPeriodAmt(ErrorProvider, sFinCode, False, _
                 txtOpening, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, tabAdvanceInterco, cboRevisePeriod, _
                 txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave, txtAmoPerPeriod, txtAmoLastPeriod, _
                 chkManualAmt, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, 0, btnEditAmo, blnGenerateAmortized, chkManualAmt.Checked, chkInfiniteUsefulLife) = False Then
                Exit Sub
            End If

            pclsMInvTranSetupMain.gf_GenerateAmortise(Me.txtOpening, Me.txtAmoLastPeriod, Me.txtAmoPerPeriod, iTotalUsefuleLife, Me.cboPeriod, Me.txtOpeningDeferTax, _
                Me.cboTaxRateCategory, Me.dgvAmoSchedule, dsAmortize, Me.cboYearFilter, Me.btnNextYear, Me.btnPrevYear, Me.btnFirstYear, Me.btnLastYear, Me.chkManualAmt)


            ' These two reads must come before clearAmortised below, which zeroes both boxes. CInt
            ' rounds half to even, so 332.5 is stored as 332.
            iLatestChangeEachPeriodAmt = CInt(clsExtended.IsDBNumberNull(Me.txtAmoPerPeriod.Text))

            iLatestChangeLastPeriodAmt = CInt(clsExtended.IsDBNumberNull(Me.txtAmoLastPeriod.Text))

            ' Uses the opening amount, which clearAmortised does not reset, together with the
            ' current period code and the three useful-life counters.
            pclsMInvTranSetupMain.gs_InitializeUsefulLifeTableData(pclsMInvTranSetupMain.sFinCurrentPeriodCode, dtUsefulLife, iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, clsExtended.IsDBNumberNull(Me.txtOpening.Text), Me.chkManualAmt)


            Call clearAmortised()

            Call pS_invisibleTaxButton()

            Me.tabAdvanceInterco.SelectTab("TabAmotisedSchedule")

            ' Records that a schedule now exists and clears the pending-refresh flag that the
            ' refresh handlers set.
            blnGenerateAmortized = True
            blnSaveGenerateValidate = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves all four navigation buttons, and the clicked button's caption tells
    ''' gf_NextPrevHandler which year to move to.
    ''' </summary>
    Private Sub btnFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastYear.Click, btnNextYear.Click, btnFirstYear.Click, btnPrevYear.Click
        Dim oButton As Button
        Try

            oButton = CType(sender, Button)


            ' blnNextPrevAmoSchedule is True only while the grid is being repaged, and it is reset
            ' after the call returns normally.
            blnNextPrevAmoSchedule = True

            pclsMInvTranSetupMain.gf_NextPrevHandler(oButton.Text, Me.cboYearFilter, Me.dgvAmoSchedule, dsAmortize)

            blnNextPrevAmoSchedule = False

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Works the same way for the disposal schedule. Columns are hidden again after each page
    ''' because gf_DispNextPrevHandler refills dgvDispSchedule.
    ''' </summary>
    Private Sub btnDispFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDispLastYear.Click, btnDispNextYear.Click, btnDispFirstYear.Click, btnDispPrevYear.Click
        Dim oButton As Button
        Try

            oButton = CType(sender, Button)


            blnNextPrevAmoSchedule = True

            pclsMInvTranSetupMain.gf_DispNextPrevHandler(oButton.Text, Me.cboDispYearFilter, Me.dgvDispSchedule, dtDispSchedule)

            Call gf_hideDispDGVCol()
            blnNextPrevAmoSchedule = False

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A button click always opens the dialog; callers that pass False run the edit without showing
    ''' it.
    ''' </summary>
    Private Sub btnEditAmo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAmo.Click
        Call EditAmo_ClickDetail()
    End Sub
    ''' <summary>
    ''' Collects the adjustment and disposal amounts for the selected revise period and passes them,
    ''' with the current schedule and useful-life data, to M_InvTranSetup_EditAmo. With blnShowForm
    ''' False it runs the dialog's load and save without showing it. Results are copied back
    ''' afterwards: the schedule only when non-empty, the useful-life table every time.
    ''' </summary>
    Private Sub EditAmo_ClickDetail(Optional ByRef blnShowForm As Boolean = True)
        Dim blnFullyDisposed As Boolean
        Dim oEditAmo As M_InvTranSetup_EditAmo = Nothing
        Dim dblUnrealProfAdj As Double
        Dim dblDeferAdj As Double
        Dim dblRealisedURPAmt As Double
        Dim dblDispTaxRealisedURPAmt As Double
        Dim drAdjMain() As DataRow
        Dim drDispAdjMain() As DataRow
        Dim strFullyDispd As String

        Try
            dblDeferAdj = 0
            dblUnrealProfAdj = 0
            dblDispTaxRealisedURPAmt = 0
            dblRealisedURPAmt = 0
            strFullyDispd = "No"

            With dtEditAdjMain

                If .Rows.Count > 0 Then
                    ' The filter is built from the revise period code, and only the first matching
                    ' row is used. When no row matches, both adjustments stay 0.
                    drAdjMain = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")

                    If drAdjMain.Length > 0 Then
                        dblUnrealProfAdj = clsExtended.IsDBNumberNull(drAdjMain(0)("UnrealProfAmt"))
                        dblDeferAdj = clsExtended.IsDBNumberNull(drAdjMain(0)("DeferTaxAmt"))
                    End If

                End If

            End With

            With dtDispAdjMain

                If .Rows.Count > 0 Then
                    ' Disposal data for the same period supplies the fully-disposed flag and the
                    ' realised URP amounts; each defaults to "No" or 0 when no row matches.
                    drDispAdjMain = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")

                    If drDispAdjMain.Length > 0 Then
                        strFullyDispd = clsExtended.IsDBStrNull(drDispAdjMain(0)("FullyDisp"))
                        dblRealisedURPAmt = clsExtended.IsDBNumberNull(drDispAdjMain(0)("RealisedURPAmt"))
                        dblDispTaxRealisedURPAmt = clsExtended.IsDBNumberNull(drDispAdjMain(0)("TaxRealisedURPAmt"))
                    End If

                End If

            End With

            ' Only the exact text "Yes" counts as fully disposed; any other value is treated as
            ' not disposed.
            If strFullyDispd = "Yes" Then
                blnFullyDisposed = True
            Else
                blnFullyDisposed = False
            End If

            oEditAmo = New M_InvTranSetup_EditAmo(clsExtended.IsDBNumberNull(Me.txtOpening.Text), sFinCode, dblUnrealProfAdj, iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, _
                        dsAmortize, cboRevisePeriod.Text("FiscalPeriod"), cboReviseYear.Text("FiscalYear"), _
                        cboRevisePeriod.Text("Fin_Period_Code"), cboTaxRateCategory.Text("Fin_TaxRateCode"), dblDeferAdj, dtUsefulLife, Me.chkInfiniteUsefulLife, dblRealisedURPAmt, dblDispTaxRealisedURPAmt, blnFullyDisposed)

            ' Snapshot taken before the dialog runs so that an edit with no changes can restore it
            ' below.
            Dim objDirtyBefore As Modified = mblnDirty

            With oEditAmo

                If blnShowForm = True Then
                    .ShowDialog()
                Else
                    .gs_FormLoadDetail()
                    .gs_SaveRecord()
                End If

                With .dsEditAmoAmortize

                    If .Tables.Count > 0 Then

                        With .Tables(0)

                            If .Rows.Count > 0 Then
                                ' The form's dataset is replaced by the dialog's dataset only when
                                ' its first table has rows; otherwise the existing schedule stays
                                ' in place.
                                Me.dsAmortize = oEditAmo.dsEditAmoAmortize

                                pclsMInvTranSetupMain.gf_InsertAmortiseData(Me.dgvAmoSchedule, Me.dsAmortize, pclsMInvTranSetupMain.sFinCurrentYearCode)

                            End If

                        End With

                    End If

                End With

                ' Replaced unconditionally, whether or not anything was edited.
                dtUsefulLife = .dtEditUsefulLife

                ' When nothing was edited, mblnDirty goes back to its state before the edit
                ' form opened, since refilling the schedule grid above marks it modified.
                If .blnDirty = True Then
                    ' A dirty edit takes over the dialog's latest per-period and last-period
                    ' amounts and sets the same flags and tab that Generate sets.
                    Me.iLatestChangeEachPeriodAmt = .iLatestEditChangeEachPeriodAmt
                    Me.iLatestChangeLastPeriodAmt = .iLatestEditChangeLastPeriodAmt
                    mblnDirty = Modified.Yes

                    blnSaveGenerateValidate = False
                    blnGenerateAmortized = True
                    Me.tabAdvanceInterco.SelectTab("TabAmotisedSchedule")
                    Call pS_invisibleTaxButton()
                Else
                    mblnDirty = objDirtyBefore

                End If

                ' Close is followed by Dispose in Finally, so the dialog is released even when an
                ' exception interrupts the copy-back.
                .Close()

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            If oEditAmo IsNot Nothing Then oEditAmo.Dispose()
        End Try

    End Sub
End Class
