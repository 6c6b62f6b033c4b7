' Drives the graph variant of the budget report form, reusing the base budget form's controls and
' overriding its close, show and run steps. On close it saves the current selections when asked,
' then forces a garbage collection. On show it resets a few controls, restores the previous
' settings and closes itself if the "BudgetRpt" view check fails for the user's group. On run it
' validates the inputs, starts a background progress thread and builds one graph report for each
' checked period option.
Option Strict Off
Imports FmergeReport.clsReportTool
Imports FMergeBusiness.clsData
Imports FMergeControl.FMerge_Validation
Imports MelbeTor
Imports System.Threading
Imports FMergeBusiness.clsRptFormSetting
Imports LorbeFen.clsBudgetReport

Public Class Rpt_Budget_Graph
    Inherits Rpt_Budget
#Region "Form Method"
    Public Overrides Sub Rpt_Budget_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            ' A failed save is shown and the form still closes; selections are saved only when
            ' the save box is checked.
            If chkSaveUponClosing.Checked Then
                gs_Save_Rpt_Budget_Graph(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboGroup, cboEntity, cboLevel, cboPlan, chkRemoveZero, chkShowDetail, chkIncludeOther, chkFavourable, dgReportList, cboAdjustmentGroup, chkActualEqualBudget)
                gf_SaveDataSet()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
        '<----- release memory space in Visual Basic------->	
        GC.Collect()
        ' WaitForPendingFinalizers blocks until the finalizers queued by the preceding Collect
        ' have run.
        GC.WaitForPendingFinalizers()
    End Sub

    Public Overrides Sub Rpt_Budget_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        ' These values are set before the saved settings are restored on the next lines.
        Me.txtFilterOption.Text = "10"
        Me.Fmerge_DropDownPanel.Visible = False
        Me.chkCustomDetailTotalOnly.Visible = False

        Dim blnAllow As Boolean
        FormLoad_PreviousFormSetting(Me, Me.Name, True)

        ' The settings have already been restored by this point, so a form the user may not view
        ' is closed after loading.
        blnAllow = gf_ValidateAllowViewForm("BudgetRpt", UserGroupId, True)
        If Not blnAllow Then
            Me.Close()
        End If
    End Sub
#End Region
    Public Overrides Sub ProcessClick()
        ' The thread is created before the Try but started only when validation passes, so a
        ' failed validation never starts it.
        Dim th As New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            Dim llngError As Integer = 0
            If pclsBudgetReport.gf_Validate(Me.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, dgReportList, llngError, cboPlan, Nothing, Nothing, False) Then
                Me.Cursor = Cursors.WaitCursor

                th.Priority = ThreadPriority.Highest
                th.IsBackground = True
                th.Start()

                ' With compare checked, no report is built, but the cursor and loading circle are
                ' still reset below.
                If Not chkCompare.Checked Then
                    If rdYearToPeriod.Checked Then
                        ' The three calls differ only in the period radio button passed, and each
                        ' gets a new Rpt_Container; the checks are independent Ifs, not an ElseIf
                        ' chain.
                        pclsBudgetReport.gf_ProcessGraphReport(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkIncludeOther, chkShowDetail, cboLevel, rdYearToPeriod, llngError, cboAdjustmentGroup, chkActualEqualBudget, cboPlan.Text("Fin_BudgetPlan_Code"), txtFilterOption, chkFavourable)
                    End If
                    If rdYearToQuarter.Checked Then
                        pclsBudgetReport.gf_ProcessGraphReport(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkIncludeOther, chkShowDetail, cboLevel, rdYearToQuarter, llngError, cboAdjustmentGroup, chkActualEqualBudget, cboPlan.Text("Fin_BudgetPlan_Code"), txtFilterOption, chkFavourable)
                    End If

                    If rdYearToDate.Checked Then
                        pclsBudgetReport.gf_ProcessGraphReport(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkIncludeOther, chkShowDetail, cboLevel, rdYearToDate, llngError, cboAdjustmentGroup, chkActualEqualBudget, cboPlan.Text("Fin_BudgetPlan_Code"), txtFilterOption, chkFavourable)
                    End If
                End If

                Me.Cursor = Cursors.Default
                SplashFrom.LoadingCircle1.Active = False
                ' DoEvents processes pending UI messages so the cursor and loading circle changes
                ' take effect right away.
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' The error path resets the same cursor and loading circle state as the normal path
            ' before the error is reported.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
End Class
