' Sets up the lookup controls for a minority interest computation form and formats each lookup
' grid once its data is bound. On load, the group, period, entity and two account lookups are
' initialised, a fixed aggregate caption is set, and the date is filled in. The form then closes
' if the user's group fails the view check. Later events keep related fields in step: choosing a
' period sets the date to that period's end, changing the entity clears the group, and leaving the
' entity refreshes the acquisition currency fields.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class W_ComputationMinorityInterest
    Inherits System.Windows.Forms.Form

#Region " Event Procedures Form Related"


    '*********************************************************************************
    'Form Name       : W_ComputationMinorityInterest.vb
    'Stored Proc     : NIL
    'Tables          : NIL
    '*********************************************************************************

    Private Sub W_ComputationMinorityInterest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both initialisers run before the access check below, so the lookups are already set up
        ' even when the form is about to close.
        With pclsWComputationMinorityInterest
            .gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
            .gf_IntializeLookUpForm(cboEntity, cboMinorityInterest, cboGoodwill)
        End With

        txtAggregateCode2.Text = "NCI's share of NA & GW"
        ' The journal helper receives the date picker to fill; a period chosen later overwrites
        ' this value in cboPeriod_Validating.
        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' The check is made against the "GrpRestructuring" form key with the current user's group
        ' rather than this form's own name.
        If Not clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False) Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Every column named in these handlers must exist in the bound data, since a missing name
    ''' gives Nothing and the property set then throws.
    ''' </summary>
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

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup has a different column set for each year type; "Quarter" hides
            ' only the period key, and any other value, including an empty one, takes the period
            ' layout in the Else branch.
            If pclsWComputationMinorityInterest.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = ("Financial Year")
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWComputationMinorityInterest.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = ("Financial Period")
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        Dim intResultCode As Integer

        ' With no period chosen, Fin_Period_Code is empty and the date is left as it is.
        If Not Integer.TryParse(cboPeriod.Text("Fin_Period_Code"), intResultCode) Then Exit Sub
        ' A period whose code parses as 12, for example, sets the date to that record's "EndDate"
        ' field.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(intResultCode, "EndDate")
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' This fires on each change of the entity text, including every keystroke, so a previously
        ' chosen group never stays paired with a different entity.
        cboGroup.Text = ""
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' The acquisition rate, code and description controls are refilled from the chosen entity
        ' together with the current period and the "Average" argument.
        clsExtended.gf_RetrieveCurrency(cboEntity, numAcqRate, numAcqCode, numAcqDesc, cboPeriod, "Average")
    End Sub


    ''' <summary>
    ''' The minority interest and goodwill account lookups share one formatting routine, so their
    ''' grids show the same columns and headings.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMinorityInterest.DataCompleteBinding
        AccountLookupDataBindingComplete(cboMinorityInterest)
    End Sub

    Private Sub cboGoodwill_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGoodwill.DataCompleteBinding
        AccountLookupDataBindingComplete(cboGoodwill)
    End Sub


    ''' <summary>
    ''' Any change here affects both account lookups at once.
    ''' </summary>
    Private Sub AccountLookupDataBindingComplete(ByRef objLookup As FMerge_LookUp)
        With objLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = ("Account Code")
            .Columns("COA_Code").Width = 105
        End With
    End Sub

#End Region

End Class
