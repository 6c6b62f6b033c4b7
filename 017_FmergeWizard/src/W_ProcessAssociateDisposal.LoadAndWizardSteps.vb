' Runs a wizard that either deletes stored pre-acquisition records for an entity or imports a
' spreadsheet and generates a journal from it. Load sets the default folder, the lookups and the
' dates. Lookup and grid events then format columns, fetch the entity's closing and average rates,
' and keep the share totals in step with the ticked rows. Each step's CloseFromNext handler checks
' its inputs in order and stops on the first failure. The delete path runs step 2, step 3, step 5
' and step 6. The import path runs step 2, step 4, the percentage page and step 5. The sStatus
' field tells step 3 whether to reload its list.
Option Explicit On

Imports DrateTix
Imports FMergeBusiness
Imports FMergeControl
Imports System.Windows.Forms

Partial Public Class W_ProcessAssociateDisposal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setup runs first and the view-permission check runs last, so a user without
    ''' "GrpRestructuring" view rights still triggers every lookup and date load before the form
    ''' closes.
    ''' </summary>
    Private Sub W_ProcessAssociatedisposal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bCheckSecurity As Boolean

        currentAssemblyFullName = Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' The folder used by the location box and the file dialog is read from sConsoleDefaultDir
        ' after this call, keyed on the form name and the executing assembly name.
        Call clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        Call clsExtended.CheckFolderExists(sConsoleDefaultDir)
        txtLocation.Text = sConsoleDefaultDir

        ' FilterIndex 1 makes the .xls filter the first one offered, which matches DefaultExt.
        With OpenFileDialog
            .InitialDirectory = sConsoleDefaultDir
            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
            .DefaultExt = "xls"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With
        ' rbtnDeletePreAcq_CheckedChanged also handles this radio, so ticking it here shows the
        ' entity panel.
        rbtnImportPreAcq.Checked = True
        Call pclsWProcessAssociateDisposal.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriodAss)
        Call pclsJournal.gf_RetrieveRecord(dtpDate)
        ' The journal date and the disposal date are both filled by the same journal lookup.
        Call pclsJournal.gf_RetrieveRecord(DispDate)
        rbtnAssociates.Checked = True

        ' Passing False as the last argument keeps this as a view check. Step 2 later checks the
        ' separate process permission.
        bCheckSecurity = clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False)
        If bCheckSecurity = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the key columns of the group lookup grid after it binds. Each named column must exist,
    ''' or Columns.Item throws.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns.Item("Imediate_Holding_Company_Code").Visible = False
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("RowNo").Visible = False

            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    ''' <summary>
    ''' Same layout step for the entity lookup. Only the description column is relabelled.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    ''' <summary>
    ''' The period lookup has different columns for each transaction year type. "Year" and "Quarter"
    ''' are handled by name, and any other value falls through to the period layout. The quarter
    ''' column name is used exactly as the data source spells it.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessAssociateDisposal.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessAssociateDisposal.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' The closing and average rates depend on both the entity and the chosen period. They are
        ' read when the entity or the period loses focus, and the import checks in step 2 require
        ' both to be above zero.
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As [Object], ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The journal date defaults to the end date of the chosen period. With no period chosen,
        ' the date and the rates are left as they are.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' Fin_Period_Code must convert to an integer. The empty check above keeps CInt from seeing
        ' "".
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(Me.cboPeriod.Text("Fin_Period_Code")), "EndDate")
        ' Fetches the rates again because they depend on the period, which has just changed.
        Call cboEntity_Validating(cboEntity, e)
    End Sub

    ''' <summary>
    ''' Column 10 is the tick box. Both totals are reset to zero and rebuilt from every ticked row,
    ''' so ticking or unticking any row gives a correct sum. Example: ticked rows with costs 1000
    ''' and 250.5 give a total of 1250.5 before formatting.
    ''' </summary>
    Private Sub dgSubsidiary_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgSubsidiary.CellValidated

        Dim iCtr As Integer

        Select Case e.ColumnIndex
            Case 10 'bSelected
                numSubsiSharePurchase.Text = 0
                numTotalCOIShareAcq.Text = 0

                With dgSubsidiary
                    For iCtr = 0 To .RowCount - 1
                        If .Rows(iCtr).Cells(10).Value Then 'bChecked
                            ' Text += CDbl(...) converts the current text to a number, adds to it
                            ' and writes the result back as text. The running total therefore
                            ' stays numeric until the formatting after the loop.
                            numTotalCOIShareAcq.Text += CDbl(.Rows(iCtr).Cells("ForexInvestmentCost").Value)
                            numSubsiSharePurchase.Text += CDbl(.Rows(iCtr).Cells("NoOfSharePurchased").Value)
                        End If
                    Next
                End With
                numTotalCOIShareAcq.Text = clsExtended.FormatNumber(numTotalCOIShareAcq.Text, False)
                numSubsiSharePurchase.Text = clsExtended.FormatNumber(numSubsiSharePurchase.Text, False)
        End Select

    End Sub

    ''' <summary>
    ''' Column 5 is the tick box for the shareholding grid.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgShareholding.CellValidated

        Dim ictr As Integer

        Select Case e.ColumnIndex
            Case 5 'bSelected
                ' The total is rebuilt from every ticked row whenever a tick changes, so
                ' unticking a row drops it from the total.
                numShareholding.Text = 0
                For ictr = 0 To dgShareholding.RowCount - 1
                    If dgShareholding.Rows(ictr).Cells(5).Value Then
                        numShareholding.Text += CDbl(dgShareholding.Rows(ictr).Cells("TotalShareIssued").Value)
                        ' Formatting happens inside the loop here. Each later addition therefore
                        ' converts the formatted text back to a number.
                        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' The check-all box ticks every subsidiary row and builds both totals in one pass. Unticking
    ''' clears every row and leaves both totals at zero.
    ''' </summary>
    Private Sub chkSubsiCostCheckCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSubsiCostCheck.CheckedChanged
        Dim iCtr As Integer

        numSubsiSharePurchase.Text = 0
        numTotalCOIShareAcq.Text = 0

        With dgSubsidiary
            If chkSubsiCostCheck.Checked Then
                For iCtr = 0 To .RowCount - 1
                    .Rows(iCtr).Cells(10).Value = True 'bChecked
                    numTotalCOIShareAcq.Text += CDbl(.Rows(iCtr).Cells("ForexInvestmentCost").Value)
                    numSubsiSharePurchase.Text += CDbl(.Rows(iCtr).Cells("NoOfSharePurchased").Value)
                Next
                numSubsiSharePurchase.Text = clsExtended.FormatNumber(numSubsiSharePurchase.Text, False)
                numTotalCOIShareAcq.Text = clsExtended.FormatNumber(numTotalCOIShareAcq.Text, False)
            Else
                For iCtr = 0 To .RowCount - 1
                    .Rows(iCtr).Cells(10).Value = False 'bChecked
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same check-all behaviour for the shareholding grid. The total shown is the sum of
    ''' TotalShareIssued over all rows when ticked and zero when unticked.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShareCheck.CheckedChanged
        Dim ictr, iCtr2 As Integer

        numShareholding.Text = 0
        If chkShareCheck.Checked Then
            For ictr = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(ictr).Cells(5).Value = True
                numShareholding.Text += CDbl(dgShareholding.Rows(ictr).Cells("TotalShareIssued").Value)
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next
        Else
            For iCtr2 = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(iCtr2).Cells(5).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both radios. Delete mode hides the entity panel, and import mode shows it
    ''' again.
    ''' </summary>
    Private Sub rbtnDeletePreAcq_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnDeletePreAcq.CheckedChanged, rbtnImportPreAcq.CheckedChanged
        ErrorProvider.Clear()
        If rbtnDeletePreAcq.Checked Then

            pnlEntity.Visible = False
        End If
        If rbtnImportPreAcq.Checked Then
            pnlEntity.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and the first failure ends the handler. It marks the field, sets
    ''' IsValidating to False and exits. Only when every check passes does the handler choose the
    ''' next page and set IsValidating to True.
    ''' </summary>
    Private Sub WizardStep2_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext

        Dim bCheckSecurity As Boolean

        ErrorProvider.Clear()
        bCheckSecurity = clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId)
        If bCheckSecurity = False Then
            Me.WizardStep2.IsValidating = False
            Exit Sub
        End If
        ' With neither radio ticked, the error is shown beside the delete radio.
        If rbtnImportPreAcq.Checked = False And rbtnDeletePreAcq.Checked = False Then
            ErrorProvider.SetError(rbtnDeletePreAcq, clsError.resourcesError.GetString("ChooseProcessType"))
            Me.WizardStep2.IsValidating = False
            Exit Sub
        ElseIf Me.cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
            Me.WizardStep2.IsValidating = False
            Exit Sub
        ElseIf rbtnDeletePreAcq.Checked = False Then
            If clsExtended.gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "") = False Then
                ErrorProvider.SetError(btnBrowse, clsError.resourcesError.GetString("FileNotExits"))
                Me.WizardStep2.IsValidating = False
                Exit Sub
            ElseIf pclsWProcessAssociateDisposal.gf_CheckPreviousDisp(cboEntity, DispDate) = False Then
                Me.WizardStep2.IsValidating = False
                Exit Sub
            ElseIf txtCurRate.Text <= 0 Then
                ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                Me.WizardStep2.IsValidating = False
                Exit Sub
            ElseIf txtPLCurRate.Text <= 0 Then
                ErrorProvider.SetError(txtPLCurRate, clsError.resourcesError.GetString("InvalidForex"))
                Me.WizardStep2.IsValidating = False
                Exit Sub
            ElseIf pclsWProcessAssociateDisposal.gf_ChecDispCorrectPeriod(DispDate) = False Then
                ErrorProvider.SetError(DispDate, clsError.resourcesError.GetString("TrxDateLoginPeriod"))
                Me.WizardStep2.IsValidating = False
                Exit Sub
            ElseIf clsData.gf_ValidateYearLock(cboPeriod, False) = False Then
                Me.WizardStep2.IsValidating = False
                Exit Sub
            End If
        End If
        ' Setting sStatus to any value other than "WizardStep5_ShowFromNext" makes step 3 reload
        ' its list the next time it opens.
        sStatus = "WizardStep2_CloseFromNext"
        ' Delete mode goes to the pre-acquisition list. Import mode goes to the chart-of-accounts
        ' page.
        If rbtnDeletePreAcq.Checked Then
            Me.WizardStep0.NextTo(WizardStep3)
        Else
            Me.WizardStep0.NextTo(WizardStep4)
        End If
        Me.WizardStep2.IsValidating = True
    End Sub

    Private Sub WizardStep3_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep3.CloseFromBack

        ' Going back from step 3 always returns to step 2.
        Call Me.WizardStep0.NextTo(WizardStep2)
        Me.WizardStep0.IsCancel = True

    End Sub

    Private Sub WizardStep3_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep3.CloseFromNext

        ' Step 5 runs the deletion for the rows chosen here.
        Call Me.WizardStep0.NextTo(Me.WizardStep5)
    End Sub

    ''' <summary>
    ''' The list is reloaded except when step 5 sent the user back after a failed deletion. Skipping
    ''' the reload keeps the user's selection. Any exception is swallowed, and the grid keeps its
    ''' earlier contents.
    ''' </summary>
    Private Sub WizardStep3_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardStep3.ShowFromNext

        Try
            If sStatus <> "WizardStep5_ShowFromNext" Then
                pclsWProcessAssociateDisposal.gf_RetrieveAvailablePreAcq(dgvList, cboEntity)
            End If
        Catch ex As Exception
            ' VoidException
        End Try
    End Sub

    Private Sub WizardStep4_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromBack
        ' Going back from step 4 returns to step 2, which skips step 3 because step 3 belongs only
        ' to the delete path.
        Call Me.WizardStep0.NextTo(WizardStep2)
        Me.WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The group and all three account lookups must be filled. Every account error is shown on
    ''' cboGroup, and its wording depends on whether associates or JV equity is chosen.
    ''' </summary>
    Private Sub WizardStep4_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromNext
        Dim sMsg As String

        ErrorProvider.Clear()
        If cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("SubGroupEntityBlank"))
            Me.WizardStep4.IsValidating = False
            Exit Sub
        ElseIf Me.cboInvestmentCOA.Text.Trim = "" Or Me.cboPnlCOA.Text.Trim = "" Or Me.cboTaxCOA.Text.Trim = "" Then
            sMsg = ""
            ' The message follows the chosen transaction type.
            If rbtnAssociates.Checked Then
                sMsg = clsError.resourcesError.GetString("MissingAssociatesCOA")
            Else
                sMsg = clsError.resourcesError.GetString("MissingJVEquityCOA")
            End If
            ErrorProvider.SetError(cboGroup, sMsg)
            Me.WizardStep4.IsValidating = False
            Exit Sub
        End If
        Me.WizardStep4.IsValidating = True
        Call Me.WizardStep0.NextTo(WizardPercentage)
    End Sub

    ''' <summary>
    ''' Going back from the percentage page returns to step 4.
    ''' </summary>
    Private Sub WizardPercentage_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardPercentage.CloseFromBack
        Call Me.WizardStep0.NextTo(WizardStep4)
        Me.WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The header wording depends on whether the form title contains "(Disp)".
    ''' </summary>
    Private Sub WizardPercentage_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardPercentage.ShowFromNext
        Try
            If Me.Text.Contains("(Disp)") Then
                lblInvSubsiHeader.Text = "Select total number of shares disposed"
            Else
                lblInvSubsiHeader.Text = "Select total number of shares held prior to subsidiary status"
            End If

            ' Each grid is filled only while it is empty. Going back and forward again therefore
            ' keeps the user's ticks and totals.
            If dgSubsidiary.RowCount = 0 Then
                Call pclsTrxEntity.gf_IntializeForm(dgSubsidiary, cboEntity, cboGroup, "", False, False)
            End If

            If dgShareholding.RowCount > 0 Then
                Exit Sub
            End If
            Call pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception
            ' VoidException
        End Try
    End Sub

    Private Sub WizardPercentage_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardPercentage.CloseFromNext
        Try
            ErrorProvider.Clear()
            ' The share count is rejected only when it equals zero, so a negative count passes.
            ' The shareholding total must be strictly greater than zero.
            If clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) = 0 Then
                ErrorProvider.SetError(numSubsiSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                Me.WizardPercentage.IsValidating = False
                Exit Sub
            ElseIf clsExtended.IsDBNumberNull(numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                Me.WizardPercentage.IsValidating = False
                Exit Sub
            End If
            Me.WizardPercentage.IsValidating = True
            ' Step 5 generates the journal for the import path.
            Call WizardStep0.NextTo(WizardStep5)
            Me.WizardStep0.IsCancel = True
        Catch ex As Exception
            ' VoidException
        End Try
    End Sub

    ''' <summary>
    ''' The progress bar is reset with a maximum of 3 each time this page opens.
    ''' </summary>
    Private Sub WizardStep5_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardStep5.ShowFromNext
        ProgressBarCOA.Visible = False
        ProgressBarCOA.Value = 0
        ProgressBarCOA.Maximum = 3
        ProgressBarCOA.Visible = True

        If rbtnDeletePreAcq.Checked Then
            ' After a successful deletion the bar is advanced and the wizard moves to step 6.
            If pclsWProcessAssociateDisposal.gf_DeleteSelectedPreAcq(dgvList, cboEntity, ProgressBarCOA, Me.Name) Then
                ProgressBarCOA.Value = ProgressBarCOA.Value + 1
                Call WizardStep0.NextTo(WizardStep6)
            Else
                Me.WizardStep5.IsValidating = False
                ' After a failed deletion, sStatus is set so that step 3 keeps its current list
                ' and the user can change the selection.
                sStatus = "WizardStep5_ShowFromNext"
                Call WizardStep0.NextTo(WizardStep3)
                Me.WizardStep0.IsCancel = True
            End If
        Else 'consolodate
            ' The import path hands off here to journal generation.
            Call gf_GenerateJournal()
        End If
    End Sub

End Class
