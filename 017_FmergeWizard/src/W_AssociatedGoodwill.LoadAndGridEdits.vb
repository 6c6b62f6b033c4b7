' Sets up a form that gathers an associate or joint-venture goodwill entry: on load it fills the
' group, period, entity, goodwill and investment lookups, sets the date, and checks view
' permission. Lookup handlers hide key columns and relabel the visible ones. Checkbox columns in
' the investment and shareholding grids drive running totals. The account grid fills in each
' account's description and type, then recalculates through the shared helper objects. The period
' lookup moves the date, and the entity lookup reloads exchange rates and clears the group.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsWPiecemealAcquisitionGoodwill
Imports FMergeBusiness.clsWAssociatedGoodwill
Imports FMergeBusiness.clsGroupReserve
Imports FMergeBusiness.clsPeriod
Partial Public Class W_AssociatedGoodwill
    Inherits System.Windows.Forms.Form

    Public WithEvents Header1 As DrateTix.UI.Wizard.Header
    Public WithEvents lblIntroText As System.Windows.Forms.Label
    Public WithEvents lblIntroMain As System.Windows.Forms.Label

    ''' <summary>
    ''' Each lookup is populated before the permission check runs. A denied user therefore still
    ''' causes all the loading work before Close is called.
    ''' </summary>
    Private Sub W_AssociatedGoodwill_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllowView As Boolean
        With pclsWAssociatedGoodwill
            .gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
            .gf_IntializeForm(cboEntity, cboGoodwill, cboInvestment)
        End With
        pclsJournal.gf_RetrieveRecord(dtpDate)
        Me.dgAcquisitionII.ReadOnly = True
        Me.txtAggregateCode2.Text = "Associate/JV(Equity) - Goodwill"
        ' Permission is looked up by the "GrpRestructuring" key and the current user's group.
        ' Passing False as the third argument is part of that call's contract.
        blnAllowView = gf_ValidateAllowViewForm("GrpRestructuring", FMergeBusiness.clsData.UserGroupId, False)
        If blnAllowView = False Then Me.Close()
    End Sub
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub


    ''' <summary>
    ''' The column set changes with pgTransactionYearType, so each branch touches only the columns
    ''' of its own layout. Any value other than "Year" or "Quarter" falls through to the period
    ''' layout. That layout is the only one that hides RowNo.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWAssociatedGoodwill.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsWAssociatedGoodwill.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboPeriod_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The date picker follows the period's end date. It is set when focus leaves the period
        ' lookup, not while typing. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    ''' <summary>
    ''' Any change to the entity text empties the group lookup. This stops a group picked earlier
    ''' from staying on screen next to a different entity.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboGroup.Text = ""
    End Sub

    ''' <summary>
    ''' The closing rate is fetched first, then the average rate, both for the current entity and
    ''' period. If the period changes later, the rates are only refreshed the next time the entity
    ''' lookup is validated.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
        gf_RetrieveCurrency(cboEntity, numAvrRate, numAvrCode, numAvrDesc, cboPeriod, "Average")
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause, so it runs only for lookups wired to it at run time. The
    ''' cast means any sender that is not an FMerge_LookUpDGV throws.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
        Dim cboLookUp As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With cboLookUp.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Only edits to column 10, the selection checkbox, trigger this. All three totals are reset
    ''' and rebuilt from every checked row, so repeated edits never add up twice. For example,
    ''' checked rows with costs 100 and 250.4 give 350.4, which FormatNumber with zero decimals
    ''' shows as "350".
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            Case 10
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0
                For i As Integer = 0 To dgInvestment.RowCount - 1
                    ' CBool of an unset cell gives False, so the blank new-entry row counts as
                    ' unchecked.
                    If CBool(dgInvestment.Rows(i).Cells(10).Value) Then
                        numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                numCost.Text = FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text = FormatNumber(numSharePurchase.Text, False)
        End Select
    End Sub


    ''' <summary>
    ''' Column 5 is the checkbox here. Unlike the investment totals, the formatting runs inside the
    ''' loop, so the running sum is rounded to a whole number after each row is added. With no rows
    ''' checked, the field keeps the plain "0".
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Select Case e.ColumnIndex
            Case 5
                numShareholding.Text = 0
                For i As Integer = 0 To dgShareholding.RowCount - 1
                    If CBool(dgShareholding.Rows(i).Cells(5).Value) Then
                        numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                        numShareholding.Text = FormatNumber(numShareholding.Text, False)

                    End If
                Next
        End Select
    End Sub
    ''' <summary>
    ''' The lookup is prepared for the first selected cell's column, not for e.ColumnIndex. It uses
    ''' the chosen entity and group. With nothing selected, the edit is refused. Any exception is
    ''' shown in a message box and the edit goes ahead.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The cell's error text is cleared first. The account description and type are then filled in
    ''' for the edited column before the whole grid is recalculated.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell reruns the end-edit work, so descriptions, types and totals refresh even when
    ''' nothing was typed. An edit that ends by leaving the cell runs that work twice.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

End Class
