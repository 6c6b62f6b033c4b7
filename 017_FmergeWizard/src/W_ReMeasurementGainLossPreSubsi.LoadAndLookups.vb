' Sets up the remeasurement gain/loss (pre subsi shares) form and reacts to its lookup and grid
' events. Load fills the lookups through helper objects and sets the starting control state. Shown
' then titles the entries and closes the form when the user's group may not view it. Each lookup's
' binding-complete handler hides key columns and relabels the visible ones once its grid has data.
' Picking a goodwill, reserve or other-goodwill account enables and refills its paired OCI
' sub-category lookup, while ticking rows in the investment and shareholding grids, or the cost
' check box, recomputes the totals shown in the number boxes.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

    #Region "Form"

    ''' <summary>
    ''' Runs before the form is shown. The first helper call passes only the group and period
    ''' lookups and the period label, leaving its other optional slots empty. The next two calls
    ''' prepare the entity and account lookups, and the journal helper then receives the date
    ''' picker.
    ''' </summary>
    Private Sub W_ReMeasurementGainLossPreSubsi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Default Load Setting
        pclsWDisposalGainLoss.gf_IntializeForm(cboGroup, _
                                               , _
                                               cboPeriod, _
                                               , _
                                               lblPeriod)
        pclsWDisposalGainLoss.gf_IntializeForm(cboEntity, cboGoodwill, cboReserve, cboAccImpairment, cboOtherGoodwill)
        pclsReMeasurementGainLossPreSubsi.gf_IntializeForm(cboOtherIncome, _
                                                           cboInvestmentAssociates, _
                                                           cboFairValueGainLoss, _
                                                           cboShareOfResult, _
                                                           cboOCIAccCode, _
                                                           cboInvestmentSubsidiary, _
                                                           cboShareOfTax)
        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' The three OCI sub-category lookups start disabled and stay so until their parent account
        ' lookup gets non-blank text in its TextChanged handler.
        cboWriteOffOCISub.Enabled = False
        cboReserveOCISub.Enabled = False
        cboOtherGoodwillOCISub.Enabled = False
        rbtnManual.Checked = True
        chkRecognisedCompLvl.Checked = False
        ' The handler is called directly because setting Checked to a value it already holds
        ' raises no CheckedChanged event, so this makes the unchecked-state logic run on every
        ' load.
        chkRecognisedCompLvl_CheckedChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Shown fires after Load, so the lookups are already initialised even when the permission
    ''' check below closes the form.
    ''' </summary>
    Private Sub W_ReMeasurementGainLossPreSubsi_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strCaption As String = ""
        Dim blnAllow As Boolean

        strCaption = "Remeasurement Gain/Loss (Pre Subsi Shares)"

        Me.txtJournal.Text = strCaption
        Me.txtOCIEntry.Text = strCaption

        ' The view permission is checked against the "GrpRestructuring" key for the current user
        ' group, and a False result closes the form at once.
        blnAllow = clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId)
        If blnAllow = False Then
            Me.Close()
        End If
    End Sub

    #End Region

    #Region "Control Event"

    'LookUp DataComplete Binding
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, _
                                             ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' The group lookup hides its holding-company, main-code and row-number columns and shows
        ' only the description, relabelled as the investing name.
        Dim dgv As DataGridView = Me.cboGroup.frmLookUpDGV.dgvLookUp

        dgv.Columns("Imediate_Holding_Company_Code").Visible = False
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Description").HeaderText = "Investing Name"
        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgv As DataGridView = Me.cboEntity.frmLookUpDGV.dgvLookUp

        ' The entity lookup follows the same pattern as the group lookup, minus the
        ' holding-company column.
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Description").HeaderText = "Entity Name"
        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgv As DataGridView = Me.cboPeriod.frmLookUpDGV.dgvLookUp

        ' The period grid's columns depend on the transaction year type. "Year" hides both codes
        ' and shows the fiscal year. "Quarter" hides only the period code and relabels the quarter
        ' column. Any other value is treated as a plain period list.
        If Me.pclsWDisposalGainLoss.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False

            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105

        ElseIf Me.pclsWDisposalGainLoss.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False

            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If

        dgv = Nothing
    End Sub

    ''' <summary>
    ''' Leaving the period lookup moves the date picker to that period's end date.
    ''' </summary>
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating

        'Update Date Picker depend upon Period change
        If Me.cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        Me.dtpDate.Value = Me.pclsPeriod.gf_RetrieveRecord(Me.cboPeriod.Text("Fin_Period_Code"), _
                                                           "EndDate")
    End Sub

    ''' <summary>
    ''' Any change to the entity text blanks the group lookup, so an entity edit never keeps an
    ''' earlier group choice.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        Me.cboGroup.Text = ""
    End Sub

    'LookUp DataComplete Binding
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, _
                                              ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboInvestmentSubsidiary.DataCompleteBinding, _
                                                                                                       cboInvestmentAssociates.DataCompleteBinding, _
                                                                                                       cboReserve.DataCompleteBinding, _
                                                                                                       cboShareOfResult.DataCompleteBinding, _
                                                                                                       cboOtherIncome.DataCompleteBinding, _
                                                                                                       cboAccImpairment.DataCompleteBinding, _
                                                                                                       cboFairValueGainLoss.DataCompleteBinding, _
                                                                                                       cboGoodwill.DataCompleteBinding, _
                                                                                                       cboOtherGoodwill.DataCompleteBinding, _
                                                                                                       cboOCIAccCode.DataCompleteBinding, _
                                                                                                       cboShareOfTax.DataCompleteBinding
        ' One handler serves all eleven account lookups listed above. The sender is cast to the
        ' lookup control so the grid being bound is the one that raised the event.
        Dim cbo As DrateTix.FMerge_LookUpDGV = DirectCast(sender, DrateTix.FMerge_LookUpDGV)
        Dim dgv As DataGridView = cbo.dgvLookUp

        dgv.Columns("Fin_COA_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("COA_Code").HeaderText = "Account Code"
        dgv.Columns("COA_Code").Width = 105

        dgv = Nothing
    End Sub

    ''' <summary>
    ''' Shared by the three OCI sub-category lookups. It hides both internal category codes and
    ''' shows the sub-category code and main category with readable headers.
    ''' </summary>
    Private Sub cboOCISubCat_DataCompleteBinding(ByVal sender As Object, _
                                                 ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboReserveOCISub.DataCompleteBinding, _
                                                                                                          cboOtherGoodwillOCISub.DataCompleteBinding, _
                                                                                                          cboWriteOffOCISub.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV = DirectCast(sender, DrateTix.FMerge_LookUpDGV)
        Dim dgv As DataGridView = cbo.dgvLookUp

        dgv.Columns("Fin_OtherSubCategoryCode").Visible = False

        dgv.Columns("OtherSubCategoryCode").HeaderText = "Code"
        dgv.Columns("OtherSubCategoryCode").Width = 105

        dgv.Columns("Fin_OtherCategoryCode").Visible = False
        dgv.Columns("MainCategory").HeaderText = "Main Category"

        dgv = Nothing
    End Sub

    ''' <summary>
    ''' The write-off sub-category is tied to the goodwill account. Its text is cleared on every
    ''' change, so a sub-category picked for an earlier account never carries over.
    ''' </summary>
    Private Sub cboGoodwill_TextChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles cboGoodwill.TextChanged
        ' Text made only of spaces trims to empty and counts as no account, so the sub-category
        ' lookup is disabled.
        If Me.cboGoodwill.Text.Trim = "" Then
            Me.cboWriteOffOCISub.Text = ""
            Me.cboWriteOffOCISub.Enabled = False
        Else
            Me.cboWriteOffOCISub.Text = ""
            Me.cboWriteOffOCISub.Enabled = True
            ' For a non-blank account, the sub-category list is reloaded from the helper with the
            ' goodwill lookup as its parent.
            Me.pclsWDisposalGainLoss.gf_InitializeOCISubCat(Me.cboWriteOffOCISub, Me.cboGoodwill)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the goodwill handler, pairing the reserve account with the reserve sub-category
    ''' lookup.
    ''' </summary>
    Private Sub cboReserve_TextChanged(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles cboReserve.TextChanged
        If Me.cboReserve.Text.Trim = "" Then
            Me.cboReserveOCISub.Text = ""
            Me.cboReserveOCISub.Enabled = False
        Else
            Me.cboReserveOCISub.Text = ""
            Me.cboReserveOCISub.Enabled = True
            Me.pclsWDisposalGainLoss.gf_InitializeOCISubCat(Me.cboReserveOCISub, Me.cboReserve)
        End If
    End Sub

    ''' <summary>
    ''' Same rule again, pairing the other-goodwill account with its own sub-category lookup.
    ''' </summary>
    Private Sub cboOtherGoodwill_TextChanged(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) Handles cboOtherGoodwill.TextChanged
        If Me.cboOtherGoodwill.Text.Trim = "" Then
            Me.cboOtherGoodwillOCISub.Text = ""
            Me.cboOtherGoodwillOCISub.Enabled = False
        Else
            Me.cboOtherGoodwillOCISub.Text = ""
            Me.cboOtherGoodwillOCISub.Enabled = True
            Me.pclsWDisposalGainLoss.gf_InitializeOCISubCat(Me.cboOtherGoodwillOCISub, Me.cboOtherGoodwill)
        End If
    End Sub

    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated

        Dim i As Integer
        ' Only edits to column 10, the row selection tick, trigger a recalculation. Edits to other
        ' columns leave the totals as they are.
        Select Case e.ColumnIndex

            Case 10
                ' The three total boxes serve as running accumulators. They are reset to 0, and
                ' each ticked row's value is added by parsing the box text with CDbl.
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0

                ' Example: rows with cost 100 (ticked), 50 (unticked) and 30 (ticked) give a cost
                ' total of 130. The investment-cost and share totals follow the same rule.
                For i = 0 To Me.dgInvestment.RowCount - 1
                    If CBool(dgInvestment.Rows(i).Cells(10).Value) Then
                        numCost.Text = CDbl(numCost.Text) + CDbl(Me.dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(Me.dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(Me.dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
                    End If
                Next

                ' Formatting is applied only after the loop, once the raw sums are complete.
                numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)

        End Select

    End Sub

    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Dim i As Integer
        ' Column 5 is the shareholding grid's selection tick. Other columns do not change the
        ' total.
        Select Case e.ColumnIndex

            Case 5
                numShareholding.Text = 0
                For i = 0 To Me.dgShareholding.RowCount - 1
                    If CBool(dgShareholding.Rows(i).Cells(5).Value) Then
                        ' Adds the ticked row's total shares issued and reformats after each
                        ' addition. If no row is ticked, the box keeps the unformatted 0 set
                        ' above.
                        numShareholding.Text = CDbl(numShareholding.Text) + CDbl(Me.dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                    End If
                Next

        End Select

    End Sub

    ''' <summary>
    ''' The cost check box acts as select-all or clear-all for column 10 of the investment grid. The
    ''' three totals are reset to 0 first in either case.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        Dim i As Integer
        Me.numCost.Text = 0
        Me.numInvestmentCost.Text = 0
        Me.numSharePurchase.Text = 0
        If Me.chkCostCheck.Checked Then

            ' When checked, every row is ticked and all rows are summed without reading the tick.
            ' For example, two rows costing 100 and 50 give 150.
            For i = 0 To Me.dgInvestment.RowCount - 1
                Me.dgInvestment.Rows(i).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(Me.dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(Me.dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(Me.dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
            Next

            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)

        Else

            ' When unchecked, every row is unticked and the totals stay at the 0 set above, which
            ' matches an empty selection.
            For i = 0 To Me.dgInvestment.RowCount - 1

                Me.dgInvestment.Rows(i).Cells(10).Value = False

            Next

        End If

    End Sub

    #End Region

End Class
