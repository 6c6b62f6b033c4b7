' Moves through the records listed in the summary grid and recalculates the dividend amounts shown
' on the form. On a down-navigation request, gf_NavigateRecord decides from the dirty flag whether
' to save first. A Yes result runs a security check, three validation passes and the save,
' rebuilds the form, then advances. Any other result advances at once. NavigateUp and NavigateDown
' take the record code from the first cell of the neighbouring grid row and load it before moving
' iCurRow. The compute routines multiply amounts read from text boxes by rates, round them and
' write the results back, so the later routines depend on fields that earlier ones filled.
Imports FMergeControl
Imports ValsaNo.GlobalModule
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports RalviRel
Imports DrateTix

Partial Public Class M_InterCoDiv_Main
    Inherits bsForm

#Region "Button Events"

    ''' <summary>
    ''' The save path runs only while every check passes, so a failed validation leaves the form and
    ''' position unchanged with no navigation. A failed save still resets the cursor and the loading
    ''' circle but does not advance.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        Dim obj As clsMInterCoDivMain
        Dim t As System.Threading.Thread
        obj = Me.pclsMInterCoDivMain
        Select Case gf_NavigateRecord(Me.mblnDirty)

            Case MsgBoxResult.Yes

                If obj.gf_ValidateUserSecurities(True) Then
                    If obj.gf_Validate(ErrorProvider, cboEntity, cboInvestingCo, cboDeclarePeriod, Me.tabInterCoDiv, cboAccDiv,
                                       cboPercentageOfShareholding, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate,
                                       cboAccAmtOwing, cboAccOtherPayable, chkAmtOwing, chkOtherPayable, txtAmtOwing, txtOtherPayable) Then


                        If obj.gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboGroup, txtAggregateCode2, cboEntity,
                                       cboDeclarePeriod, cboAggregate, Me.tabInterCoDiv, cboAccAmtOwingBy,
                                       txtAmtOwningBy, chkInvCoCurRate, txtInvCoCurRate, blnNeedGenerate, btnGenrate,
                                       chkDivPayment, cboDivPaymentPeriod, cboCFExtraDivPayIntEntHeader,
                                       cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCITranx,
                                       cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecInvEntTranx, chkCFExtraDivPayInvEntExRate,
                                       txtCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCIExRate,
                                       chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntExRate) Then

                            If obj.gf_Validate(chkDivPayment, cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCITranx, cboCFExtraDivRecInvEntTranx) Then

                                Me.Cursor = Cursors.WaitCursor
                                t = Nothing
                                ' BackgroundProcessBar runs on its own thread while the save below
                                ' runs on this thread. Because IsBackground is True, that thread
                                ' cannot keep the process alive on exit.
                                t = New Threading.Thread(AddressOf BackgroundProcessBar)
                                t.Priority = Threading.ThreadPriority.Highest
                                t.IsBackground = True
                                t.Start()

                                If obj.gf_SaveRecord(sFinCode, Me.Name, txtCode, txtDesc, cboEntity, cboInvestingCo, cboGroup, cboDeclarePeriod, txtAggregateCode2, cboAggregate, cboPercentageOfShareholding,
                                                    chkDivPayment, cboDivPaymentPeriod, cboAccDiv, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, txtAmtOwing, chkAmtOwing, txtTotalAmtOwing,
                                                    cboAccOtherPayable, txtOtherPayable, chkOtherPayable, txtTotalOtherPayable, cboAccAmtOwingBy, txtAmtOwningBy, txtInvCoCurRate, chkInvCoCurRate,
                                                    txtTotalAmtOwningBy, txtRemarks, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, _
                                                    cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx, txtCFExtraDivPayInvEntAmt, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntLocalAmt, _
                                                    cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx, txtCFExtraDivPayNCIAmt, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCILocalAmt, _
                                                    cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx, txtCFExtraDivRecInvEntAmt, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntLocalAmt, chkCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate, chkCFExtraDivRecInvEntExRate) Then

                                    ' blnLoadForm stays True for the whole clear-and-reinitialise
                                    ' block and is set back to False after the tabs are rebuilt.
                                    blnLoadForm = True
                                    obj.gf_ClearForm(Me)
                                    ClearForm()

                                    obj.gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, _
                                                         cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
                                    obj.gf_IntializeForm(cboAccDiv, cboAccDivIncome, cboAccNCI, cboAccAmtOwing, _
                                                       cboAccOtherPayable, cboAccAmtOwingBy, cboCFExtraDivPayAccOne, _
                                                       cboCFExtraDivPayAccTwo, cboCFExtraDivRecAccOne)
                                    obj.gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
                                    obj.gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
                                    clearTabControlData()

                                    blnLoadForm = False
                                    tabInterCoDiv.SelectTab("TabPropDiv")
                                    tabInfomation.SelectTab("tabpDetails")
                                    txtCode.Focus()
                                    ' The freshly rebuilt form is marked clean before advancing.
                                    ' NavigateDown then sets iDeleteDirty to 1 again once a record
                                    ' loads.
                                    iDeleteDirty = 0
                                    mblnDirty = Modified.NotModified

                                    ' Advances from iCurRow as it stands after the rebuild, so the
                                    ' move is one row past the record that was just saved.
                                    NavigateDown()
                                End If
                                ' This reset runs whether or not the save succeeded. The DoEvents
                                ' calls let the cursor change and the stopped loading circle
                                ' repaint before the handler returns.
                                Me.Cursor = Cursors.Default
                                Application.DoEvents()
                                SplashFrom.LoadingCircle1.Active = False
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If

            ' Any result other than Yes advances without saving.
            Case Else
                NavigateDown()
        End Select
        obj = Nothing

    End Sub

    Private Sub NavigateUp()
        Try
            ' Nothing happens on the first row. The position changes only after the load succeeds,
            ' and errors are reported, so a failed load leaves iCurRow where it was.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows.Item(iCurRow - 1).Cells(0).Value
                RetrieveFormData()
                iDeleteDirty = 1
                mblnDirty = Modified.NotModified
                iCurRow = iCurRow - 1
            End If
        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try

            ' The last grid row has index Count - 1, so nothing happens there. With 5 rows,
            ' iCurRow 3 moves to 4, and at 4 it stays put.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows.Item(iCurRow + 1).Cells(0).Value
                RetrieveFormData()
                iDeleteDirty = 1
                mblnDirty = Modified.NotModified
                iCurRow = iCurRow + 1
            End If
        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex)
        End Try
    End Sub

