' Turns the inherited associate trial-balance wizard page into an opening (or acquisition)
' trial-balance import. On Shown it hides, shows and relabels the inherited controls. The Next
' button runs a chain of guards, and any failure ends the click.
' ImportOpeningAssociateTrialBalance then does all its database work inside one transaction: it
' clears earlier data, imports, checks chart mapping, retained earnings and balance, and writes
' the audit trail. Only after the commit does it set up the pre-acquisition details.
Option Explicit On
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeControl
Imports FMergeBusiness
Imports GlobalModule

Public Class W_ProcessAssociateOBTB
    Inherits W_ProcessAssociateTB

    ''' <summary>
    ''' The form's own helper instance. It serves every "OpenAss" call below: clearing, import, the
    ''' retained-earnings check, the balance check and pre-acquisition setup.
    ''' </summary>
    Dim pclsWProcessAssociateTB As New clsWProcessAssociateTB


    ''' <summary>
    ''' rbtnNewAcq is hidden but still set to checked, so gf_CheckAcqCorrectPeriod always receives
    ''' it as a fixed checked input.
    ''' </summary>
    Private Sub W_ProcessAssociateOBTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.pnlExchangeDiff.Visible = False
        Me.pnlPreAcq.Visible = True
        Me.chkImportPreAcq.Visible = False
        Me.rbtnNewAcq.Visible = False
        Me.rbtnAddAcq.Visible = False

        Me.cboEntityInvestInfo.Enabled = True

        Me.rbtnOpeningBalance.Visible = True
        Me.rbtnNewAcq.Checked = True
        ' The P&L rate box is locked, so its value comes from the copy made in
        ' txtCurRate_Validated.
        Me.txtPLCurRate.Enabled = False


        Me.Label47.Text = Me.Text
        Me.Label1.Text = Me.Text
        ' Contains("acq") also matches "acquisition", so any caption with "acq" in any case, such
        ' as "Associate Acq TB", takes the acquisition labels. In that branch the delete button
        ' keeps its designed text, and both branches show it.
        If (Me.Text.ToLower().Contains("acquisition")) = True Or (Me.Text.ToLower().Contains("acq")) = True Then
            Me.rbtnOpeningBalance.Text = "Import Aquisition TB"
            Me.rbtnDeletePreAcq.Visible = True
        Else
            Me.rbtnOpeningBalance.Text = "Import Opening TB"
            Me.rbtnDeletePreAcq.Text = "Delete Opening TB"
            Me.rbtnDeletePreAcq.Visible = True
        End If

    End Sub

    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextImport.Click
        Dim lint_Answer As DialogResult
        Dim lstr_Entity As String
        ' The handler is bound only to btnNextImport, and work happens only when
        ' rbtnOpeningBalance is checked.
        Select Case sender.name
            Case Is = "btnNextImport"
                ' Clearing first means marks from an earlier attempt don't survive into this round
                ' of checks.
                Me.ErrorProvider.Clear()

                If rbtnOpeningBalance.Checked Then

                    ' Reads the entity main code column from the entity combo's selected row. The
                    ' same code feeds the chart-of-accounts check and the opening-account check.
                    lstr_Entity = Me.cboEntity.Text("Fin_Entity_Main_Code")

                    ' The guards run in order: permission, chart of accounts, year lock,
                    ' acquisition period, then inputs. The first one to fail ends the click before
                    ' any transaction starts.
                    If clsData.gf_ValidateAllowProcessForm("HistGrpStructAsso", clsData.UserGroupId) = False Then
                        Exit Sub
                    End If

                    If pclsWProcessAssociateTB.gf_CheckIsCOAExits(lstr_Entity, "") = False Then
                        Exit Sub
                    End If

                    If clsData.gf_ValidateYearLock(Me.cboPeriod, False) = False Then
                        Exit Sub
                    End If

                    'Check Associate T/B date have to be same as the investing information date, the date must same as the entity period code
                    If pclsWProcessAssociateTB.gf_CheckAcqCorrectPeriod(Me.cboEntityInvestInfo, Me.chkImportPreAcq, Me.rbtnNewAcq, Me.dtpDate, Me.cboEntity) = False Then
                        gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                        Exit Sub
                    End If

                    If pclsWProcessAssociateTB.gf_Validate(Me.ErrorProvider, Me.txtLocation) = False Then
                        Exit Sub
                    End If

                    '- Check if OpeningAss (Equity acc) for the related Entity Currency Setting code is in ENTITY or GROUP
                    If pclsWProcessAssociateTB.gf_ValidateAssOpeningExits(lstr_Entity, Me.cboEntityInvestInfo) = False Then
                        ' When the opening equity account is missing, OK lets the import go ahead.
                        ' First both rates must be numeric and above zero; the first one that
                        ' fails gets an InvalidForex mark.
                        lint_Answer = gclsError.gf_ErrorHandler("OpeningAssNotExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                        If lint_Answer = DialogResult.OK Then
                            'lint_Answer is IGNORE (true)
                            'On 20090602, GroupCurrencyCode and EntityCurrencyCode always have the same type and name, always use group currency to check
                            If Not IsNumeric(Me.txtCurRate.Text) OrElse Me.txtCurRate.Text <= 0 Then
                                ErrorProvider.SetError(Me.txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                                Exit Sub
                            End If

                            ' This box normally holds the copy of txtCurRate, so both checks
                            ' usually see the same figure.
                            If Not IsNumeric(Me.txtPLCurRate.Text) OrElse Me.txtPLCurRate.Text <= 0 Then
                                ErrorProvider.SetError(Me.txtPLCurRate, clsError.resourcesError.GetString("InvalidForex"))
                                Exit Sub
                            End If

                            Me.ImportOpeningAssociateTrialBalance()

                        Else
                            'lint_Answer is CANCEL (false)
                            Exit Sub
                        End If
                    Else
                        ' When the account exists, the rates are not checked before import.
                        Me.ImportOpeningAssociateTrialBalance()

                    End If
                End If


        End Select

    End Sub

    ''' <summary>
    ''' The value starts as True. Only the import failure and the chart-mapping failure set it to
    ''' False; the other failure paths roll back and exit while leaving it True.
    ''' </summary>
    Private Function ImportOpeningAssociateTrialBalance() As Boolean
        ImportOpeningAssociateTrialBalance = True

        Dim strNewProcessCode As String
        Dim strEntityCode As String
        Dim strProcessCode As String

        ' The investing company code from the selected investment row keys both the clearing step
        ' and the retained-earnings check.
        Dim strEntityCurCode As String = Me.cboEntityInvestInfo.Text("InvestingCompanyCode")

        clsConnection.gf_BeginTrans()

        strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

        'Check if Clear Data Success
        If pclsWProcessAssociateTB.gf_ClearDuplicateTB(strEntityCode, dtpDate, strEntityCurCode, "OpenAss") = False Then
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

            Me.ShowImportTBPage()

            Exit Function
        End If

        ''Import Trial Balance into Temp Table***********************************IMPORT TRIAl BALANCE TO TEMP**********************************
        strProcessCode = ""
        ' The "OpenAss" tag passed here matches the tag used by the clear, retained-earnings and
        ' pre-acquisition calls, so they all act on the same set of rows.
        If pclsWProcessAssociateTB.gf_ImportTrialBalance(Me.txtLocation, strEntityCode, Me.chkImportPreAcq, Me.dtpDate, "OpenAss", Me.cboEntityInvestInfo, Me.txtPLCurRate, Me.txtCurRate, Me.cboPeriod, Me.lExcelDataset, strProcessCode, False) = False Then
            ImportOpeningAssociateTrialBalance = False

            clsConnection.gf_RollbackTrans()

            Me.ShowImportTBPage()
            Exit Function
        End If

        ' On a mapping failure the user is not sent back to the import page. The wizard is hidden,
        ' the error grid fills the form, and export is offered so the unmapped codes can be fixed.
        If pclsWProcessOBTB.gf_TBValidation(Me.dgvImportedPreAcq, Me.lExcelDataset, Me.dgvErrorList, strEntityCode, Me.Label19) = False Then

            gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

            'Disable the TB Files Path button & Next button
            Me.WizardInvisible()

            'To allow user export the excel if error mapping of COA
            Me.btnExportExcel.Visible = True

            'To show Error listing to user
            clsConnection.gf_RollbackTrans()
            With Me.grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            ImportOpeningAssociateTrialBalance = False


        Else

            'Retrieve the Year & Period Code from DTP
            strNewProcessCode = clsExtended.gf_Period(Me.dtpDate.Value)


            If pclsWProcessAssociateTB.gf_ValidateAssoTBExcelFileGotRE(strEntityCode, strNewProcessCode, "OpenAss", strEntityCurCode) = False Then
                clsConnection.gf_RollbackTrans()

                gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Me.ShowImportTBPage()

                Exit Function
            End If


            '******************************************************************************************************************************
            '**************************************VALIDATION********************************************************************************
            '******************************************************************************************************************************


            If pclsWProcessAssociateTB.ValidationImportTB(strEntityCode, Me.cboPeriod, Me.chkImportPreAcq, Me.dtpDate) = False Then
                clsConnection.gf_RollbackTrans()

                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                Me.ShowImportTBPage()

                Exit Function
            End If

            'Audit Trailing
            Dim strYear As String = ""
            Dim strPeriod As String = ""
            Dim strTrxDate As String = Me.cboPeriod.Text("Fin_Period_Code")

            clsExtended.gs_RetrieveFinancialYearNPeriod(strTrxDate, strYear, strPeriod)
            If clsExtended.gf_AuditTrialInsert(Me.Name, Me.rbtnOpeningBalance.Text, Me.cboEntityInvestInfo.Text("TrxDate"), Me.cboEntityInvestInfo.Text, _
                                "", "", "", "", Me.cboEntity.Text.Trim, "", "", strYear, strPeriod, "", "Import", True, _
                                Me.txtLocation.Text) = False Then
                ' A failed audit insert rolls back the whole import, even though every earlier
                ' check passed. It reuses the not-balanced message.
                clsConnection.gf_RollbackTrans()

                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                Me.ShowImportTBPage()

                Exit Function
            End If

            ' From here on, changes are committed. If the pre-acquisition step below fails, the
            ' imported trial balance stays in place and only the pre-acquisition grid goes
            ' unshown.
            clsConnection.gf_CommitTrans()

            '- Insert G_APSUBDetails (Acquisition) During OBTB
            If pclsWProcessAssociateTB.gf_PreAcqInitialize(Me.dgvImportedPreAcq, strEntityCode, Me.dtpDate, "OpenAss", Me.cboEntityInvestInfo) Then
                Me.WizardInvisible()

                With Me.grpImportPreAcq
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = System.Drawing.Color.Transparent
                End With
            End If

        End If

    End Function

    ''' <summary>
    ''' The P&amp;L rate box is disabled in Shown, so it takes its value from this copy once
    ''' txtCurRate passes validation.
    ''' </summary>
    Private Sub txtCurRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurRate.Validated
        Me.txtPLCurRate.Text = txtCurRate.Text
    End Sub

End Class
