Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Math

Partial Public Class W_NewCompany
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Created per form instance, before InitializeComponent runs.
    ''' </summary>
    Private pclsNewCompanyWizard As New FMergeBusiness.clsNewCompanyWizard
    Private pclsEntity As New FMergeBusiness.clsEntity

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer adds none; managed cleanup is skipped when
        ' called from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Events"
    Private Sub W_NewCompany_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            pclsNewCompanyWizard.gf_IntializeForm(cboCurrentQuater, cboPrvQuater, cboCurrency)
            WizardShow(grpbWelcome)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Single handler for the forward buttons of every page, chosen by the sender's Name. Each page is
    ''' checked by gf_Validate before the next one shows; the company is created on the progress page
    ''' and its default accounts are set on the retained earning page that follows.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWelcomeNext.Click, btnCompanyInfoNext.Click, btnFinPeriodNext.Click, btnTransNext.Click, btnCashFlowNext.Click, btnProgressNext.Click, btnNextRetainEarning.Click, btnFinish.Click
        Select Case sender.name
            Case "btnWelcomeNext"
                WizardShow(grpbCompanyInfo)
                txtCompanyName.Focus()
            Case "btnCompanyInfoNext"
                If pf_Validate("Group") Then WizardShow(grpbFinPeriod)
            Case "btnFinPeriodNext"
                If pf_Validate("Period") Then WizardShow(grpbTransaction)
            Case "btnTransNext"
                ' The transaction setting limits the cash flow settings, so it is chosen first.
                If pf_Validate("Transaction") Then WizardShow(grpbCashFlow)
            Case "btnCashFlowNext"
                If pf_Validate("Cash") Then WizardShow(grpbProgress)
            Case "btnProgressNext"
                ' Once saving starts the group exists, so there is no way back to change it.
                btnProgressBack.Enabled = False
                btnProgressNext.Enabled = False
                If pclsNewCompanyWizard.gf_SaveRecord(txtCompanyName, txtCoShName, txtEntityName, txtEntityShortName, txtEntityID, txtCompRegNo, _
                        txtTotalShare, dtpstart, dtpEntityDate, chkShowDetail, rbtnMovementRate, rbtnYTDRate, txtJournalPrefix, txtRunningNo, _
                        chkIndustries, chkCustomerLocation, chkCustomerAssets, txtPrevFiscalYear, dtpPrevStartDate, dtpPrevEndDate, cboPrvQuater, _
                        txtCurrentFiscalYear, dtpCurrentStartDate, dtpCurrentEndDate, cboCurrentQuater, rbtnYear, rbtnQuarter, rbtnMonth, _
                        rbtnTransYear, rbtnTransQuarter, rbtnTransPeriod, ProgressBarSetup, lblStatus) Then
                    pclsNewCompanyWizard.gf_IntializeAccLookUp(cboRetainEarningAcc, cboCurProfitLossAcc, cboAcquisition, cboRealisedDisposal, cboExchange, _
                        CboOpMisc, cboMiscellaneous, cboAssociateDebit, cboAssociateCredit, cboTaxAssociate)
                    WizardShow(grpbRetainEarning)
                End If
            Case "btnNextRetainEarning"
                If pf_Validate("RetainEarning") Then
                    ' gf_UpdateGroupProfile reports its steps on the progress page.
                    WizardShow(grpbProgress)
                    If pclsNewCompanyWizard.gf_UpdateGroupProfile(cboRetainEarningAcc, cboCurProfitLossAcc, cboCurrency, ProgressBarSetup, lblStatus, cboExchange, _
                            cboAcquisition, cboMiscellaneous, cboRealisedDisposal, cboAssociateDebit, cboAssociateCredit, cboTaxAssociate, CboOpMisc) Then
                        WizardShow(grpbFinish)
                    Else
                        WizardShow(grpbRetainEarning)
                    End If
                End If
            Case "btnFinish"
                Me.Close()
        End Select
    End Sub

    Private Sub WizardBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWelcomeCancel.Click, btnCompanyInfoBack.Click, btnFinPeriodBack.Click, btnTransBack.Click, btnCashFlowBack.Click, btnProgressBack.Click
        Select Case sender.name
            Case "btnWelcomeCancel"
                Me.Close()
            Case "btnCompanyInfoBack"
                WizardShow(grpbWelcome)
            Case "btnFinPeriodBack"
                WizardShow(grpbCompanyInfo)
            Case "btnTransBack"
                WizardShow(grpbFinPeriod)
            Case "btnCashFlowBack"
                WizardShow(grpbTransaction)
            Case "btnProgressBack"
                WizardShow(grpbCashFlow)
        End Select
    End Sub

    ''' <summary>
    ''' Checks one page of the wizard; Type names the page as gf_Validate knows it.
    ''' </summary>
    Private Function pf_Validate(ByVal Type As String) As Boolean
        Return pclsNewCompanyWizard.gf_Validate(txtCompanyName, txtCoShName, txtEntityName, txtEntityShortName, txtJournalPrefix, txtRunningNo, _
                txtPrevFiscalYear, dtpPrevStartDate, dtpPrevEndDate, cboPrvQuater, txtCurrentFiscalYear, dtpCurrentStartDate, dtpCurrentEndDate, _
                cboCurrentQuater, Type, ErrorProvider, cboRetainEarningAcc, cboCurProfitLossAcc, chkIndustries, chkCustomerLocation, chkCustomerAssets, _
                cboCurrency, cboExchange, txtTotalShare, rbtnYear, rbtnQuarter, rbtnMonth, cboAcquisition, cboMiscellaneous, cboRealisedDisposal, _
                cboAssociateDebit, cboAssociateCredit, cboTaxAssociate, rbtnTransYear, rbtnTransQuarter, rbtnTransPeriod, dtpstart, dtpEntityDate, _
                CboOpMisc, txtEntityID)
    End Function

    ''' <summary>
    ''' Hides every page of the wizard and fills the form with the one given.
    ''' </summary>
    Private Sub WizardShow(ByVal grpPage As GroupBox)
        For Each grp As GroupBox In New GroupBox() {grpbWelcome, grpbCompanyInfo, grpbFinPeriod, grpbTransaction, grpbCashFlow, grpbProgress, grpbRetainEarning, grpbFinish}
            grp.Visible = False
        Next
        With grpPage
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.White
        End With
    End Sub

    ''' <summary>
    ''' The cash flow setting may not be finer than the transaction setting: by year leaves only the
    ''' year, by quarter also the quarter, by period all three. Every change clears the cash flow choice.
    ''' </summary>
    Private Sub rbtnTrans_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTransYear.CheckedChanged, rbtnTransQuarter.CheckedChanged, rbtnTransPeriod.CheckedChanged
        ErrorProvider.Clear()
        Dim rbtn As RadioButton = CType(sender, RadioButton)
        rbtnYear.Checked = False
        rbtnQuarter.Checked = False
        rbtnMonth.Checked = False
        rbtnYear.Enabled = True
        rbtnQuarter.Enabled = Not (rbtn.Checked And rbtn.Name = "rbtnTransYear")
        rbtnMonth.Enabled = Not rbtn.Checked Or rbtn.Name = "rbtnTransPeriod"
    End Sub

    Private Sub txtCommon_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtCompanyName.KeyPress, txtCoShName.KeyPress, txtEntityName.KeyPress, txtEntityShortName.KeyPress
        Try
            ' Any key whose character code is in this list is swallowed in all four name boxes.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Or Asc(e.KeyChar) = 123 Or Asc(e.KeyChar) = 125 Or Asc(e.KeyChar) = 37 Then
                e.Handled = True
            End If

            ' The short-name boxes also reject the space.
            Select Case DirectCast(sender, FMerge_TextBox).Name
                Case "txtCoShName", "txtEntityShortName"
                    If Asc(e.KeyChar) = 32 Then
                        e.Handled = True
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by every account lookup; gf_IntializeAccLookUp gives each the Fin_COA_Code, COA_Code and
    ''' Description columns.
    ''' </summary>
    Private Sub cboAcc_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRetainEarningAcc.DataCompleteBinding, cboCurProfitLossAcc.DataCompleteBinding, cboAcquisition.DataCompleteBinding, cboRealisedDisposal.DataCompleteBinding, cboExchange.DataCompleteBinding, CboOpMisc.DataCompleteBinding, cboMiscellaneous.DataCompleteBinding, cboAssociateDebit.DataCompleteBinding, cboAssociateCredit.DataCompleteBinding, cboTaxAssociate.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV
        cbo = sender
        With cbo.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboCurrency_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCurrency.DataCompleteBinding
        With cboCurrency.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CurrencyDefult_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("CurrencyCode").HeaderText = "Currency Code"
            .Columns("CurrencyCode").Width = 105
        End With
    End Sub

    Private Sub cboQuater_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCurrentQuater.DataCompleteBinding, cboPrvQuater.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV
        cbo = sender
        With cbo.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Quarters"
        End With
    End Sub
#End Region
End Class
