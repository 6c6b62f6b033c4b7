' Imports an opening trial balance for another investment, tagged "OpenOth", through the same
' wizard layout. When shown, the form hides the exchange-difference panel and the acquisition
' choices, forces the new-acquisition option on, and locks the P&L rate. On Next with the
' opening-balance option chosen, it checks the chart of accounts and then the acquisition period.
' An opening check that returns False asks the user to confirm. The import then clears and loads
' the TB inside one clsConnection transaction and commits only if both steps succeed.
#Region " Namespace imports "
Imports System
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
#End Region
Public Class W_ProcessOtherInvestmentOBTB

#Region "Declare Variable"

    Private pclsWProcessOtherInvestmentTB As New clsWProcessOtherInvestmentTB
    Private pclsError As New clsError

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    Private Sub W_ProcessOtherInvestmentOBTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        pnlExchangeDiff.Visible = False
        pnlPreAcq.Visible = True
        chkImportPreAcq.Visible = False
        rbtnNewAcq.Visible = False
        rbtnAddAcq.Visible = False
        cboEntityInvestInfo.Enabled = True
        rbtnOpeningBalance.Visible = True
        ' rbtnNewAcq stays checked while hidden, so gf_CheckAcqCorrectPeriod always receives it as
        ' checked unless other code changes it.
        rbtnNewAcq.Checked = True
        ' The P&L rate cannot be edited here; it is filled by txtCurRate_Validated instead.
        txtPLCurRate.Enabled = False
    End Sub
    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextImport.Click

        Dim strButtonName As Object = sender.name
        Dim intResult As DialogResult

        If strButtonName = "btnNextImport" Then
            ' Nothing happens on Next unless the opening-balance option is selected.
            If rbtnOpeningBalance.Checked = True Then
                If pclsWProcessOtherInvestmentTB.gf_CheckIsCOAExits(cboEntity, cboPeriod) = False Then
                    Exit Sub
                End If

                ' An acquisition-period failure always stops with "InvalidAcqPeriod", before any
                ' database work starts.
                If pclsWProcessOtherInvestmentTB.gf_CheckAcqCorrectPeriod(cboEntityInvestInfo, chkImportPreAcq, rbtnNewAcq, dtpDate, cboEntity) = False Then
                    pclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Exit Sub
                End If

                ' Here a False result only warns: OK continues with the import, and Cancel stops.
                If pclsWProcessOtherInvestmentTB.gf_ValidateAssOpeningExits(cboEntity) = False Then
                    intResult = pclsError.gf_ErrorHandler("OpeningAssNotExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If intResult = DialogResult.OK Then
                        ImportOpeningOtherInvestmentTrialBalance()
                    Else
                        Exit Sub
                    End If
                Else
                    ImportOpeningOtherInvestmentTrialBalance()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when both the clear and the import succeed; the click handler ignores the
    ''' result. Unlike the monthly import, no record is retrieved before the transaction begins.
    ''' </summary>
    Private Function ImportOpeningOtherInvestmentTrialBalance() As Boolean

        Dim blnCommit As Boolean = True

        Call clsConnection.gf_BeginTrans()
        ' The clear and the import share one transaction, so an import failure also rolls back the
        ' cleared data.
        If pclsWProcessOtherInvestmentTB.gf_ClearDuplicateTB(cboEntity, chkImportPreAcq, dtpDate, "OpenOth", "Normal") = False Then
            blnCommit = False
            Call clsConnection.gf_RollbackTrans()
            pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowTBForexPage()
        Else
            If pclsWProcessOtherInvestmentTB.gf_ImportTrialBalance(txtLocation, cboEntity, ProgressBarCOA, chkImportPreAcq, dtpDate, "OpenOth", cboEntityInvestInfo, txtPLCurRate, txtCurRate, cboPeriod) = False Then
                blnCommit = False
                Call clsConnection.gf_RollbackTrans()
                ShowImportTBPage()
            Else
                Call clsConnection.gf_CommitTrans()
                ' The commit is already done, so a False result leaves the wizard page unchanged
                ' while the imported data stays saved.
                If pclsWProcessOtherInvestmentTB.gf_PreAcqInitialize(dgvImportedPreAcq, cboEntity, dtpDate, "OpenOth") = True Then
                    WizardInvisible()
                    With grpImportPreAcq
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If
            End If
        End If

        Return blnCommit

    End Function

    ''' <summary>
    ''' Copies the current rate into the locked P&amp;L rate, so once txtCurRate has been validated
    ''' the import receives both rates as the same text, e.g. 4.25 and 4.25.
    ''' </summary>
    Private Sub txtCurRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurRate.Validated
        txtPLCurRate.Text = txtCurRate.Text
    End Sub

End Class
