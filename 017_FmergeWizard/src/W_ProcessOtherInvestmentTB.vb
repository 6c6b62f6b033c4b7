Imports FMergeBusiness

''' <summary>
''' The other-investment twin of W_ProcessAssociateTB: the same wizard pages and handlers, with the
''' entity, period and investment lookups filled by clsWProcessOtherInvestmentTB. The handlers below
''' run after the base ones for the same events and refill those lookups.
''' </summary>
Public Class W_ProcessOtherInvestmentTB
    Inherits W_ProcessAssociateTB

    Private pclsWProcessOtherInvestmentTB As New clsWProcessOtherInvestmentTB

    ''' <summary>
    ''' Lists the other-investment entities (entity type 4) instead of the associates.
    ''' </summary>
    Private Sub W_ProcessOtherInvestmentTB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsWProcessOtherInvestmentTB.gf_IntializeForm(cboEntity, cboPeriod, dgvImportedTB, _
                                                         lblExchangeDifference, lblExchangeDifference02, lblPeriod)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        pclsWProcessOtherInvestmentTB.gf_RetrieveEntityHistoryInfo(cboEntity, cboEntityInvestInfo)
    End Sub

    ''' <summary>
    ''' This layout has no separate forex page, so a failed clear returns to the import page.
    ''' </summary>
    Public Sub ShowTBForexPage()
        ShowImportTBPage()
    End Sub

End Class
