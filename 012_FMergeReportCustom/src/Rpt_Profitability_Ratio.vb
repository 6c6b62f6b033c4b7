' Builds a ratio report grid for the "Profitability" category, restores saved settings when the
' form is shown, closes the form if the user group may not view "RatioAnalysis", and saves the
' form's choices on closing when asked.
Imports FMergeBusiness

Public Class Rpt_Profitability_Ratio
    Private pclsTrxRatio As New clsTrxRatio
    Private Sub Rpt_Asset_Ratio_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Clearing the data source and columns first gives gf_IntializeForm an empty grid to build
        ' on.
        dgReportList.DataSource = Nothing
        dgReportList.Columns.Clear()
        pclsTrxRatio.gf_IntializeForm(dgReportList, "Profitability")
    End Sub

    Public Overrides Sub Rpt_Liquidity_Ratios_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' Exceptions from either save call are caught and dropped, so a failed save goes
        ' unreported.
        Try
            If chkSaveUponClosing.Checked = True Then
                Call clsRptFormSetting.gs_Save_Rpt_Liquidity_Ratios(Me.Name, rdYearToDate, rdPeriodToDate, rdYearToQuarter, rdAnalysisYearly, cboGroup, cboEntity, chkAllEntity, rd2dBarChart, rd3dBarChart, rdRatio, rdPercentage, dgReportList, cboLevel, chkRemoveZero)
                Call clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub Rpt_Reports_Ratio_Shown(sender As Object, e As System.EventArgs)
        ' Saved settings are applied before the access check, as in the other ratio screens.
        Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        If clsData.gf_ValidateAllowViewForm("RatioAnalysis", clsData.UserGroupId) = False Then
            Me.Close()
        End If
    End Sub
End Class
