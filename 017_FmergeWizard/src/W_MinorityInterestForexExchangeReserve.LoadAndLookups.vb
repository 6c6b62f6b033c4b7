' Prepares the minority interest forex exchange reserve wizard form when it loads and formats the
' lookup grids behind its group, entity and period selectors. On load,
' pclsWMinorityInterestForexExchangeReserve initializes the selectors, and pclsJournal fills the
' date picker. The two data grids are then locked, and the form closes if the user's group may not
' view it. Validating a period sets the date to that period's end date, and editing the entity
' empties the group.
Imports FMergeBusiness.clsGroup
Imports FMergeBusiness.clsGlobal
Imports FMergeBusiness.clsPeriod
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsGridSearch
Imports FMergeBusiness.clsDataGridHandling
Imports FMergeBusiness.clsCurrency
Imports FMergeBusiness.clsBindingControl
Imports FMergeBusiness.clsFXRate
Imports FMergeBusiness.clsEntity
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsScheme
Imports FMergeBusiness.clsSystemConst
Imports FMergeBusiness.clsItem
Imports FMergeBusiness.clsAcquisitionReportSelectionCriteria
Imports FMergeBusiness.clsAccount

Imports ValsaNo.Validation

Imports FMergeBusiness.clsTransaction
Imports FMergeBusiness.clsTransactionId

Imports FMergeBusiness.clsProcessDisposalGainReportInfo
Imports FMergeBusiness.clsAcquisitionReportInfo
Imports FMergeBusiness.clsWProcessTB
Imports FMergeBusiness.clsWMinorityInterestForexExchangeReserve

Partial Public Class W_MinorityInterestForexExchangeReserve
    Inherits System.Windows.Forms.Form

    Private Sub W_MinorityInterestForexExchangeReserve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsWMinorityInterestForexExchangeReserve
            ' Two calls fill two sets of controls: the first covers group and period, with Nothing
            ' in the slots it leaves unused, and the second covers entity, minority interest and
            ' exchange reserve.
            .gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
            .gf_IntializeForm(cboEntity, cboMinorityInterest, cboExchangeReserve)
        End With
        With pclsJournal
            .gf_RetrieveRecord(dtpDate)
        End With

        dgAcquisitionII.ReadOnly = True
        dgTrialBalance.ReadOnly = True
        txtAggregateCode2.Text = "NCI's share of forex - PM Acq"
        ' This check runs only after the selectors and date have been filled, so that work is
        ' already done when a refused user's form closes.
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("GrpRestructuring", FMergeBusiness.clsData.UserGroupId) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' Each named column must exist in the bound lookup data, because a missing name returns
        ' Nothing and setting its property then throws.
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

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The layout follows pgTransactionYearType. "Year" labels FiscalYear, and "Quarter"
            ' only relabels Fin_Quater_Code. Any other value is treated as a period lookup that
            ' shows FiscalPeriod.
            If pclsWMinorityInterestForexExchangeReserve.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWMinorityInterestForexExchangeReserve.pgTransactionYearType = "Quarter" Then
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
        ' When no period code is chosen, the date picker keeps its current value.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        With pclsPeriod
            ' The date becomes the EndDate stored for the selected period code.
            dtpDate.Value = .gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any text change in the entity, including one made by code, empties the group selection.
        cboGroup.Text = ""
    End Sub

End Class
