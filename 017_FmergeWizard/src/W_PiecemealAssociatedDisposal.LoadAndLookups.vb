' Code-behind for the form that records a piecemeal disposal of an associate or joint venture: it
' fills the lookups on load, sets journal defaults when shown, and tidies each lookup grid's
' columns once its data is bound. Choosing a period moves the journal date to that period's end
' date. Choosing a goodwill, reserve or other-goodwill account unlocks and reloads the matching
' OCI sub-category lookup. The tick column in the investment and disposal grids drives running
' totals of cost, forex investment cost and shares, kept in number boxes beside each grid.
Imports FMergeBusiness

Partial Public Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lookups are set up first, then the journal date is retrieved, then the grids are made
    ''' read-only and the associates option is selected.
    ''' </summary>
    Private Sub W_PiecemealAssociatedDisposal_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The same initialiser is called twice on one object with different control sets, so
        ' group, period and its label go in one call and entity and gain in the other.
        Call pclsWPiecemealAssociatedDisposal.gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
        Call pclsWPiecemealAssociatedDisposal.gf_IntializeForm(cboEntity, cboGain)
        Call pclsWDisposalGainLoss.gf_IntializeForm(Nothing, cboGoodwill, cboReserve, Nothing, cboOtherGoodwill, Nothing)

        Call pclsJournal.gf_RetrieveRecord(dtpDate)

        dgAcquisitionII.ReadOnly = True
        dgJournalII.ReadOnly = True
        rbtnAssociates.Checked = True

    End Sub
    ''' <summary>
    ''' Journal and OCI entry text share one default description, and the form closes here if the
    ''' user's group may not view "GrpRestructuring".
    ''' </summary>
    Private Sub W_PiecemealAssociatedDisposal_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim sJournal As String = ""

        sJournal = "Disp of Associate/JV"
        txtJournal.Text = sJournal
        txtOCIEntry.Text = sJournal
        ' Shown fires after the form is first displayed, so a user without rights sees it open and
        ' then close.
        If clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId) = False Then Me.Close()
    End Sub

