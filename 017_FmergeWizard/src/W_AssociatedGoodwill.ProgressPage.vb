' Runs the wizard's progress page. Moving forward onto it fills the result grid with the generated
' goodwill journal, sets up the calculation grid, and locks both grids. Going back sends step 0 to
' the COA page and flags it as cancelled. Finishing checks the user group's permission and then,
' in one transaction, reverses earlier support schedules and saves two goodwill row sets. After
' the commit it writes an audit trail entry and closes the form. On any failure it rolls back an
' open transaction, clears IsValidating and shows the error.
Imports DrateTix.FMerge_DataGridView_Ext
Imports DrateTix.FMerge_DataGridView
Imports DrateTix.UI.Wizard
Imports FMergeBusiness
Imports FMergeBusiness.clsConstants
Imports FMergeBusiness.clsDataApp
Imports DrateTix
Imports System.Data.SqlClient
Imports FMergeBusiness.clsFunctions_Wizard
Imports FMergeBusiness.clsConstants_Wizard

Partial Public Class W_AssociatedGoodwill
    Inherits System.Windows.Forms.Form

    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")

            'Populate Grid with DataSource
            pclsWAssociatedGoodwill.gf_Generate_Journal(dgAcquisitionII, dgResult, cboGoodwill, cboInvestment, numInvestmentCost, numShareholding _
                                        , numSharePurchase, numClosingRate, txtTotalDebit, txtTotalCredit, intGoodwillCOACode _
                                        , numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, numPercentage)
            ' The grids are disabled once they are filled, so the journal and calculation shown
            ' are what the close step saves.
            dgResult.Enabled = False
            pclsWAcquisitionGoodwill.gf_IntializeForm(dgResult, cboGoodwill, cboInvestment, txtInvestment, dgCalculation, txtGoodwill)
            dgCalculation.Enabled = False

        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim blnInTrans As Boolean = False
        Try
            ' A group that may not run this process returns here, before any transaction begins.
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                Me.WizardProgress.IsValidating = False
                Return
            End If
            clsConnection.gf_BeginTrans()
            ' The flag is set only after BeginTrans succeeds, so the catch block rolls back only a
            ' transaction that was opened.
            blnInTrans = True
            Dim strPeriod As String
            Dim pstrModuleTypeX As String = ""
            Dim pstrRelatedIDX As String = ""
            Dim chkBox As New CheckBox
            chkBox.Checked = False

            Dim strStep As String
            ' Forms named W_AssociatedGoodwill_PMAcq save the acquisition rows under step
            ' "PieceAss". Every other form saves them under "OpenAss".
            If Me.Name = "W_AssociatedGoodwill_PMAcq" Then
                strStep = "PieceAss"
            Else
                strStep = "OpenAss"
            End If

            ' The reversal runs inside the transaction, so a failure in either later save also
            ' undoes it.
            pclsWMIForeignExchangeReserve.gf_ReversePrevious_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkBox, Me.Name, False)

            ' To cater for 2 rows insertion
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, _
                                                    GoodWillCode, dtpDate, intGoodwillCOACode, numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, _
                                                    0, 0, 0, 0, 0, 0, _
                                                    cboGroup.Text("Fin_Entity_Main_Code"), txtAggregateCode2.Text, False, "", 0)

            ' The second save writes the acquisition grid under strStep, with zero goodwill
            ' amounts and no aggregate code.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgAcquisitionII, strStep, cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, _
                                        GoodWillCode, dtpDate, 0, 0, 0, 0, _
                                        0, 0, 0, 0, 0, 0, _
                                        0, "", False, "", 0)

            clsConnection.gf_CommitTrans()
            ' The flag is cleared after the commit, so an exception during the audit step does not
            ' roll back committed data.
            blnInTrans = False

            'Audit Trail
            Dim pdatPeriodOfFrom As String = ""
            Dim pdatPeriodOfTo As String = ""

            strPeriod = cboPeriod.Text("Fin_Period_Code")
            clsExtended.gs_RetrieveFinancialYearNPeriod(strPeriod, pdatPeriodOfFrom, pdatPeriodOfTo)

            ' If the audit insert fails, the saved data stays committed and the form stays open.
            If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", pdatPeriodOfFrom, pdatPeriodOfTo, "", "Process Data", False, "") = False Then
                Me.WizardProgress.IsValidating = False
                Return
            End If
            Me.Close()

        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            Me.WizardProgress.IsValidating = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


End Class
