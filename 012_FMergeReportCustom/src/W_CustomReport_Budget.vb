Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended

''' <summary>
''' Budget report setup that reuses the custom report list form in budget mode.
''' </summary>
Public Class W_CustomReport_Budget

    Public Overrides Sub W_CustomReport_List_Load(sender As Object, e As EventArgs)
        Try
            ' clear report type
            Me.cboReportType.Text = ""

            Me.txtReportCode.Text = ""
            Me.txtReportCode.Tag = ""
            Me.txtReportName.Text = ""

            ' set maxlength to textbox
            Call pclsWCustomReport.gf_SetMaxlength(Me, "Trx_Custom_Report_Main", Nothing)

            ' Passing "Budget" sets up the shared form for budget reports.
            Call pclsWCustomReport.gf_IntializeForm(Me.dgListReport, Me.dgFormula, Me.cboReportGroup, Me.cboReportType, "Budget")

            'Preview report
            Me.rptPreview.RefreshReport()

            'Define datatable
            Call pclsWCustomReport.Datatable()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        Dim bolValidateAllowView As Boolean
        ' The access check runs after setup, also when setup fails; if the user group lacks
        ' budget setup rights, the form closes.
        bolValidateAllowView = clsData.gf_ValidateAllowViewForm("BudgetRptSetup", clsData.UserGroupId, False)
        If bolValidateAllowView = False Then
            Me.Close()
        End If
    End Sub

    Public Overrides Sub WizardSelection_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs)
        Call W_CustomReport_List_Load(Nothing, Nothing)
        ' Moving to the next wizard step reloads the form and rebuilds the extra table.
        Call pclsWCustomReport.gs_BuildExtra_DataTable(dtblExtra)
        Me.dgListReport.Focus()
    End Sub
End Class
