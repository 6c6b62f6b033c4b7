' Drives the selection page of a report wizard. On load it checks the user's view right for
' CustSegmentRptSetup, clears the code and name fields, applies max lengths from
' Trx_Custom_Report_Main, initializes the report and formula grids and refreshes the preview.
' Leaving the page forward does one of two things: in delete mode it deletes every checked report
' after a yes/no confirmation and reloads the page; otherwise it routes the wizard to the
' information page. WizardSelection.IsValidating is set true before the delete pass and reset to
' false on every delete path.
Partial Public Class W_CustomReport_Segmentation
    Inherits System.Windows.Forms.Form

#Region "Form or Button Event"

    Private Sub W_CustomReport_Segmentation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Check User Security
            If FMergeBusiness.clsData.gf_ValidateAllowViewForm("CustSegmentRptSetup", FMergeBusiness.clsData.UserGroupId) = False Then
                Me.Close()
                Exit Sub
            End If

            txtReportCode.Text = ""
            txtReportCode.Tag = ""
            txtReportName.Text = ""
            'Load from and to Maxlength
            pclsWCustomReportSegment.gf_SetMaxlength(Me, "Trx_Custom_Report_Main", Nothing)
            pclsWCustomReportSegment.gf_IntializeForm(dgListReport, dgFormula)

            'Refresh data in the report control 
            rptPreview.RefreshReport()

            pclsWCustomReport.Datatable()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "ObreRix")
        End Try
    End Sub

    Private Sub WizardSelection_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardSelection.ShowFromNext
        ' Calling the Load handler directly re-runs the security check and resets fields and grids
        ' each time this page is shown going forward; the extra table is built only after that
        ' reset.
        W_CustomReport_Segmentation_Load(Nothing, Nothing)
        pclsWCustomReport.gs_BuildExtra_DataTable(dtblExtra)
        dgListReport.Focus()
    End Sub

    Private Sub WizardSelection_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSelection.CloseFromNext
        ErrorProvider.Clear()

        Dim bolValidateSuccess As Boolean = True
        Dim bolHasCheck As Boolean = False
        Dim strReportCode As String
        Dim intRow As Integer
        Dim bolHaveSelectItem As Boolean = True
        WizardSelection.IsValidating = True
        ' Only the delete option is handled on this page; any other choice sends the wizard to the
        ' information page and sets IsCancel.
        If rbtnDelete.Checked = True Then
            If pclsWCustomReport.gf_ValidateUserSecurities("CustSegmentRptSetup") = True Then

                ' Answering No counts as a failed validation, so nothing is deleted and the page
                ' is simply reloaded.
                bolHaveSelectItem = MsgBox(FMergeBusiness.clsError.resourcesError.GetString("DeleteCommon"), vbYesNo + vbQuestion, "ObreRix") = vbYes
                If bolHaveSelectItem = True Then
                    For intRow = 0 To dgListReport.RowCount - 1
                        ' Only checked rows are considered. The Fin_CustomReport code must give
                        ' IsDBNumberNull a result above zero to be deleted; otherwise the delete
                        ' option is flagged and the loop carries on with the remaining rows.
                        If dgListReport.Rows(intRow).Cells("Select").Value = True Then
                            strReportCode = dgListReport.Rows(intRow).Cells("Fin_CustomReport").Value
                            If FMergeBusiness.clsExtended.IsDBNumberNull(strReportCode) > 0 Then
                                bolHasCheck = True
                                pclsWCustomReport.gf_DeleteRecord(strReportCode, Me.Name)
                            Else
                                ErrorProvider.SetError(Me.rbtnDelete, "Invalid data to delete.")
                            End If
                        End If
                    Next
                Else
                    bolValidateSuccess = False
                End If
            Else
                bolValidateSuccess = False
            End If

            If bolValidateSuccess = True Then
                ' If no checked row led to a deletion, the blank-selection error is shown and the
                ' handler returns before the reload.
                If bolHasCheck = False Then
                    ErrorProvider.SetError(Me.rbtnDelete, FMergeBusiness.clsError.resourcesError.GetString("InvalidDgvBlank"))
                    WizardSelection.IsValidating = False
                    Exit Sub
                End If
            End If
            WizardSelection.IsValidating = False
            ' Reloading re-runs the full Load setup after deletions or after a refused security
            ' check or confirmation.
            W_CustomReport_Segmentation_Load(Nothing, Nothing)
        Else
            WizardStep0.NextTo(WizardInformation)
            WizardStep0.IsCancel = True
        End If
    End Sub

    Private Sub WizardInformation_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInformation.CloseFromBack
        ' Going back from the information page routes the wizard to the selection page and marks
        ' the step as cancelled, mirroring the forward route.
        WizardStep0.NextTo(WizardSelection)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInformation_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInformation.ShowFromNext
        txtReportCode.Focus()
    End Sub

#End Region
End Class
