' Runs an entity setup wizard in which one click handler serves every Next button and the Finish
' button, picking the next panel from the name of the button that was clicked. Each step hides all
' panels through WizardInvisible, then docks one group box to fill the form and shows it. Most
' steps first pass the whole set of form controls and the button name to
' pclsWSetupEntity.gf_Validate, and they move on only when it returns True. The default-settings
' step saves the entity, then saves the share-percentage base records, writes an audit-trail entry
' and shows the finished panel.
Imports System.Windows.Forms
Imports FMergeBusiness.clsMdlCreateStruc
Imports FMergeBusiness
Imports FMergeWizard.MDIFMerge_Wizard

Partial Public Class W_SetupEntity
    Inherits System.Windows.Forms.Form

#Region "WizardNextButton_Click"

    ''' <summary>
    ''' Routing relies on sender.name matching the control's Name property. Because sender is typed
    ''' as Object, that member is resolved late at run time, so renaming a button means editing the
    ''' matching string below too.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnNextEntityInfo.Click, btnNextGroup.Click, btnNextIsGroup.Click, btnNextEntityType.Click, btnNextPercentage.Click, btnNextPeriod.Click, btnNextBusinessType.Click, btnNextRegion.Click, btnNextCountry.Click, btnNextDefault.Click, btnNextProgress.Click, btnFinished.Click, btnDirectNext.Click
        ' Removes error markers left by an earlier step, so only the problems from this step's
        ' validation are shown.
        ErrorProvider.Clear()
        ' If none of the five entity-type options is checked, _Rbtn stays this new, unchecked
        ' RadioButton, so gf_Validate and gf_SaveRecord get a placeholder control rather than
        ' Nothing. The options are tested in a fixed order, and the first checked one wins.
        Dim _Rbtn As New RadioButton
        If rbtnPartnership.Checked = True Then
            _Rbtn = rbtnPartnership
        ElseIf rbtnSubsidiary.Checked = True Then
            _Rbtn = rbtnSubsidiary
        ElseIf rbtnAssociated.Checked = True Then
            _Rbtn = rbtnAssociated
        ElseIf rbtnOtherInvestment.Checked = True Then
            _Rbtn = rbtnOtherInvestment
        ElseIf rbtnUltimateHolding.Checked = True Then
            _Rbtn = rbtnUltimateHolding
        End If

        If sender.name = "btnNext" Then

            ' The first Next leaves the intro screen for the entity-info panel without any
            ' validation.
            WizardInvisible()
            With grpEntityInfo
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.White
            End With
            txtEntityID.Focus()
        ElseIf sender.name = "btnNextEntityInfo" Then
            ' Before leaving the entity-info step, the code checks that the current user group may
            ' process the "EntityProfile" form.
            Dim FormName As String = "EntityProfile"
            Dim strGroupID_ As String = clsData.UserGroupId
            Dim Result_ As Boolean = clsData.gf_ValidateAllowProcessForm(FormName, strGroupID_)
            ' The group id goes into a local variable for the call and is then written back, so
            ' any change the call makes to that variable also reaches clsData.UserGroupId. If
            ' Result_ is False, the wizard stays on the current panel.
            clsData.UserGroupId = strGroupID_

            If Result_ = True Then
                ' Every validated step passes the same long control list. Only the string argument
                ' differs, and it names the step so that gf_Validate knows which fields belong to
                ' it.
                If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
                           cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
                           cboBusinessSegment, "btnNextEntityInfo", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
                txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                    WizardInvisible()
                    With grpEntityGroup
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.White
                    End With
                End If
            End If
        ElseIf sender.name = "btnNextGroup" Then
            WizardInvisible()
            ' The group step has no validation. Answering Yes leads to the group-details panel,
            ' and any other answer skips straight to the entity-type panel.
            If rbtnYes.Checked = True Then
                With grpEntityIsGroup
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                txtGroupName.Focus()
            Else
                With grpEntityType
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            End If

        ElseIf sender.name = "btnNextIsGroup" Then

            ' Once the group details pass validation, this branch joins the non-group path at the
            ' entity-type panel.
            If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
                cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
                cboBusinessSegment, "btnNextIsGroup", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
                txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                WizardInvisible()

                With grpEntityType
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With

            End If
        ElseIf sender.name = "btnNextEntityType" Then
            ' Validated entity type leads to the period panel, and the focus goes to the start
            ' date.
            If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
                    cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
                    cboBusinessSegment, "btnNextEntityType", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
                    txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                WizardInvisible()
                With grpEntityPeriod
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                dtpStart.Focus()
            End If
        ElseIf sender.name = "btnNextPeriod" Then
            ' Validated period leads to the share-percentage panel, with the focus on the
            ' total-share box.
            If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
                    cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
                    cboBusinessSegment, "btnNextPeriod", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
                    txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                WizardInvisible()
                With grpEntityPercentage
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                txtTotalShare.Focus()
            End If
        ElseIf sender.name = "btnNextPercentage" Then
            ' Validated percentages lead to the direct/indirect holding panel, with the focus on
            ' the immediate-holding box.
            If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
               cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
               cboBusinessSegment, "btnNextPercentage", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
               txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                WizardInvisible()

                With grpDirectIndirect
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                txtImmediateHolding.Focus()
            End If
        ElseIf sender.name = "btnDirectNext" Then
            ' Validated holdings lead to the business-type panel.
            If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
             cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
             cboBusinessSegment, "btnDirectNext", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
             txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                WizardInvisible()

                With grpBusinessType
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            End If
        ElseIf sender.name = "btnNextBusinessType" Then
            ' The business-type, region and country steps move on without calling gf_Validate.
            WizardInvisible()

            With grpRegion
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.White
            End With
        ElseIf sender.name = "btnNextRegion" Then
            WizardInvisible()

            With grpCountry
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.White
            End With
        ElseIf sender.name = "btnNextCountry" Then
            WizardInvisible()
            ' CreateDataTable runs each time the user leaves the country step, after the panels
            ' are hidden and before grpPeriod is shown.
            CreateDataTable()
            With grpPeriod
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.White
            End With
        ElseIf sender.name = "btnNextDefault" Then
            ' This last validated step also does the save, so a failed validation leaves the user
            ' here with nothing written.
            If pclsWSetupEntity.gf_Validate(ErrorProvider, txtName, rbtnYes, txtGroupName, _Rbtn, txtTotalShare, txtNoofShare, _
                cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, _
                cboBusinessSegment, "btnNextDefault", cboCurrency, cbogroup, grpEntityType, grpEntityInfo, txtParvalue, _
                txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpStart, txtImmediateHolding, txtIntermediateHolding, txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID) Then
                WizardInvisible()
                ' The Next button on the progress panel is hidden, so the user cannot move on
                ' while the save below is running.
                btnNextProgress.Visible = False


                With grpProgress
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With

                ' Text values, checkbox states and the controls themselves, including the region,
                ' country and business-type grids, go to gf_SaveRecord together with ProgressBar
                ' and lblstatus. The first argument is always an empty string here.
                pclsWSetupEntity.gf_SaveRecord("", txtName.Text, txtGroupName.Text, txtShortName.Text, txtGroupShortName.Text, cbogroup, rbtnYes.Checked, _Rbtn, txtTotalShare.Text, txtNoofShare.Text, dtpStart.Value, dgvRegion, dgvCountry, dgvBusinessType, _
           cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, cboCustomerAssets, cboBusinessSegment, ProgressBar, lblstatus, cboCurrency, txtParvalue.Text, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, txtImmediateHolding, _
             txtIntermediateHolding, txtUltimateHolding, chkShowDetail.Checked, rbtnMovementRate, rbtnYTDRate, txtEntityID, txtCompRegNo, dtpActualAcqDate)
                ' This runs only after gf_SaveRecord has returned, so it comes after the entity
                ' record save.
                pclsMShareOfPercentageFormula.gf_SaveBasedRecord()

                '======================================New Audit Trial====================================================

                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtEntityID.Text.Trim, "", "", "", txtName.Text, "", "", "", "", "", "Insert", False, "") = False Then
                    ' When the audit insert returns False, the handler stops with the progress
                    ' panel still showing and the finished panel never shown. Nothing saved above
                    ' is rolled back here.
                    Exit Sub
                End If

                ' A second WizardInvisible hides the progress panel before the finished panel
                ' takes its place.
                WizardInvisible()

                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With

            End If
        ElseIf sender.name = "btnFinished" Then
            ' Finish only closes the form. All saving has already happened at the default-settings
            ' step.
            Me.Close()
        End If
    End Sub
#End Region


End Class
