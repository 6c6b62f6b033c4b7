' Specialises the inherited liquidity ratio form for the "Assets" ratio set. The key
' "Rpt_Asset_Ratio" is used both to restore settings when the form is shown and to save them on
' closing. Load rebuilds the grid, and Shown applies the saved settings before running the
' RatioAnalysis view check.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports FmergeReport.clsExtended
Imports FmergeReport.clsReportParam
Imports FMergeControl.FMerge_DataGridView

Public Class Rpt_Asset_Ratio
    Inherits Rpt_Liquidity_Ratios

    Private pclsTrxRatio As New clsTrxRatio

    Private Sub Rpt_Asset_Ratio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me.dgReportList
            .DataSource = Nothing
            .Columns.Clear()
            ' The data source and columns are cleared first so that clsTrxRatio builds the Assets
            ' columns on an empty grid.
            pclsTrxRatio.gf_IntializeForm(dgReportList, "Assets")
        End With
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
    End Sub

    Public Overrides Sub Rpt_Liquidity_Ratios_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            If chkSaveUponClosing.Checked = True Then
                ' Settings are saved only when the checkbox is ticked, and errors are swallowed so
                ' a failed save does not stop the close.
                clsRptFormSetting.gs_Save_Rpt_Liquidity_Ratios("Rpt_Asset_Ratio", rdYearToDate, rdPeriodToDate, rdYearToQuarter, rdAnalysisYearly, cboGroup, cboEntity, chkAllEntity, rd2dBarChart, rd3dBarChart, rdRatio, rdPercentage, dgReportList, cboLevel, chkRemoveZero)

                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Public Overrides Sub Rpt_Reports_Ratio_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim blnAllowViewForm As Boolean

        Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, "Rpt_Asset_Ratio", True)

        blnAllowViewForm = gf_ValidateAllowViewForm("RatioAnalysis", UserGroupId, True)
        If blnAllowViewForm = False Then
            Me.Close()
        End If

    End Sub

End Class
