' Runs the goodwill wizard form's startup and its lookup and grid handlers. Load initialises the
' group, period, entity, goodwill and investment lookups through pclsWAcquisitionGoodwill, then
' sets the date through pclsJournal. Shown sets captions from the form's Text and Name, then
' closes the form if the view check fails. Lookup binding handlers hide key columns and rename
' headers, and the validating handlers copy the period end date and currency rates into the form.
' The grid handlers rebuild totals from ticked rows; with Option Strict Off, "+=" on a Text
' property converts the text to a number and adds numerically.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports FMergeBusiness
Imports FMergeControl

Partial Public Class W_AcquisitionGoodwill
    Inherits System.Windows.Forms.Form

    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblIntroMain As System.Windows.Forms.Label
    Public WithEvents Header1 As DrateTix.UI.Wizard.Header

    ''' <summary>
    ''' The lookups are set up before pclsJournal fills dtpDate, and cboPeriod_Validating later
    ''' overwrites that date with the chosen period's end date.
    ''' </summary>
    Private Sub W_AcquisitionGoodwill_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsWAcquisitionGoodwill
            .gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
            .gf_IntializeForm(cboEntity, cboGoodwill, cboInvestment)
        End With

        pclsJournal.gf_RetrieveRecord(dtpDate)
    End Sub

    Private Sub W_AcquisitionGoodwill_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' There are three variants: a caption containing "piecemeal" (in any letter case, since
        ' Text is lowered), the form named W_AcquisitionGoodwill, or any other Name. Only the
        ' piecemeal variant turns off the second grid's context menu.
        If Me.Text.ToLower.Contains("piecemeal") Then
            Me.txtAggregateCode2.Text = "Inv in Subsi (Pre PM)"
            Me.dgAcquisitionII.DataGridContextMenu = False
        Else
            If Me.Name = "W_AcquisitionGoodwill" Then
                Me.txtAggregateCode2.Text = "Inv in Subsi"
            Else
                Me.txtAggregateCode2.Text = "Inv in Subsi (Pre Subsi Shares)"
            End If
            Me.dgAcquisitionII.DataGridContextMenu = True
        End If


        ' The same three-way test as above, here choosing the header and intro wording.
        If Me.Text.ToLower.Contains("piecemeal") Then
            Header1.Description = "Goodwill Wizard"
            lblIntroMain.Text = "Process Goodwill result"
        Else
            If Me.Name = "W_AcquisitionGoodwill" Then
                Header1.Description = "Goodwill Wizard for Newly Acquired Shares"
                lblIntroMain.Text = "Process Computation of Goodwill for Newly Acquired Shares"
            Else
                Header1.Description = "Goodwill Wizard for Shares Held Prior to Subsidiary Status"
                lblIntroMain.Text = "Process Computation of Goodwill for Shares Held Prior to Subsidiary Status"
            End If
        End If

        ' The check runs after the captions are set, so a user without access sees the form
        ' briefly before Close runs.
        Dim blnHasAccess As Boolean = clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False)

        If Not blnHasAccess Then
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' A hidden column still holds its data, since only display changes. If a named column is
    ''' absent, the indexer returns Nothing and setting Visible throws.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp

            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp

            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    ''' <summary>
    ''' The lookup's columns depend on pgTransactionYearType: "Year", "Quarter", or any other value,
    ''' which is treated as a plain period list.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp

            If pclsWAcquisitionGoodwill.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsWAcquisitionGoodwill.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105

            End If

        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The period's end date becomes the transaction date. With no period chosen, the date is
        ' left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        Me.dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    ''' <summary>
    ''' Any edit to the entity clears the group, so the group must be picked after the entity to
    ''' keep it.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboGroup.Text = ""
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' The rate lookup reads cboPeriod, so the period should be chosen before the entity. The
        ' piecemeal variant also fills the additional average-rate fields from the same entity and
        ' period.
        clsExtended.gf_RetrieveCurrency(Me.cboEntity, Me.numAcqRate, Me.numAcqCode, Me.numAcqDesc, Me.cboPeriod, "Average")

        If Me.Text.ToLower.Contains("piecemeal") Then
            clsExtended.gf_RetrieveCurrency(Me.cboEntity, Me.numAddAvrRate, Me.numAddAvrCode, Me.numAddAvrDesc, Me.cboPeriod, "Average")
        End If
    End Sub

    ''' <summary>
    ''' This single handler serves both account lookups and finds which one fired through sender.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGoodwill.DataCompleteBinding, cboInvestment.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp

            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Column 10 is the Include tick box. All four totals are reset and then summed over every
    ''' ticked row, so ticking or unticking always gives a full recount.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            Case 10
                'Tick / Untick Include?
                Me.numCost.Text = 0
                Me.numInvestmentCost.Text = 0
                Me.numSharePurchase.Text = 0
                ' Setting this first keeps the net figure right when nothing is ticked: it becomes
                ' 0 minus the premium.
                Me.numNetConsideration.Text = Me.numInvestmentCost.Text - Me.numControllingStakePremium.Text
                For i As Integer = 0 To Me.dgInvestment.RowCount - 1
                    If CBool(Me.dgInvestment.Rows(i).Cells(10).Value) Then
                        Me.numCost.Text += CDbl(Me.dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                        Me.numInvestmentCost.Text += CDbl(Me.dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                        Me.numSharePurchase.Text += CDbl(Me.dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
                        ' For example, ticked rows with ForexInvestmentCost 1000 and 500 and a
                        ' premium of 200 give an investment cost of 1500 and a net consideration
                        ' of 1300.
                        Me.numNetConsideration.Text = Me.numInvestmentCost.Text - Me.numControllingStakePremium.Text
                    End If
                Next

                ' Formatting is applied only after the loop, so each addition inside the loop
                ' works on unformatted numeric text.
                Me.numCost.Text = clsExtended.FormatNumber(Me.numCost.Text, False)
                Me.numInvestmentCost.Text = clsExtended.FormatNumber(Me.numInvestmentCost.Text, False)
                Me.numSharePurchase.Text = clsExtended.FormatNumber(Me.numSharePurchase.Text, False)
                Me.numNetConsideration.Text = clsExtended.FormatNumber(Me.numNetConsideration.Text, False)
        End Select
    End Sub

    ''' <summary>
    ''' Column 5 is the Increase tick box. TotalShareIssued is summed over ticked rows; for example,
    ''' 100000 and 50000 give 150000 before formatting.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Select Case e.ColumnIndex
            Case 5
                'Tick / Untick Increase?
                Me.numShareholding.Text = 0
                For i As Integer = 0 To Me.dgShareholding.RowCount - 1
                    If CBool(Me.dgShareholding.Rows(i).Cells(5).Value) Then
                        Me.numShareholding.Text += CDbl(Me.dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                    End If
                Next
                Me.numShareholding.Text = clsExtended.FormatNumber(Me.numShareholding.Text, False)
        End Select
    End Sub

End Class
