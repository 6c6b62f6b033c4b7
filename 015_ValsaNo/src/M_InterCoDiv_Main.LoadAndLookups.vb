' Drives the inter-company dividend form's startup and its lookup pickers: the entity, investing
' company, declare period, dividend payment period and shareholding selections. Load sets up every
' lookup and then clears the form. Only after that is blnLoadForm set to False, and from then on
' the TextChanged handlers react to edits. Each handler first clears errors and marks the form
' modified. It then refreshes the dependent rate, currency and party fields through
' ps_EntityPeriod or ps_InvCoPeriod, and finally triggers the dividend computations.
Imports FMergeBusiness
Imports DrateTix
Imports FMergeControl
Partial Public Class M_InterCoDiv_Main
    Inherits bsForm

    ''' <summary>
    ''' Currency code and description boxes for the extra-dividend payment and receipt rates.
    ''' cboDivPaymentPeriod_TextChanged passes them to gf_InitializeDivPayRate.
    ''' </summary>
    Public WithEvents txtCFExtraDivPayInvEntCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCFExtraDivPayNCICurCode As DrateTix.FMerge_TextBox
    Public WithEvents txtCFExtraDivRecInvEntCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCFExtraDivRecInvEntCurCode As DrateTix.FMerge_TextBox
    Public WithEvents txtCFExtraDivPayNCICurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCFExtraDivPayInvEntCurCode As DrateTix.FMerge_TextBox

#Region " Form Event "
    ''' <summary>
    ''' Adds one row to each cash-flow transfer grid when the form closes. Any exception raised
    ''' there is swallowed, so closing always completes.
    ''' </summary>
    Private Sub M_InterCoDiv_Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            dgvCFTrfEntity.Rows.Add()
            dgvCFTrfGroup.Rows.Add()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Startup order matters: lookups are initialised first, then the form and tabs are cleared,
    ''' then change handling is switched on, and the permission check runs last.
    ''' </summary>
    Private Sub M_InterCoDiv_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMInterCoDivMain
            .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
            .gf_IntializeForm(cboAccDiv, cboAccDivIncome, cboAccNCI, cboAccAmtOwing, cboAccOtherPayable, cboAccAmtOwingBy, cboCFExtraDivPayAccOne, cboCFExtraDivPayAccTwo, cboCFExtraDivRecAccOne)
            .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
            .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
        End With

        ' With a "Year" transaction type the declare-year picker is hidden, since the declare
        ' period lookup then already lists financial years.
        If pclsMInterCoDivMain.pgCashFlowTransactionYearType = "Year" Then
            lblDeclareYear.Visible = False : cboDeclareYear.Visible = False
        End If

        If pclsMInterCoDivMain.pgDivPayCashFlowTransactionYearType = "Year" Then
            lblDivPaymentYear.Visible = False : cboDivPaymentYear.Visible = False
        End If

        blnIsOpeningYear = pclsCommonUseCode.gf_checkOpeningYear

        ' The clears run before blnLoadForm is set to False, so the TextChanged handlers still
        ' exit early during clearing.
        ClearForm()
        clearTabControlData()

        ' Each TextChanged handler below skips its work while blnLoadForm is True, so from here on
        ' edits trigger the period, rate and computation refreshes.
        blnLoadForm = False
        ' Clearing can raise TextChanged, and those handlers mark the form modified before
        ' checking blnLoadForm, so the flag is reset afterwards.
        mblnDirty = clsData.Modified.No
        Dim strFormName As String = "InterCoDiv"

        ' A user group without view rights for "InterCoDiv" gets the form closed straight after
        ' loading.
        If clsData.gf_ValidateAllowViewForm(strFormName, clsData.UserGroupId, False) = False Then
            Me.Close()
        End If

    End Sub
#End Region

