Option Explicit On

Imports GlobalModule
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports DrateTix
Imports FMergeControl

Public Class W_ProcessAssociateMTB
    Inherits W_ProcessAssociateTB


#Region "Variable Dclaration"
    Dim pclsWProcessAssociateTB As clsWProcessAssociateTB
    Dim pclsWProcessTB As clsWProcessTB
#End Region

    'Form constructor
    Public Sub New()
        ' The helper classes are created before InitializeComponent, so they exist before any
        ' designer-driven event can run.
        MyBase.New()
        pclsWProcessAssociateTB = New clsWProcessAssociateTB
        pclsWProcessTB = New clsWProcessTB
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub W_ProcessAssociateOBTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        lblPeriod.Visible = True
        cboPeriod.Visible = True
        Label3.Text = "Select Entity and Import Location"
        Label2.Text = "Select entity and trial balance location, and then click Next button"
        ' Checked on every Shown event, and the form closes at once when the user group may not
        ' view it.
        If gf_ValidateAllowViewForm("ImportAssoTB", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
    Private Sub WizardNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextImport.Click
        Dim lintButton As DialogResult
        Dim lstrEntity As String
        Dim lstrPeriod As String
        ' This handler is bound only to btnNextImport, so the Case Else branch does nothing.
        Select Case sender.name
            Case "btnNextImport"
                'To validate the form
                ErrorProvider.Clear()

                'Get the entity and period
                lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")
                ' The period code comes from the Fin_Period_Code column of the lookup, not from
                ' the displayed text.
                lstrPeriod = cboPeriod.Text("Fin_Period_Code")

                'Check allow process for OB Trial balance
                If gf_ValidateAllowProcessForm("ImportAssoTB", UserGroupId) = False Then
                    Exit Sub
                End If

                'Check if COA had created
                If pclsWProcessAssociateTB.gf_CheckIsCOAExits(lstrEntity, "") = False Then
                    Exit Sub
                End If

                'Check Year Lock
                If gf_ValidateYearLock(cboPeriod, False) = False Then
                    Exit Sub
                End If

                'Check TB on opening period
                If pclsWProcessTB.gf_CheckOnOpeningPeriod(lstrPeriod) = True Then
                    gclsError.gf_ErrorHandler("MTBonOpen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Exit Sub
                End If

                'Check Location cannot blank
                If pclsWProcessAssociateTB.gf_Validate(ErrorProvider, txtLocation) = False Then
                    Exit Sub
                End If

                'Check associate opening TB or previous month TB exit
                If pclsWProcessAssociateTB.gf_ValidateAssOpeningExits(lstrEntity, Nothing) = False Then
                    ' This is reached only when gf_ValidateAssOpeningExits returned False, and a
                    ' False result here also stops the import.
                    If pclsWProcessAssociateTB.gf_ValidatePreviousMonthOpeningExits(lstrEntity, lstrPeriod, "") = False Then
                        Exit Sub
                    End If

                    'Check current rate cannot be zero
                    If Not IsNumeric(txtCurRate.Text) OrElse CDbl(txtCurRate.Text) <= 0 Then
                        Me.ErrorProvider.SetError(txtCurRate, resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    End If

                    If Not IsNumeric(txtPLCurRate.Text) OrElse CDbl(txtPLCurRate.Text) <= 0 Then
                        Me.ErrorProvider.SetError(txtPLCurRate, resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    End If

                    'Check Monthly TB Exits
                    If pclsWProcessAssociateTB.gf_ValidateAssMonthlyTBExits(lstrEntity, lstrPeriod) = False Then
                        lintButton = gclsError.gf_ErrorHandler("MonthlyAssNotExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                        ' When no monthly TB exists yet, the user must confirm with OK, and Cancel
                        ' leaves the database unchanged.
                        If lintButton = DialogResult.OK Then
                            Call ImportAssociateTrialBalance()
                        Else
                            Exit Sub
                        End If
                    Else
                        'Call Import Investor TB
                        Call ImportAssociateTrialBalance()
                    End If
                Else
                    ' This is reached only when gf_ValidateAssOpeningExits returned True, and the
                    ' import is not run on this path.
                    gclsError.gf_ErrorHandler("OpeningPreAcqNotExits", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Exit Sub
                End If

            Case Else

        End Select
    End Sub
    Private Function ImportAssociateTrialBalance() As Boolean
        Dim lstrEntity As String
        Dim lstrEntityName As String
        Dim lstrPeriod As String
        Dim lstrFinPeriod As String
        Dim lstrFinYear As String

        ' The result starts as True and is set to False only on some of the failure paths below.
        ImportAssociateTrialBalance = True

        'get entity code
        lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")

        'get Period code
        lstrPeriod = cboPeriod.Text("Fin_Period_Code")

        'get Default Date 
        Call pclsWProcessAssociateTB.gf_RetrieveRecord(dtpDate, lstrPeriod)

        'Begin Transaction
        FMergeBusiness.clsConnection.gf_BeginTrans()

        ' Clearing the earlier rows happens inside the transaction, so any rollback below brings
        ' back the rows it removed.
        If pclsWProcessAssociateTB.gf_ClearDuplicateTB(lstrEntity, dtpDate, 0, "AddAss") = False Then
            'Rollback Trans
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            Call ShowImportTBPage()
            Exit Function
        End If

        'Save Monthly TB into tables
        '------------------------------------------------------------
        lstrEntityName = ""
        If pclsWProcessAssociateTB.gf_ImportTrialBalance(txtLocation, lstrEntity, chkImportPreAcq, dtpDate, "AddAss", cboEntityInvestInfo, txtPLCurRate, txtCurRate, cboPeriod, lExcelDataset, lstrEntityName, False) = False Then
            ImportAssociateTrialBalance = False
            'Rollback Trans
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            Call ShowImportTBPage()
            Exit Function
        End If

        'Validation And TrialBalance able to store into databased
        '-------------------------------------------------------
        If pclsWProcessOBTB.gf_TBValidation(dgvImportedPreAcq, lExcelDataset, dgvErrorList, lstrEntity, Label19) = False Then
            'MGSBOX Unmapped COA Code
            gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

            'Set buttons and panel status
            'To Make Wizard to be invisible same as clsPreAcqWizard
            Call WizardInvisible()
            btnExportExcel.Visible = True
            ' The rollback comes after the error grid has been filled, so the unmapped codes stay
            ' on screen for export even though nothing is saved.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            ImportAssociateTrialBalance = False
            Exit Function
        End If

        'Make sure the excel file contain current entity RE
        'If the consolidated RE not exists, then don't proceed import TB
        If pclsWProcessAssociateTB.gf_ValidateAssoTBExcelFileGotRE(lstrEntity, lstrPeriod, "AddAss", 0) = False Then
            'Rollback Trans
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

            'Display TB import
            Call ShowImportTBPage()
            Exit Function
        End If

        'Validation direct validation.
        '-------------------------------------------------------------------------
        If pclsWProcessAssociateTB.ValidationImportTB(lstrEntity, cboPeriod, chkImportPreAcq, dtpDate) = False Then

            'If show wizard button then wizard will be invisible and rollback
            'also error will disply on the screen
            'Rollback Trans
            FMergeBusiness.clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

            'Display TB import
            Call ShowImportTBPage()
            Exit Function
        End If

        'Audit trail to record the TB Imported
        'Single Rec.
        '------------------------------------------------------------
        lstrFinYear = ""
        lstrFinPeriod = ""
        ' Both strings are reset first and then filled from the period code, giving the year and
        ' period recorded in the audit trail.
        Call gs_RetrieveFinancialYearNPeriod(lstrPeriod, lstrFinYear, lstrFinPeriod)
        ' The audit record is written inside the same transaction, so it is committed only
        ' together with the import, and a failed insert rolls the whole import back.
        If gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", cboEntity.Text.Trim, "", "", lstrFinYear, lstrFinPeriod, "", "Import", True, txtLocation.Text) = False Then
            'Rollback Trans
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            'Display TB import
            Call ShowImportTBPage()
            Exit Function
        End If

        'Commit Trans after import and validation 
        FMergeBusiness.clsConnection.gf_CommitTrans()

        ' This runs after the commit, so a False result here leaves the import saved and only
        ' skips opening the pre-acquisition panel.
        If pclsWProcessAssociateTB.gf_PreAcqInitialize(dgvImportedPreAcq, lstrEntity, dtpDate, "AddAss", cboEntityInvestInfo) = True Then
            Call WizardInvisible()
            With grpImportPreAcq
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
        End If
    End Function
End Class