#End Region

#Region "UDF"

    ''' <summary>
    ''' Fills the amount owing and other payable from the total proportional dividend unless their
    ''' override boxes are checked. It then converts both to local totals with their own rates and
    ''' flags that generation is needed again.
    ''' </summary>
    Private Sub ps_ComputeDivAmt()
        Dim dAmount As Double = 0
        Dim dPercentage As Double = 0
        Dim dLocalVal As Double = 0

        If chkAmtOwing.Checked = False Then
            dAmount = IsDBNumberNull(txtTotalPropDiv.Text)
            dPercentage = 1 - IsDBNumberNull(cboPercentageOfShareholding.Text) / 100
            ' Without a manual override, the amount owing is the held share: the box holds the
            ' non-controlling interest, so a total of 1,000 at 20% gives 1,000 × 0.80 = 800. A
            ' checked box keeps the typed amount.
            dLocalVal = Math.Round(dAmount * dPercentage)
            txtAmtOwing.Text = FormatNumber(dLocalVal)
        End If

        ' The local total always uses the amount currently in the box, whether computed or typed.
        ' For example, 800 at rate 1.35 gives 1,080. Math.Round with no digits rounds to a whole
        ' number and sends exact halves to the even neighbour.
        dAmount = IsDBNumberNull(txtAmtOwing.Text)
        dPercentage = IsDBNumberNull(txtInvEntCurRate.Text)
        dLocalVal = Math.Round(dAmount * dPercentage)
        txtTotalAmtOwing.Text = FormatNumber(dLocalVal)

        If chkOtherPayable.Checked = False Then
            dAmount = IsDBNumberNull(txtTotalPropDiv.Text)
            ' Without a manual override, the other payable is the non-controlling share: 1,000 at
            ' 20% gives 200. Together with the amount owing it adds back to the total, up to rounding.
            dPercentage = IsDBNumberNull(cboPercentageOfShareholding.Text) / 100
            dLocalVal = Math.Round(dAmount * dPercentage)
            txtOtherPayable.Text = FormatNumber(dLocalVal)
        End If

        ' Uses the NCI rate rather than the investing-entity rate. For example, 200 at rate 1.35
        ' gives 270.
        dAmount = IsDBNumberNull(txtOtherPayable.Text)
        dPercentage = IsDBNumberNull(txtNCICurRate.Text)
        dLocalVal = Math.Round(dAmount * dPercentage)
        txtTotalOtherPayable.Text = FormatNumber(dLocalVal)

        ' This flag is passed with btnGenrate into the second validation pass, so the save
        ' validation can see that amounts changed since the last generation.
        blnNeedGenerate = True
    End Sub

    ''' <summary>
    ''' Builds the cash-flow payment lines from the amounts ps_ComputeDivAmt placed in txtAmtOwing
    ''' and txtOtherPayable, so it gives stale results if run before that routine. Payments are
    ''' negated: 800 owing becomes -800, and at rate 1.35 this gives a local amount of -1,080. When
    ''' chkDivPayment is unchecked, both lines are zero.
    ''' </summary>
    Private Sub ps_ComputeTab6DivPay()
        Dim dAmount As Double = 0
        Dim dPercentage As Double = 0
        Dim dLocalVal As Double = 0

        If chkDivPayment.Checked = True Then
            dAmount = IsDBNumberNull(txtAmtOwing.Text) * (-1)
        Else
            dAmount = 0
        End If
        txtCFExtraDivPayInvEntAmt.Text = FormatNumber(dAmount)

        ' The amount is parsed back from the formatted text just written, so the local figure uses
        ' exactly what the box displays.
        dAmount = IsDBNumberNull(txtCFExtraDivPayInvEntAmt.Text)
        dPercentage = IsDBNumberNull(txtCFExtraDivPayInvEntExRate.Text)
        dLocalVal = Math.Round(dAmount * dPercentage)
        txtCFExtraDivPayInvEntLocalAmt.Text = FormatNumber(dLocalVal)

        If chkDivPayment.Checked = True Then
            dAmount = IsDBNumberNull(txtOtherPayable.Text) * (-1)
        Else
            dAmount = 0
        End If
        txtCFExtraDivPayNCIAmt.Text = FormatNumber(dAmount)

        ' Same conversion for the NCI payment line, using its own rate box. For example, -200 at
        ' rate 1.35 gives -270.
        dAmount = IsDBNumberNull(txtCFExtraDivPayNCIAmt.Text)
        dPercentage = IsDBNumberNull(txtCFExtraDivPayNCIExRate.Text)
        dLocalVal = Math.Round(dAmount * dPercentage)
        txtCFExtraDivPayNCILocalAmt.Text = FormatNumber(dLocalVal)

    End Sub

    ''' <summary>
    ''' Converts the amount owing by the investing company to local currency. For example, 500 at
    ''' rate 2 gives 1,000.
    ''' </summary>
    Private Sub ps_ComputeDivRec()
        Dim dAmount As Double = 0
        Dim dPercentage As Double = 0
        Dim dLocalVal As Double = 0

        dAmount = IsDBNumberNull(txtAmtOwningBy.Text)
        dPercentage = IsDBNumberNull(txtInvCoCurRate.Text)
        dLocalVal = Math.Round(dAmount * dPercentage)
        txtTotalAmtOwningBy.Text = FormatNumber(dLocalVal)
    End Sub

    ''' <summary>
    ''' Unlike the payment lines, the receipt keeps the sign of txtAmtOwningBy. For example, 500 at
    ''' rate 2 gives 1,000, and an unchecked chkDivPayment gives zero.
    ''' </summary>
    Private Sub ps_ComputeTab7DivRec()
        Dim dAmount As Double = 0
        Dim dPercentage As Double = 0
        Dim dLocalVal As Double = 0

        If chkDivPayment.Checked = True Then
            dAmount = IsDBNumberNull(txtAmtOwningBy.Text)
        Else
            dAmount = 0
        End If
        txtCFExtraDivRecInvEntAmt.Text = FormatNumber(dAmount)

        dAmount = IsDBNumberNull(txtCFExtraDivRecInvEntAmt.Text)
        dPercentage = IsDBNumberNull(txtCFExtraDivRecInvEntExRate.Text)
        dLocalVal = Math.Round(dAmount * dPercentage)
        txtCFExtraDivRecInvEntLocalAmt.Text = FormatNumber(dLocalVal)


    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Any edit to these fields marks the record dirty, which gf_NavigateRecord reads on the next
    ''' down-navigation. Stale validation markers are cleared at the same time.
    ''' </summary>
    Private Sub MainDataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                    Handles txtRemarks.TextChanged, cboGroup.TextChanged, txtDesc.TextChanged, txtCode.TextChanged, txtAggregateCode2.TextChanged
        mblnDirty = Modified.Modified
        ErrorProvider.Clear()
    End Sub

#End Region

End Class