#Region " cbo Key Entity "
    ''' <summary>
    ''' One handler serves six entity-style lookups: it hides the code columns and shows only the
    ''' description, headed "Entity".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding, cboAggregate.DataCompleteBinding, cboInvestingCo.DataCompleteBinding, cboDivPayRecInvCo.DataCompleteBinding, cboPayingParty.DataCompleteBinding, cboReceivingParty.DataCompleteBinding
        Dim loLookUpDGV As DrateTix.FMerge_LookUpDGV = sender
        With loLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ErrorProvider.Clear()
        ' The form is marked modified even while loading, because this line runs before the
        ' blnLoadForm check.
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then Exit Sub

        If cboEntity.Text.Trim <> "" Then
            ' The aggregate lookup follows the chosen entity through its Fin_Entity_Main_Code, and
            ' a blank entity blanks the aggregate.
            cboAggregate.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
        Else
            cboAggregate.Text = ""
        End If

        ps_EntityPeriod()

        ps_ComputeDivAmt()
    End Sub

#End Region

#Region " Entity Info "
    ''' <summary>
    ''' Three cases apply. With an entity and a period, shareholding is enabled and the rates are
    ''' fetched. With an entity but no period, the shareholding and rate fields are reset while the
    ''' paying party is kept. With no entity, the same fields are reset and the paying party is
    ''' cleared too. Rates reset to "0" rather than to empty text.
    ''' </summary>
    Private Sub ps_EntityPeriod()
        If cboEntity.Text.Trim <> "" Then

            cboPayingParty.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")

            If cboDeclarePeriod.Text.Trim <> "" Then
                pclsMInterCoDivMain.gf_IntializeForm(cboPercentageOfShareholding, cboEntity)
                cboPercentageOfShareholding.Enabled = True
                ' The declare period is passed to ReturnID with its current text and ReturnValue
                ' before gf_InitializeDivRate reads cboDeclarePeriod.
                cboDeclarePeriod.ReturnID(cboDeclarePeriod.Text, cboDeclarePeriod.ReturnValue)
                pclsMInterCoDivMain.gf_InitializeDivRate(cboEntity, txtExRate, txtExRateCode, txtExRateDesc, cboDeclarePeriod, cboAccDiv, txtInvEntCurRate, txtInvEntCurCode, txtInvEntCurDesc, txtNCICurRate, txtNCICurCode, txtNCICurDesc)
            Else
                cboPercentageOfShareholding.Text = ""
                cboPercentageOfShareholding.Enabled = False
                txtExRateCode.Text = ""
                txtExRateDesc.Text = ""
                txtExRate.Text = "0"
                txtInvEntCurCode.Text = "" : txtInvEntCurDesc.Text = ""
                txtInvEntCurRate.Text = "0"
                txtNCICurCode.Text = "" : txtNCICurDesc.Text = ""
                txtNCICurRate.Text = "0"
            End If
        Else
            cboPercentageOfShareholding.Text = ""
            cboPercentageOfShareholding.Enabled = False
            txtExRateCode.Text = ""
            txtExRateDesc.Text = ""
            txtExRate.Text = "0"
            txtInvEntCurCode.Text = "" : txtInvEntCurDesc.Text = ""
            txtInvEntCurRate.Text = "0"
            txtNCICurCode.Text = "" : txtNCICurDesc.Text = ""
            txtNCICurRate.Text = "0"
            cboPayingParty.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The same pattern as the entity handler, applied to the receiving side: refresh the investing
    ''' company fields, then compute the dividend received.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then Exit Sub

        ps_InvCoPeriod()

        ps_ComputeDivRec()
    End Sub

    ''' <summary>
    ''' The investing company feeds both cboDivPayRecInvCo and cboReceivingParty. When
    ''' chkInvCoCurRate is checked, the rate box keeps its manually entered value and only the code
    ''' and description change.
    ''' </summary>
    Private Sub ps_InvCoPeriod()
        If cboInvestingCo.Text.Trim <> "" Then
            cboDivPayRecInvCo.ReturnID(cboInvestingCo.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            cboReceivingParty.ReturnID(cboInvestingCo.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            If cboDeclarePeriod.Text.Trim <> "" Then
                If chkInvCoCurRate.Checked = False Then
                    ' The investing company's "Average" currency rate for the declare period is
                    ' fetched only when the rate is not being entered manually.
                    clsExtended.gf_RetrieveCurrency(cboInvestingCo, txtInvCoCurRate, txtInvCoCurCode, txtInvCoCurDesc, cboDeclarePeriod, "Average")
                End If
            Else
                txtInvCoCurCode.Text = "" : txtInvCoCurDesc.Text = ""

                If chkInvCoCurRate.Checked = False Then txtInvCoCurRate.Text = "0"
            End If
        Else
            cboDivPayRecInvCo.Text = ""
            txtInvCoCurCode.Text = "" : txtInvCoCurDesc.Text = ""
            If chkInvCoCurRate.Checked = False Then txtInvCoCurRate.Text = "0"
            cboReceivingParty.Text = ""
        End If
    End Sub
#End Region

#Region " cbo Group "

    ''' <summary>
    ''' Hides the code column and heads the description column "Group".
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region " cbo Declare Period "
    ''' <summary>
    ''' Column layout depends on pgCashFlowTransactionYearType. "Year" shows FiscalYear, "Quarter"
    ''' renames Fin_Quater_Code, and any other value shows FiscalPeriod and hides RowNo.
    ''' </summary>
    Private Sub cboDeclarePeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDeclarePeriod.DataCompleteBinding
        Dim loLookUp As DrateTix.FMerge_LookUpDGV = sender
        With loLookUp.dgvLookUp
            If pclsMInterCoDivMain.pgCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year" : .Columns("FiscalYear").Width = 105
            ElseIf pclsMInterCoDivMain.pgCashFlowTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period" : .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses the same layout rules as the declare period lookup, but driven by
    ''' pgDivPayCashFlowTransactionYearType.
    ''' </summary>
    Private Sub cboDivPaymentPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDivPaymentPeriod.DataCompleteBinding
        Dim loLookUp As DrateTix.FMerge_LookUpDGV = sender
        With loLookUp.dgvLookUp
            If pclsMInterCoDivMain.pgDivPayCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year" : .Columns("FiscalYear").Width = 105
            ElseIf pclsMInterCoDivMain.pgDivPayCashFlowTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period" : .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ''' <summary>
    ''' A new declare period affects both sides, so both the entity and investing company refreshes
    ''' run before the two dividend computations.
    ''' </summary>
    Private Sub cboDeclarePeriod_TextChanged(sender As Object, e As EventArgs) Handles cboDeclarePeriod.TextChanged
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then Exit Sub

        ps_EntityPeriod()
        ps_InvCoPeriod()
        ps_ComputeDivAmt()
        ps_ComputeDivRec()

    End Sub

    Private Sub cboDivPaymentPeriod_TextChanged(sender As Object, e As EventArgs) Handles cboDivPaymentPeriod.TextChanged
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then Exit Sub

        ' Fills the extra-dividend payment rates for the paying entity and NCI, and the receipt
        ' rate for the investing company, for the new payment period. The tab 6 and tab 7
        ' computations run afterwards.
        pclsMInterCoDivMain.gf_InitializeDivPayRate(chkDivPayment, cboEntity, cboDivPaymentPeriod, chkCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntCurCode, txtCFExtraDivPayInvEntCurDesc, chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCICurCode, txtCFExtraDivPayNCICurDesc, cboInvestingCo, chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntCurCode, txtCFExtraDivRecInvEntCurDesc)
        ps_ComputeTab6DivPay()
        ps_ComputeTab7DivRec()
    End Sub

#End Region

#Region " cbo Percentage Of Shareholding "
    ''' <summary>
    ''' Hides RowNo and the entity code column, so only the percentage is visible under "% of
    ''' Shareholding".
    ''' </summary>
    Private Sub cboPercentageOfShareholding_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageOfShareholding.DataCompleteBinding
        With cboPercentageOfShareholding.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Percentage").HeaderText = "% of Shareholding"
            .Columns("Percentage").Width = 105
        End With
    End Sub

    Private Sub cboPercentageOfShareholding_TextChanged(sender As Object, e As EventArgs) Handles cboPercentageOfShareholding.TextChanged
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes
        If blnLoadForm = True Then Exit Sub
        ' The shareholding text is formatted as a number before the dividend amount is recomputed
        ' from it.
        gf_NumBoxFormatNumber(cboPercentageOfShareholding.Text)
        ps_ComputeDivAmt()
    End Sub
#End Region

End Class