#Region "Load"
    ''' <summary>
    ''' Runs after the group lookup grid is bound: key columns are hidden and the description column
    ''' is relabelled and widened.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With

    End Sub
    Private Sub cboEntity_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub
    ''' <summary>
    ''' The period lookup returns different columns depending on pgTransactionYearType, so each
    ''' branch names only the columns that exist for that type: "Year", "Quarter", or any other
    ''' value treated as a period.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With cboPeriod.frmLookUpDGV.dgvLookUp

            If pclsWPiecemealAssociatedDisposal.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsWPiecemealAssociatedDisposal.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                ' Column name used as it stands; the quarter branch hides only the period key and
                ' sets no width.
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If

        End With

    End Sub
    ''' <summary>
    ''' One handler serves all three account lookups, so sender is cast to FMerge_LookUpDGV and must
    ''' be one of those controls.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwill.DataCompleteBinding, cboReserve.DataCompleteBinding, cboGoodwill.DataCompleteBinding
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
#End Region

    Private Sub cboPeriod_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Leaving the period box sets the journal date to the end date of that period. With no
        ' period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' The period code is looked up in the period record and its "EndDate" field becomes the
        ' journal date.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub
    ''' <summary>
    ''' Any change to the entity clears the group selection.
    ''' </summary>
    Private Sub cboEntity_TextChanged(sender As Object, e As EventArgs) Handles cboEntity.TextChanged
        cboGroup.Text = ""
    End Sub

#Region "Section II"
    ''' <summary>
    ''' Shared by the three OCI sub-category lookups; the code and main category stay visible and
    ''' the internal keys are hidden.
    ''' </summary>
    Private Sub cboOCISubCat_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboWriteOffOCISub.DataCompleteBinding, cboReserveOCISub.DataCompleteBinding, cboOtherGoodwillOCISub.DataCompleteBinding

        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            .Columns("OtherSubCategoryCode").Width = 105
            .Columns("Fin_OtherCategoryCode").Visible = False
            .Columns("MainCategory").HeaderText = "Main Category"
        End With

    End Sub
    ''' <summary>
    ''' A non-empty goodwill account clears any sub-category left from the previous account, enables
    ''' the box and reloads it for this account. An empty account clears and disables it, so a
    ''' sub-category can't remain without its account.
    ''' </summary>
    Private Sub cboGoodwill_TextChanged(sender As Object, e As EventArgs) Handles cboGoodwill.TextChanged

        If cboGoodwill.Text.Trim <> "" Then
            With cboWriteOffOCISub
                .Text = ""
                .Enabled = True
            End With
            Call pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboWriteOffOCISub, Me.cboGoodwill)
        Else
            With cboWriteOffOCISub
                .Text = ""
                .Enabled = False
            End With
        End If

    End Sub
    ''' <summary>
    ''' Same pattern as goodwill, for the reserve account and its sub-category.
    ''' </summary>
    Private Sub cboReserve_TextChanged(sender As Object, e As EventArgs) Handles cboReserve.TextChanged

        If cboReserve.Text.Trim <> "" Then
            With cboReserveOCISub
                .Text = ""
                .Enabled = True
            End With
            Call pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboReserveOCISub, Me.cboReserve)
        Else
            With cboReserveOCISub
                .Text = ""
                .Enabled = False
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same pattern again, for other goodwill.
    ''' </summary>
    Private Sub cboOtherGoodwill_TextChanged(sender As Object, e As EventArgs) Handles cboOtherGoodwill.TextChanged
        If cboOtherGoodwill.Text.Trim <> "" Then
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = True
            End With
            Call pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboOtherGoodwillOCISub, Me.cboOtherGoodwill)
        Else
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Column 10 holds the tick box. Each time it is validated, the three totals are rebuilt from
    ''' zero over every ticked row. Text fields are added to with +=, so the string is converted to
    ''' a number before adding and stored back as text. Example: ticked rows with costs 1000 and
    ''' 250.5 give 0, then 1000, then 1250.5, which FormatNumber shows as "1,250.50" under common
    ''' regional settings.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            Case 10
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numNoofshareP.Text = 0
                For i As Integer = 0 To dgInvestment.RowCount - 1
                    If CBool(dgInvestment.Rows(i).Cells(10).Value) Then
                        numCost.Text += CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text += CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                        numNoofshareP.Text += CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                ' Formatting is applied only after the loop, since the running sums are held in
                ' the same Text properties.
                numCost.Text = FormatNumber(numCost.Text)
                numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text)
                numNoofshareP.Text = FormatNumber(numNoofshareP.Text)
        End Select
    End Sub
    ''' <summary>
    ''' Same totals for the disposal grid; here the forex investment cost goes into numCostDisp and
    ''' the share count into numShareDisp.
    ''' </summary>
    Private Sub dgDisposal_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgDisposal.CellValidated
        Select Case e.ColumnIndex
            Case 10
                numCost2.Text = 0
                numShareDisp.Text = 0
                numCostDisp.Text = 0
                For i As Integer = 0 To dgDisposal.RowCount - 1
                    If CBool(dgDisposal.Rows(i).Cells(10).Value) Then
                        numCost2.Text += CDbl(dgDisposal.Rows(i).Cells("EntityAssociateCost").Value)
                        numCostDisp.Text += CDbl(dgDisposal.Rows(i).Cells("ForexInvestmentCost").Value)
                        numShareDisp.Text += CDbl(dgDisposal.Rows(i).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                numCost2.Text = FormatNumber(numCost2.Text)
                numCostDisp.Text = FormatNumber(numCostDisp.Text)
                numShareDisp.Text = FormatNumber(numShareDisp.Text)
        End Select
    End Sub

    ''' <summary>
    ''' Ticking the header box ticks every row and sums all of them in the same loop, giving the
    ''' same totals that dgInvestment_CellValidated would give with every row ticked. Unticking
    ''' clears every row and leaves the totals at the zero set above.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numNoofshareP.Text = 0
        If chkCostCheck.Checked Then
            For i As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(i).Cells(10).Value = True
                numCost.Text += CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text += CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                numNoofshareP.Text += CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = FormatNumber(numCost.Text)
            numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text)
            numNoofshareP.Text = FormatNumber(numNoofshareP.Text)
        Else
            For i As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(i).Cells(10).Value = False
            Next
        End If

    End Sub
    ''' <summary>
    ''' Tick-all for the disposal grid, filling numCost2, numCostDisp and numShareDisp the same way.
    ''' </summary>
    Private Sub chkDispCostCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkDispCostCheck.CheckedChanged
        numCost2.Text = 0
        numShareDisp.Text = 0
        numCostDisp.Text = 0
        If chkDispCostCheck.Checked Then
            For i As Integer = 0 To dgDisposal.RowCount - 1
                dgDisposal.Rows(i).Cells(10).Value = True
                numCost2.Text += CDbl(dgDisposal.Rows(i).Cells("EntityAssociateCost").Value)
                numCostDisp.Text += CDbl(dgDisposal.Rows(i).Cells("ForexInvestmentCost").Value)
                numShareDisp.Text += CDbl(dgDisposal.Rows(i).Cells("NoOfSharePurchased").Value)
            Next
            numCost2.Text = FormatNumber(numCost2.Text)
            numCostDisp.Text = FormatNumber(numCostDisp.Text)
            numShareDisp.Text = FormatNumber(numShareDisp.Text)
        Else
            For i As Integer = 0 To dgDisposal.RowCount - 1
                dgDisposal.Rows(i).Cells(10).Value = False
            Next
        End If
    End Sub
#End Region

End Class
