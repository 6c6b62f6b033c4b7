' Runs a wizard that lists custom report definitions, deletes ticked ones, or takes a new or
' edited report through the information, criteria, preview and finish pages. The Selection page
' reloads the form through W_CustomReport_List_Load and builds dtblExtra, which the Criteria page
' later uses both to load the formula grid and to save it. Each CloseFromNext handler sets its
' page's IsValidating to True first, and every failure path sets it back to False before exiting.
' Each move to another page is routed by hand through WizardStep0.NextTo followed by IsCancel =
' True. The form's Name decides whether rights are checked under CustomRptSetup or BudgetRptSetup.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Partial Public Class W_CustomReport_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called by the Load event and also directly, with Nothing arguments, whenever the Selection
    ''' page is shown or a delete finishes.
    ''' </summary>
    Public Overridable Sub W_CustomReport_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            cboReportType.Text = ""
            txtReportCode.Text = ""
            ' The Tag is cleared with the text because the Criteria page passes txtReportCode.Tag
            ' to gf_RetrieveRecord as the key of the report to load.
            txtReportCode.Tag = ""
            txtReportName.Text = ""
            ' Field lengths are applied before the grids and combos are initialised. The rights
            ' check runs last, after every field has been reset, also when a step fails.
            pclsWCustomReport.gf_SetMaxlength(Me, "Trx_Custom_Report_Main", Nothing)
            pclsWCustomReport.gf_IntializeForm(dgListReport, dgFormula, cboReportGroup, cboReportType, "")
            Me.rptPreview.RefreshReport()
            pclsWCustomReport.Datatable()

        Catch ex As Exception
            ' An error is only reported here and does not stop the rights check below from
            ' running.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ObreRix")
        End Try

        'Does the user has the right to edit/view this form?
        If gf_ValidateAllowViewForm("CustomRptSetup", UserGroupId, False) = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the key columns of the report group lookup grid once it is bound, so only the
    ''' remaining columns show in the drop-down; each named column must exist in the bound data.
    ''' </summary>
    Private Sub cboReportGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportGroup.DataCompleteBinding
        With cboReportGroup.frmLookUpDGV.dgvLookUp
            .Columns("Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Parent").Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Does the same for the report type lookup grid, hiding its ID, row number and type columns.
    ''' </summary>
    Private Sub cboReportType_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportType.DataCompleteBinding
        With cboReportType.frmLookUpDGV.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("ParameterType").Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Reloads the list on every arrival at the Selection page, then builds dtblExtra; the build
    ''' comes after the reload so it runs on the refreshed form.
    ''' </summary>
    Public Overridable Sub WizardSelection_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardSelection.ShowFromNext
        Call W_CustomReport_List_Load(Nothing, Nothing)
        pclsWCustomReport.gs_BuildExtra_DataTable(dtblExtra)
        dgListReport.Focus()
    End Sub

    ''' <summary>
    ''' Handles Next on the Selection page: with Delete chosen it deletes the ticked rows and stays
    ''' on this page, otherwise it moves to the Information page.
    ''' </summary>
    Private Sub WizardSelection_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSelection.CloseFromNext
        Me.ErrorProvider.Clear()

        Dim strCode As String
        Dim strFormcode As String
        Dim bln_DeleteFlag As Boolean = False
        ' bln_IsDeleted starts True and turns False only when the user lacks rights or answers No,
        ' which skips the "nothing selected" error and simply reloads the list.
        Dim bln_IsDeleted As Boolean = True
        WizardSelection.IsValidating = True


        ' A form whose Name differs from W_CustomReport_List is checked under the budget report
        ' rights code.
        If Me.Name = "W_CustomReport_List" Then
            strFormcode = "CustomRptSetup"
        Else
            strFormcode = "BudgetRptSetup"
        End If

        If rbtnDelete.Checked Then
            If pclsWCustomReport.gf_ValidateUserSecurities(strFormcode) = True Then
                If MsgBox(clsError.resourcesError.GetString("DeleteCommon"), _
                    MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "ObreRix") = MsgBoxResult.Yes Then

                    'check if user has selected at any one of the list
                    For i As Integer = 0 To dgListReport.RowCount - 1
                        If dgListReport.Rows(i).Cells("Select").Value = True Then
                            ' The Fin_CustomReport cell of each ticked row is the key passed to
                            ' gf_DeleteRecord.
                            strCode = dgListReport.Rows(i).Cells("Fin_CustomReport").Value

                            'check blank data
                            If clsExtended.IsDBNumberNull(strCode) > 0 Then
                                ' Only codes for which IsDBNumberNull returns above zero are
                                ' deleted; others set an error but the loop goes on. With rows 1
                                ' and 3 valid and row 2 not, rows 1 and 3 are deleted, the error
                                ' stays on rbtnDelete and the list is still reloaded.
                                bln_DeleteFlag = True
                                pclsWCustomReport.gf_DeleteRecord(strCode, Me.Name)
                            Else
                                Me.ErrorProvider.SetError(rbtnDelete, "Invalid data to delete.")
                            End If
                        End If
                    Next
                Else
                    bln_IsDeleted = False
                End If
            Else
                bln_IsDeleted = False
            End If

            If bln_IsDeleted = True Then
                'Atleast one data must be selected for deleting
                If bln_DeleteFlag = False Then
                    Me.ErrorProvider.SetError(rbtnDelete, clsError.resourcesError.GetString("InvalidDgvBlank"))
                    WizardSelection.IsValidating = False
                    Exit Sub
                End If
            End If

            WizardSelection.IsValidating = False
            ' Reloading after the delete refreshes dgListReport and clears the entry fields; the
            ' wizard stays on Selection.
            Call W_CustomReport_List_Load(Nothing, Nothing)
        Else
            WizardStep0.NextTo(WizardInformation)
            WizardStep0.IsCancel = True
        End If


    End Sub

    Private Sub WizardInformation_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInformation.CloseFromBack
        WizardStep0.NextTo(WizardSelection)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInformation_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInformation.ShowFromNext
        cboReportType.Focus()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which is shown beside the single
    ''' control at fault.
    ''' </summary>
    Private Sub WizardInformation_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInformation.CloseFromNext
        Me.ErrorProvider.Clear()

        WizardInformation.IsValidating = True
        Dim strCode As String
        Dim strFirstValue As String
        Dim strFinCustomReport As String = ""

        If cboReportType.Text = "" Then
            Me.ErrorProvider.SetError(cboReportType, clsError.resourcesError.GetString("InvalidcboTypeOfAccount"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If

        If txtReportCode.Text = "" Then
            Me.ErrorProvider.SetError(txtReportCode, clsError.resourcesError.GetString("InvalidCode"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If

        'Code Length should not be more than 8
        If txtReportCode.Text.Trim.Length > 8 Then
            Me.ErrorProvider.SetError(txtReportCode, clsError.resourcesError.GetString("RptCode8Len"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If

        If txtReportName.Text = "" Then
            Me.ErrorProvider.SetError(txtReportName, clsError.resourcesError.GetString("InvalidDescription"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If

        'Special Condition: Cannot contain any space.
        strCode = txtReportCode.Text
        If strCode.Contains(" ") = True Then
            Me.ErrorProvider.SetError(txtReportCode, clsError.resourcesError.GetString("CodeWithSpace"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If

        'Special Condition: Space At Front and End 
        If txtReportName.Text.Trim <> "" Then
            strFirstValue = txtReportName.Text.Substring(0, 1)
            If strFirstValue = " " Then
                Me.ErrorProvider.SetError(txtReportName, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                WizardInformation.IsValidating = False
                Exit Sub
            End If

            strFirstValue = txtReportName.Text.Substring(txtReportName.Text.Length - 1, 1)
            If strFirstValue = " " Then
                Me.ErrorProvider.SetError(txtReportName, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                WizardInformation.IsValidating = False
                Exit Sub
            End If


        End If


        ' The key of the first ticked row goes to gf_Validate; it stays empty when no row is
        ' ticked.
        For i As Integer = 0 To dgListReport.RowCount - 1
            If dgListReport.Rows(i).Cells("Select").Value = True Then
                strFinCustomReport = dgListReport.Rows(i).Cells("Fin_CustomReport").Value
                Exit For
            End If
        Next

        With pclsWCustomReport
            ' The third argument selects what is checked: 0 for the code and 1 for the name.
            If .gf_Validate(Me.ErrorProvider, txtReportCode, 0, strFinCustomReport) = False Then
                WizardInformation.IsValidating = False
                Exit Sub
            End If

            If .gf_Validate(Me.ErrorProvider, txtReportName, 1, strFinCustomReport) = False Then
                WizardInformation.IsValidating = False
                Exit Sub
            End If
        End With

        ' On success IsValidating is left True and the wizard moves on to the Criteria page.
        WizardStep0.NextTo(WizardCriteria)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Each CloseFromBack handler routes explicitly to the preceding page, using the same NextTo
    ''' and IsCancel pair as the forward moves.
    ''' </summary>
    Private Sub WizardCriteria_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCriteria.CloseFromBack
        WizardStep0.NextTo(WizardInformation)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCriteria_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCriteria.ShowFromNext
        Try
            'Retrieve detail when UI is shown
            pclsWCustomReport.gf_RetrieveRecord(dgFormula, txtReportCode.Tag, dtblExtra)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ObreRix")
        Finally
            'To let control able to accept keypress
            dgFormula.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Saving requires three gates in order: batch-process rights, validation of the formula grid,
    ''' then a successful save; failing any one keeps the wizard on this page.
    ''' </summary>
    Private Sub WizardCriteria_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCriteria.CloseFromNext
        Try
            Dim strFormCode As String

            WizardCriteria.IsValidating = True
            Me.ErrorProvider.Clear()


            If Me.Name = "W_CustomReport_List" Then
                strFormCode = "CustomRptSetup"
            Else
                strFormCode = "BudgetRptSetup"
            End If

            With pclsWCustomReport
                If .gf_ValidateBatchProcessUserSecurities(strFormCode) = True Then
                    'Validate Detail data in the grid
                    If .gf_Validate(dgFormula, "", dtblExtra) = True Then
                        'Save data to table
                        If .gf_SaveRecord(dgFormula, cboReportType, txtReportCode, txtReportName, dtblExtra, Me.Name) = False Then
                            WizardCriteria.IsValidating = False
                            Exit Sub
                        End If
                    Else
                        WizardCriteria.IsValidating = False
                        Exit Sub
                    End If
                Else
                    WizardCriteria.IsValidating = False
                    Exit Sub
                End If

            End With

            WizardStep0.NextTo(WizardPreview)
            WizardStep0.IsCancel = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ObreRix")
            ' An exception during validation or saving is reported and also keeps the wizard on
            ' the Criteria page.
            WizardCriteria.IsValidating = False
        End Try
    End Sub

    Private Sub WizardPreview_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardPreview.CloseFromBack
        WizardStep0.NextTo(WizardCriteria)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The Preview page performs no checks and always moves on to Finish.
    ''' </summary>
    Private Sub WizardPreview_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardPreview.CloseFromNext
        WizardStep0.NextTo(WizardFinish)
        WizardStep0.IsCancel = True
    End Sub

End Class
