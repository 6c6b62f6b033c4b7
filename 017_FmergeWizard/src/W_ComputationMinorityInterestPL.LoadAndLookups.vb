' Prepares the minority-interest profit and loss wizard form and shapes its lookup grids. On load
' it initialises the group, period, entity and statement lookups and fills the journal date. It
' locks two grids read-only and labels the trial-balance captions by form name. It then closes the
' form if the user group may not view it. Binding handlers hide code columns and rename
' description columns. Validating handlers keep the journal date and the average currency rates in
' step with the chosen period and entity.
Imports FMergeBusiness.clsWComputationMinorityInterestPL
Imports FMergeBusiness.clsWComputationMinorityInterestPS
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsPeriod
Imports FMergeBusiness.clsJournalEntry

Imports System.windows.forms
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix


Partial Public Class W_ComputationMinorityInterestPL
    Inherits System.Windows.Forms.Form

    Public WithEvents Header1 As DrateTix.UI.Wizard.Header
    Public WithEvents lblIntroHeader As System.Windows.Forms.Label
    Public WithEvents lblPeriod As System.Windows.Forms.Label
    ''' <summary>
    ''' lblPeriod is handed to the form initialiser during Load, so it is filled there as well as
    ''' shown.
    ''' </summary>
    Public WithEvents lblIntroText As System.Windows.Forms.Label

    Private Sub W_ComputationMinorityInterestPL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bln_AllowView As Boolean
        Try

            ' The first call sets up the group and period lookups together with the period label.
            ' The second sets up the entity lookup with the income statement and balance sheet
            ' lookups.
            pclsWComputationMinorityInterestPL.gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
            pclsWComputationMinorityInterestPL.gf_IntializeForm(cboEntity, cboIncomeStatement, cboBalanceSheet)

            ' Seeds the date picker from the journal record. cboPeriod_Validating later overwrites
            ' it with the chosen period's end date.
            pclsJournal.gf_RetrieveRecord(dtpDate)
            dgAcquisitionII.ReadOnly = True
            dgTrialBalance.ReadOnly = True
            ' One form class serves two variants, chosen by the exact form name. This name gives
            ' acquisition texts; any other name gives piecemeal disposal texts.
            If Me.Name = "W_ComputationMinorityInterestPL" Then
                txtAggregateCode2.Text = "NCI's share of result - PM Acq"

                lblAcqTB1.Text = "Acquisition Trial Balance"
                lblAcqTB2.Text = "Acquisition Trial Balance"
                lblAcqTB3.Text = "Acquisition Trial Balance"
                lblAcqTB4.Text = "Acquisition Trial Balance"
                lblAcqTB5.Text = "Acquisition Trial Balance"
                lblAcqTB6.Text = "Acquisition Trial Balance"
                lblAcqTB7.Text = "Acquisition Trial Balance"
                lblAcqTB8.Text = "Acquisition Trial Balance"
                lblAcqTB9.Text = "Acquisition Trial Balance"

            Else
                txtAggregateCode2.Text = "NCI's share of result - PM Disp"

                lblAcqTB1.Text = "Piecemeal Disposal TB"
                lblAcqTB2.Text = "Piecemeal Disposal TB"
                lblAcqTB3.Text = "Piecemeal Disposal TB"
                lblAcqTB4.Text = "Piecemeal Disposal TB"
                lblAcqTB5.Text = "Piecemeal Disposal TB"
                lblAcqTB6.Text = "Piecemeal Disposal TB"
                lblAcqTB7.Text = "Piecemeal Disposal TB"
                lblAcqTB8.Text = "Piecemeal Disposal TB"
                lblAcqTB9.Text = "Piecemeal Disposal TB"
            End If

            ' The view right is checked under the "GrpRestructuring" key for the current user
            ' group only after setup. When it is refused, the form closes from within Load.
            bln_AllowView = clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False)
            If bln_AllowView = False Then Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Only the description stays visible in the group lookup, relabelled as the investing name;
    ''' the code and row-number columns are hidden.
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
    ''' The period grid's columns depend on the transaction year type. "Year" hides both codes and
    ''' shows the fiscal year, and "Quarter" relabels the quarter code. Any other value is treated
    ''' as period-based, which also hides RowNo.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWComputationMinorityInterestPL.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWComputationMinorityInterestPL.pgTransactionYearType = "Quarter" Then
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
        ' Moves the journal date to the selected period's end date each time the period loses
        ' focus. This overwrites any date typed in the meantime. With no period chosen, the date
        ' is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")
    End Sub

    ''' <summary>
    ''' Every text change in the entity lookup empties the group lookup, so a group picked earlier
    ''' is not left beside a different entity.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboGroup.Text = ""

    End Sub

    ''' <summary>
    ''' On leaving the entity, both calls use the same entity, period and "Average" rate type. So
    ''' the additional-average fields and the trial-balance fields receive the same rate, code and
    ''' description.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, numTBRate, numTBCode, numTBDesc, cboPeriod, "Average")
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached with AddHandler. The sender is
    ''' cast to FMerge_LookUpDGV, so it must be that type or the cast throws.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
        With CType(sender, FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
End Class
