' Handles the result side of the goodwill exchange reserve form: printing a saved record,
' resetting to a blank record, recomputing goodwill totals when inputs change, generating journal
' entries into the result grid, and stepping through the records in the summary grid. These steps
' share state through the record code sFinGoodwillExchangeCode, the unsaved flag mblnDirty, the
' recalculation flag blnRecal and the row pointer iCurRow. Loading and generation both end by
' calling gf_CalTotalGoodwill, so the totals reflect the fields just filled. Navigation moves
' iCurRow only after a load succeeds.
Imports FMergeBusiness

Partial Public Class Trx_GoodwillExchangeReserve
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Used in ImgbtnGenerate_Click to set up the result grid for the chosen entity before journal
    ''' lines are generated.
    ''' </summary>
    Private pclsWProcessOBTB As FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Index of the summary grid row whose record is loaded. NavigateUp and NavigateDown keep it
    ''' between 0 and the last row index and change it only after a successful load.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Passed to journal generation in ImgbtnGenerate_Click and then shown, formatted, in
    ''' txtGoodwillResult.
    ''' </summary>
    Private numGoodwillForexAmt As Double

    Friend WithEvents TabResult As System.Windows.Forms.TabPage
    Friend WithEvents chkAcqCompute As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcqBalance As System.Windows.Forms.CheckBox
    Friend WithEvents txtAcqCompute As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents chkDisCompute As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisBalance As System.Windows.Forms.CheckBox
    Friend WithEvents txtDispCompute As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPreviousGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalDispBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalAcqBalance As DrateTix.FMerge_NumberBox

    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Try
            'Check permission
            If clsData.gf_ValidateViewOnlyForm("GoodwillMonthly", clsData.UserGroupId) = False Then
                Exit Sub
            End If

            'Create report document
            If sFinGoodwillExchangeCode = "" Then
                fMdiForm.ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidViewReport"))
                Exit Sub
            End If
            ' Unsaved edits block the report with the same message, so only a saved, unchanged
            ' record is printed.
            If mblnDirty = clsData.Modified.True Then
                fMdiForm.ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidViewReport"))
                Exit Sub
            End If
            Dim objRT As FMergeBusiness.clsTrxGoodwillExchangeReserve
            objRT = pclsTrxGoodwillExchangeReserveas
            ' The report is built only when entity, group and period pass validation, with a new
            ' report container passed for the output.
            If objRT.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboGroup, cboPeriod) Then
                With objRT
                    .gf_ProcessReport(fMdiForm, New MelbeTor.Rpt_Container(), cboEntity, cboGroup, cboPeriod)
                End With
            End If
            objRT = Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tabInfomation.Click
        Dim sTemp As String = ""
        ' Index 0 resets the form to a blank record: it clears and re-initializes the lookups and
        ' grids, then defaults the period and sets the date to that period's end date.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxGoodwillExchangeReserveas
                .gf_ClearForm(Me)
                sFinGoodwillExchangeCode = ""
                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboPeriod, lblPeriod, cboGoodwill, dgAcquisition, dgDisposal, dgResult, dgCalculate)
                ClearForm()
                ' sTemp starts empty; after this call it is converted by IsDBNumberNothing and
                ' used to choose the default period.
                .gf_RetrieveRecord(sTemp)
                cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(sTemp), "Fin_Period_Code")
                dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
            End With

            ' Flags are reset after the controls are refilled, since any text change raised during
            ' the reset sets mblnDirty and blnRecal through textBox_TextChanged.
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.False
            blnRecal = False
            iDeleteDirty = 0
        Else
            ' Any other tab only moves focus to the entity and clears the flags, without
            ' reloading.
            cboEntity.Focus()
            mblnDirty = clsData.Modified.False
            blnRecal = False
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Dim sTemp As String = ""
        fMdiForm.ErrorProvider.Clear()
        ' When iClickTime is 1, handling stops after the errors are cleared.
        If iClickTime = 1 Then Exit Sub
        If tabInfomation.Focused Then
            Dim objRT As FMergeBusiness.clsTrxGoodwillExchangeReserve
            objRT = pclsTrxGoodwillExchangeReserveas
            ' The user is asked about unsaved changes. Yes saves through the save-and-new handler.
            ' Any other answer discards the changes and resets to a blank record, the same way
            ' TabInfomation_Click does.
            Select Case clsData.gf_CloseForm(mblnDirty)
                Case Windows.Forms.DialogResult.Yes
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Case Else
                    With objRT
                        .gf_ClearForm(Me)
                        sFinGoodwillExchangeCode = ""
                        .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboPeriod, lblPeriod, cboGoodwill, dgAcquisition, dgDisposal, dgResult, dgCalculate)
                        ClearForm()
                        .gf_RetrieveRecord(sTemp)
                    End With
                    cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(sTemp), "Fin_Period_Code")
                    dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                    mblnDirty = clsData.Modified.False
                    blnRecal = False
                    iDeleteDirty = 0
            End Select
            objRT = Nothing
        End If
    End Sub


    Private Sub textBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtRemarks.TextChanged, txtOpening.TextChanged, txtGoodwillWrittenOff.TextChanged, txtGoodwillAmortised.TextChanged, numPreviousClosingRate.TextChanged, numCurrentClosingRate.TextChanged
        fMdiForm.ErrorProvider.Clear()
        ' Any edit to these inputs marks the record unsaved and in need of recalculation, then
        ' refreshes the totals at once.
        mblnDirty = clsData.Modified.True
        blnRecal = True
        Call gf_CalTotalGoodwill()
    End Sub

    ''' <summary>
    ''' Recomputes goodwill before compute and total goodwill from the text boxes, reading blank or
    ''' null text through IsDBNumberNull.
    ''' </summary>
    Private Sub gf_CalTotalGoodwill()
        Dim numTemp As Double
        numTemp = 0
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtPreviousGoodwill.Text)
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtOpening.Text)

        ' Before compute is previous + opening + disposal compute, plus amortised and written-off
        ' only when their check boxes are ticked.
        txtGoodwillBeforeCompute.Text = numTemp + clsExtended.IsDBNumberNull(txtDispCompute.Text)
        If chkAmortised.Checked Then txtGoodwillBeforeCompute.Text = clsExtended.IsDBNumberNull(txtGoodwillBeforeCompute.Text) + clsExtended.IsDBNumberNull(txtGoodwillAmortised.Text)
        If chkWrittenOff.Checked Then txtGoodwillBeforeCompute.Text = clsExtended.IsDBNumberNull(txtGoodwillBeforeCompute.Text) + clsExtended.IsDBNumberNull(txtGoodwillWrittenOff.Text)
        ' The running total adds amortised and written-off whatever the check boxes say, and does
        ' not include the disposal compute amount.
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtGoodwillAmortised.Text)
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtGoodwillWrittenOff.Text)

        ' The acquisition and disposal balances are copied, formatted, into their total boxes and
        ' then read back from that text for the sum.
        txtTotalAcqBalance.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtAcqBalance.Text))
        txtTotalDispBalance.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtDispBalance.Text))
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtTotalAcqBalance.Text)
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtTotalDispBalance.Text)
        ' Example: previous 100, opening 50, disposal compute 10, amortised -20 ticked and
        ' written-off -5 unticked give before compute 140. With acquisition balance 30, disposal
        ' balance 0 and result 8, the total is 100+50-20-5+30+0+8 = 163.
        numTemp = numTemp + clsExtended.IsDBNumberNull(txtGoodwillResult.Text)

        ' The total is assigned as a raw number and then formatted. Before compute is formatted
        ' last because the earlier steps read it back as a number.
        txtTotalGoodwill.Text = numTemp
        txtTotalGoodwill.Text = clsExtended.FormatNumber(txtTotalGoodwill.Text)
        txtGoodwillBeforeCompute.Text = clsExtended.FormatNumber(txtGoodwillBeforeCompute.Text)
    End Sub

    ''' <summary>
    ''' Loads the record named by sFinGoodwillExchangeCode into every control. Returns False if the
    ''' load reports failure or any exception occurs; the navigation callers then restore the
    ''' previous code.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            RetrieveFormData = True
            With pclsTrxGoodwillExchangeReserveas
                If .gf_RetrieveRecord(sFinGoodwillExchangeCode, dgvSummary, cboEntity, cboGroup, cboPeriod, lblPeriod, cboGoodwill, dgAcquisition, dgDisposal, dgResult, txtDescription, dtpDate, txtGoodwillResult, numCurrentClosingRate, txtGoodwillWrittenOff, txtGoodwillAmortised, txtOpening, chkWrittenOff, chkAmortised, txtRemarks, txtAcqBalance, txtAcqCompute, txtAcqDebit, txtAcqCredit, chkAcqBalance, chkAcqCompute, chkDisBalance, chkDisCompute, txtDispBalance, txtDispCompute, txtDispDebit, txtDispCredit, numPreviousClosingRate, txtPreviousGoodwill, txtTotalGoodwill, dgCalculate) = False Then
                    Return False
                End If
                ' Totals are recomputed after the load because it fills the inputs they read. The
                ' calculation grid is then rebuilt from the loaded goodwill, rates and
                ' acquisitions.
                gf_CalTotalGoodwill()
                .gf_IntializeForm(dgCalculate, cboGoodwill, numCurrentClosingRate, numPreviousClosingRate, dgAcquisition, txtGoodwillBeforeCompute)
                ' The calculation grid is never left without a row.
                If dgCalculate.Rows.Count = 0 Then
                    dgCalculate.Rows.Add()
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub ImgbtnGenerate_Click(ByVal sender As Object) Handles ImgbtnGenerate.Click
        'Check Permission

        fMdiForm.ErrorProvider.Clear()
        ' Generation stops silently unless the user may run batch processes and the acquisition
        ' and disposal grids pass validation.
        If Not pclsTrxGoodwillExchangeReserveas.gf_ValidateBatchProcessUserSecurities Then Exit Sub

        'Validate
        With pclsTrxGoodwillExchangeReserveas
            If .gf_Validate(dgAcquisition, dgDisposal, TabDetails) = False Then Exit Sub
        End With

        ' A lookup and two text boxes are created here only to be passed to initialization and
        ' journal generation; they are not placed on the form.
        Dim objGoodwill As New DrateTix.FMerge_LookUp, _
        objCreditAdjust As New DrateTix.FMerge_TextBox, _
        objDebitAdjust As New DrateTix.FMerge_TextBox

        'Set Previous Closing Rate
        If pclsWGoodwill.gf_MinYear(cboPeriod) Then numPreviousClosingRate.Text = numCurrentClosingRate.Text

        'Generate Journal Entries
        With pclsTrxGoodwillExchangeReserveas
            If .gf_Validate(fMdiForm.ErrorProvider, cboGoodwill) = False Then Exit Sub
            .gf_IntializeForm(objGoodwill)
        End With
        ' Generation marks the record unsaved and clears blnRecal, as the figures are recomputed
        ' in the steps below.
        mblnDirty = clsData.Modified.True : blnRecal = False

        ' The result grid is set up for the entity before the journal lines are written into it.
        With pclsWProcessOBTB
            .gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
        End With
        With pclsWGoodwill
            .gf_Generate_Journal(dgResult, cboGoodwill, objGoodwill, numCurrentClosingRate, numPreviousClosingRate, dgAcquisition, txtGoodwillBeforeCompute, objCreditAdjust, objDebitAdjust, numGoodwillForexAmt)
        End With
        ' The result is displayed before gf_CalTotalGoodwill runs, so the new amount is counted in
        ' the total goodwill.
        txtGoodwillResult.Text = clsExtended.FormatNumber(numGoodwillForexAmt)
        With pclsTrxGoodwillExchangeReserveas
            .gf_IntializeForm(dgCalculate, cboGoodwill, numCurrentClosingRate, numPreviousClosingRate, dgAcquisition, txtGoodwillBeforeCompute)
        End With
        gf_CalTotalGoodwill()

        If dgResult.Rows.Count = 0 Then
            dgResult.Rows.Add()
        End If
        If dgCalculate.Rows.Count = 0 Then
            dgCalculate.Rows.Add()
        End If
        With dgResult
            ' The forex debit, forex credit and rate columns are hidden in the result view before
            ' the result tab is shown.
            .Columns("Forex_Debit").Visible = False
            .Columns("Forex_Credit").Visible = False
            .Columns("Rate").Visible = False
        End With

        TabDetails.SelectTab("TabResult")
    End Sub


    ''' <summary>
    ''' Moves to the previous summary row. The code is switched first because RetrieveFormData loads
    ''' by it, and it is restored if the load fails so the code stays in step with iCurRow.
    ''' Exceptions are swallowed, leaving the position unchanged.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Dim sPrevCode As String = Me.sFinGoodwillExchangeCode
                Me.sFinGoodwillExchangeCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                If RetrieveFormData() = False Then
                    Me.sFinGoodwillExchangeCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.False
                blnRecal = False
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like NavigateUp but moves toward the last summary row, and does nothing when already
    ''' on it.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sPrevCode As String = Me.sFinGoodwillExchangeCode
                Me.sFinGoodwillExchangeCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                If RetrieveFormData() = False Then
                    Me.sFinGoodwillExchangeCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.False
                blnRecal = False
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
