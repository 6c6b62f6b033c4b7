' Runs a wizard form that generates, deletes or exports segment data for a chosen entity and
' period. The selection page checks the chosen option, entity, file location and exchange rates.
' Rates come either from single closing and average rate boxes or, when the multiple-period box is
' checked, from the forex grid rows. Export runs at once from a folder dialog and closes the form.
' Generate goes through the progress, import and second progress pages, and delete goes through
' the delete step. Shared state lives in pclsWSegmentDiscontinue, whose pgTransactionYearType
' decides which period lookup columns appear.
Imports FMergeBusiness.clsExtended

Partial Public Class W_SegmentDiscontinue
    Inherits System.Windows.Forms.Form

    Private Sub W_SegmentDiscontinue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The file box and the open dialog both start at the application folder, so a file
        ' location is filled in even before any browsing.
        txtLocation.Text = Application.StartupPath
        OpenFileDialog.InitialDirectory = Application.StartupPath
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        ' FilterIndex is 1-based, so 1 preselects the .xls entry of the two-entry filter.
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True
        pclsWSegmentDiscontinue.gf_IntializeForm(cboEntity, cboPeriod, lblPeriod)
    End Sub

    ''' <summary>
    ''' Hides the code and row-number columns, so the lookup shows only the renamed description
    ''' column.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp

            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Picks the column layout by transaction year type: "Year" and "Quarter" get their own
            ' layouts, and any other value gets the period layout. A column name missing from the
            ' bound grid makes Columns(...) return Nothing, and setting a property on it throws.
            If pclsWSegmentDiscontinue.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWSegmentDiscontinue.pgTransactionYearType = "Quarter" Then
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

    ''' <summary>
    ''' Runs whenever either lookup loses focus. Single-period mode refreshes the closing rate set
    ''' and the average rate set. Multiple-period mode reloads the forex grid instead.
    ''' </summary>
    Private Sub cbo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating, cboEntity.Validating
        If Not chkMultiple.Checked Then
            gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
            gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")
        Else
            pclsWSegmentDiscontinue.gf_IntializeForm(dgvForex, cboPeriod, cboEntity)
        End If
        ' For the generate option, the description is cleared so text chosen for an earlier entity
        ' or period does not carry over. The description panel appears only while an entity is
        ' filled in.
        If rbtnSegDisC.Checked Then
            cboDescription.Text = ""
            If Not cboEntity.Text.Trim = "" Then
                pnlDescription.Visible = True
                pclsWSegmentDiscontinue.gf_IntializeForm(cboEntity, cboPeriod, chkMultiple, cboDescription)
            Else
                pnlDescription.Visible = False
            End If
        End If

    End Sub

    Private Sub WizardIntro_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardIntro.ShowFromNext
        ' Cancel is enabled as soon as the selection page is reached from the intro page.
        WizardStep0.CancelEnabled = True
    End Sub

    Private Sub WizardSelection_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSelection.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
    End Sub

    Private Sub WizardSelection_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSelection.CloseFromNext
        ' Old marks are cleared first. The checks run in order, and each failure sets IsValidating
        ' to False and exits, so the wizard stays on this page with only the first failing control
        ' flagged.
        ErrorProvider.Clear()
        If Not rbtnSegDisC.Checked And Not rbtnDeleteSegDisC.Checked And Not rbtnExport.Checked Then
            ErrorProvider.SetError(rbtnDeleteSegDisC, pclsError.resourcesError.GetString("ChooseProcessType"))
            WizardSelection.IsValidating = False
            Exit Sub
        ElseIf cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, pclsError.resourcesError.GetString("SubGroupEntityBlank"))
            WizardSelection.IsValidating = False
            Exit Sub
        ElseIf txtLocation.Text = "" Then
            ErrorProvider.SetError(txtLocation, pclsError.resourcesError.GetString("InvalidFile"))
            WizardSelection.IsValidating = False
            Exit Sub
        ElseIf rbtnExport.Checked Then
            ' Export path: a background thread running BackgroundProcessBar is started with a wait
            ' cursor before the folder dialog opens.
            Dim thread As System.Threading.Thread = Nothing
            thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            thread.Priority = System.Threading.ThreadPriority.Highest
            thread.IsBackground = True
            thread.Start()
            ' A cancelled dialog or an empty selected path skips the export, but the wizard still
            ' closes below.
            If FolderBrowserDialog.ShowDialog(Me) = DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
                Dim RptFileName As String = FolderBrowserDialog.SelectedPath
                Dim result As DialogResult = pclsError.gf_ErrorHandler("Are you sure to export?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)
                If result = DialogResult.OK Then
                    ' Only a False result from gf_ExecuteReport keeps the page open. A declined
                    ' confirmation or a failed folder check falls through and closes the form like
                    ' a successful export.
                    If pclsWSegmentDiscontinue.CheckFolderExists(RptFileName) Then
                        If Not pclsWSegmentDiscontinue.gf_ExecuteReport(cboPeriod, chkMultiple, RptFileName, txtLocation.Text) Then
                            Me.Cursor = Cursors.Default
                            Application.DoEvents()
                            SplashFrom.LoadingCircle1.Active = False
                            WizardSelection.IsValidating = False
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' Restores the cursor and stops the loading circle. DoEvents lets the form repaint
            ' before it closes.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            WizardStep0.BackEnabled = False
            WizardStep0.CancelEnabled = True
            WizardStep0.IsCancel = True
            Close()
        ElseIf Not rbtnBusiness.Checked And Not rbtnCustomer.Checked And Not rbtnAssets.Checked Then
            ErrorProvider.SetError(rbtnBusiness, pclsError.resourcesError.GetString("ChooseProcessType"))
            ErrorProvider.SetError(rbtnCustomer, pclsError.resourcesError.GetString("ChooseProcessType"))
            ErrorProvider.SetError(rbtnAssets, pclsError.resourcesError.GetString("ChooseProcessType"))
            WizardSelection.IsValidating = False
            Exit Sub
        Else
            ' Counts missing rates across the grid, up to two per row. Rows whose period code
            ' reads as 0 are skipped. For example, a row with a period code, a closing rate of 0
            ' and an average rate of 1.2 adds 1, which blocks the page.
            Dim lintInvalidForex As Integer = 0
            If chkMultiple.Checked Then
                With dgvForex
                    If .Rows.Count > 0 Then

                        For ldgvForexCount As Integer = 0 To .Rows.Count - 1
                            With .Rows(ldgvForexCount)
                                If IsDBNumberNothing(.Cells("Fin_Period_Code")) <> 0 Then
                                    If IsDBNumberNull(.Cells("Closing_Rate").Value) = 0 Then
                                        ' Grid errors are shown through the cell's ErrorText
                                        ' rather than the ErrorProvider.
                                        .Cells("Closing_Rate").ErrorText = pclsError.resourcesError.GetString("InvalidForex")
                                        lintInvalidForex += 1
                                    End If

                                    If IsDBNumberNull(.Cells("Average_Rate").Value) = 0 Then
                                        .Cells("Average_Rate").ErrorText = pclsError.resourcesError.GetString("InvalidForex")
                                        lintInvalidForex += 1
                                    End If
                                End If
                            End With
                        Next
                        If lintInvalidForex <> 0 Then
                            WizardSelection.IsValidating = False
                            Exit Sub
                        End If
                    End If
                End With
            Else
                ' In single-period mode both the closing rate and the average rate must read as
                ' greater than zero.
                If IsDBNumberNull(txtCurRate.Text) <= 0 Then
                    ErrorProvider.SetError(txtCurRate, pclsError.resourcesError.GetString("InvalidForex"))
                    WizardSelection.IsValidating = False
                    Exit Sub
                End If
                If IsDBNumberNull(txtPLCurRate.Text) <= 0 Then
                    ErrorProvider.SetError(txtPLCurRate, pclsError.resourcesError.GetString("InvalidForex"))
                    WizardSelection.IsValidating = False
                    Exit Sub
                End If
            End If
            ' Only generation reads the source file, so only generation requires the file to exist
            ' and a description to be given.
            If rbtnSegDisC.Checked Then
                If Not gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "") Then
                    WizardSelection.IsValidating = False
                    Exit Sub
                ElseIf cboDescription.Text.Trim = "" Then
                    ErrorProvider.SetError(cboDescription, pclsError.resourcesError.GetString("ErrorDescription"))
                    WizardSelection.IsValidating = False
                    Exit Sub
                End If
            End If
            ' The COA check applies to both generate and delete before the page is accepted.
            If Not pclsWSegmentDiscontinue.gf_IsCOAExits(cboEntity, cboPeriod) Then
                WizardSelection.IsValidating = False
                Exit Sub
            End If
            WizardSelection.IsValidating = True
            ' Generate moves to the first progress page with IsCancel set. Delete moves to the
            ' delete step.
            If rbtnSegDisC.Checked Then
                WizardStep0.NextTo(WizardProgress0)
                WizardStep0.IsCancel = True
            ElseIf rbtnDeleteSegDisC.Checked Then
                WizardStep0.NextTo(WizardStepDelete)
            End If

        End If
    End Sub

    Private Sub WizardProgress0_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress0.ShowFromNext
        Try

            ' All navigation is locked while the routine runs. The progress bar is hidden, reset
            ' to 0 with its new maximum, and shown again.
            WizardStep0.NextEnabled = False
            WizardStep0.BackEnabled = False
            WizardStep0.CancelEnabled = False


            Me.ProgressBarImport.Visible = False
            Me.ProgressBarImport.Value = 0
            Me.ProgressBarImport.Maximum = 8
            Me.ProgressBarImport.Visible = True

            gf_GenerateSegmentDiscontinue()


        Catch ex As Exception
            ' On failure Back and Cancel are enabled again so the user can leave, while Next stays
            ' disabled.
            pclsError.gf_ErrorHandler(ex)
            WizardStep0.BackEnabled = True
            WizardStep0.CancelEnabled = True
        End Try
    End Sub

#Region "COA Selection Sheet"
    Private Sub WizardShowImport_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShowImport.CloseFromBack

        ' Back from the import page returns to the selection page rather than to the progress page
        ' before it.
        WizardStep0.NextTo(WizardSelection)

    End Sub

    Private Sub WizardShowImport_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShowImport.ShowFromNext
        ' Besides the controls, this passes a period mode label chosen by the multiple-period
        ' checkbox and the period code read from the period lookup.
        pclsWSegmentDiscontinue.gf_ImportInitialize(dgvSegmentImport, cboEntity, cboPeriod, rbtnBusiness, rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, IIf(chkMultiple.Checked, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code"))
    End Sub
#End Region

#Region "Process Import / Formatting Sheet"



    Private Sub WizardShowImport_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShowImport.CloseFromNext
        ' Next from the import page always goes to the second progress page with IsCancel set.
        WizardStep0.NextTo(WizardProgress1)
        WizardStep0.IsCancel = True
    End Sub

#End Region

#Region "Process Formatting Done"

    Private Sub WizardProgress1_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress1.ShowFromNext
        Try
            WizardStep0.NextEnabled = False
            WizardStep0.BackEnabled = False
            WizardStep0.CancelEnabled = False

            Me.ProgressBarCOA.Visible = False
            Me.ProgressBarCOA.Value = 0
            Me.ProgressBarCOA.Maximum = 3
            Me.ProgressBarCOA.Visible = True
            ' The same progress page serves the second generate stage and the delete reversal,
            ' chosen by the option picked on the selection page.
            If rbtnSegDisC.Checked Then
                gf_GenerateSegmentDiscontinueSec()
            ElseIf rbtnDeleteSegDisC.Checked Then
                gf_ReverseSegmentDiscontinue()
            End If
        Catch ex As Exception
            pclsError.gf_ErrorHandler(ex)
            WizardStep0.BackEnabled = True
            WizardStep0.CancelEnabled = True
        End Try

    End Sub

#End Region

    Private Sub WizardShowBalance_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShowBalance.ShowFromNext
        ' With Back disabled, the user cannot step back into the processing pages from the balance
        ' page.
        WizardStep0.BackEnabled = False
    End Sub

    Private Sub WizardShowBalance_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShowBalance.CloseFromNext
        WizardStep0.NextTo(WizardFinished)
    End Sub

    Private Sub WizardErrorList_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardErrorList.CloseFromBack
        WizardStep0.NextTo(WizardSelection)
    End Sub

    Private Sub WizardErrorList_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardErrorList.ShowFromNext
        ' With Next disabled, the error list can only be left through Back, which returns to the
        ' selection page.
        WizardStep0.NextEnabled = False
    End Sub

    Private Sub WizardFinished_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardFinished.ShowFromNext
        ' On the last page only Cancel or Next, which closes the form, stay useful.
        WizardStep0.BackEnabled = False
        WizardStep0.CancelEnabled = True
    End Sub

    Private Sub WizardFinished_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFinished.CloseFromNext
        Me.Close()
    End Sub

End Class
