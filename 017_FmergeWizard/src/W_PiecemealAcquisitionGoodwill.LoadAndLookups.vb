Imports DrateTix
Imports DrateTix.UI.Wizard
Imports FMergeControl
Imports FMergeBusiness

''' <summary>
'''  Form thâu tóm từng phần làm phát sinh lợi thế thương mại khi mua bán 
''' </summary>
Partial Public Class W_PiecemealAcquisitionGoodwill
    Inherits System.Windows.Forms.Form

#Region "Property"
#End Region

#Region "Event Handling"

    Private Sub W_PiecemealAcquisitionGoodwill_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsWPiecemealAcquisitionGoodwill
            .gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod)
            .gf_IntializeForm(cboGoodwill, cboInvSub, cboMI)
        End With
        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' A user group without view rights to "GrpRestructuring" has the form closed during load.
        If clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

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

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Each transaction year type binds different columns.
            If pclsWPiecemealAcquisitionGoodwill.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWPiecemealAcquisitionGoodwill.pgTransactionYearType = "Quarter" Then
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
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' A group chosen for an earlier entity is not kept.
        cboGroup.Text = ""
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' The closing and average rates come from the entity and the period selected at this point.
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddClosingRate, numAddClosingCode, numAddClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
    End Sub

    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGoodwill.DataCompleteBinding, cboInvSub.DataCompleteBinding, cboMI.DataCompleteBinding
        ' Shared by the three account lookups, so the sender decides which grid is styled.
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

#End Region

End Class
