' Imports a monthly trial balance for another investment, tagged "AddOth", when the wizard's Next
' button is clicked. The click handler first gates on a chart-of-accounts check, then on an
' opening check whose False result opens the import path. On that path, a previous-month check can
' stop the run, and a monthly check can ask the user to confirm. The import clears existing TB
' data and loads the new balance inside one transaction held by clsConnection. It commits only if
' both steps succeed, then shows the pre-acquisition grid.
#Region " Namespace imports "
Imports System
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
#End Region
Public Class W_ProcessOtherInvestmentMTB

#Region " Privately-declared variables "

    Private pclsWProcessOtherInvestmentTB As New clsWProcessOtherInvestmentTB
    Private pclsError As New clsError

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The period label and combo are shown whenever the form appears, because this monthly import
    ''' passes cboPeriod to every check and to the import.
    ''' </summary>
    Private Sub W_ProcessOtherInvestmentMTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        lblPeriod.Visible = True
        cboPeriod.Visible = True
    End Sub

    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextImport.Click

        Dim strButtonName As Object = sender.name
        Dim intResult As DialogResult

        If strButtonName = "btnNextImport" Then

            If pclsWProcessOtherInvestmentTB.gf_CheckIsCOAExits(cboEntity, cboPeriod) = False Then
                Exit Sub
            End If


            ' The import path runs only when this returns False; a True result shows the
            ' "OpeningPreAcqNotExits" message and nothing is imported.
            If pclsWProcessOtherInvestmentTB.gf_ValidateAssOpeningExits(cboEntity) = False Then
                If pclsWProcessOtherInvestmentTB.gf_ValidatePreviousMonthOpeningExits(cboEntity, cboPeriod) = False Then
                    Exit Sub
                End If
                ' On False the user picks OK or Cancel: OK imports anyway, Cancel abandons. Both
                ' branches Exit Sub, so the import at the end of this block never runs twice.
                If pclsWProcessOtherInvestmentTB.gf_ValidateAssMonthlyTBExits(cboEntity, cboPeriod) = False Then
                    intResult = pclsError.gf_ErrorHandler("MonthlyAssNotExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If intResult = DialogResult.OK Then
                        ImportOtherInvestmentTrialBalance()
                        Exit Sub
                    Else
                        Exit Sub
                    End If
                End If
                ImportOtherInvestmentTrialBalance()
            Else
                pclsError.gf_ErrorHandler("OpeningPreAcqNotExits", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns True only when both the clear and the import succeed. The click handler ignores the
    ''' result, so failures surface only through the page it switches to.
    ''' </summary>
    Private Function ImportOtherInvestmentTrialBalance() As Boolean

        Dim blnCommit As Boolean = True


        ' This is called before the transaction begins, so it is not rolled back if a later step
        ' fails.
        Call pclsWProcessOtherInvestmentTB.gf_RetrieveRecord(dtpDate, cboPeriod)
        Call clsConnection.gf_BeginTrans()

        ' The clear runs in the same transaction as the import, so a failed import also undoes the
        ' clear.
        If pclsWProcessOtherInvestmentTB.gf_ClearDuplicateTB(cboEntity, chkImportPreAcq, dtpDate, "AddOth", "Normal") = False Then
            blnCommit = False
            Call clsConnection.gf_RollbackTrans()
            pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ' A clear failure shows a message and returns to the forex page, whereas an import
            ' failure returns silently to the import page.
            ShowTBForexPage()
        Else
            If pclsWProcessOtherInvestmentTB.gf_ImportTrialBalance(txtLocation, cboEntity, ProgressBarCOA, chkImportPreAcq, dtpDate, "AddOth", cboEntityInvestInfo, txtPLCurRate, txtCurRate, cboPeriod) = False Then


                blnCommit = False
                Call clsConnection.gf_RollbackTrans()
                ShowImportTBPage()
            Else
                Call clsConnection.gf_CommitTrans()
                ' The commit has already happened here, so a False result only leaves the wizard
                ' on its current page; the imported data stays saved.
                If pclsWProcessOtherInvestmentTB.gf_PreAcqInitialize(dgvImportedPreAcq, cboEntity, dtpDate, "AddOth") = True Then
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
End Class
