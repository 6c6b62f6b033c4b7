' A report form that checks the chosen period and reporting group, then builds the report while a
' background thread runs BackgroundProcessBar. Loading the form sets up the period and group
' lookups, restores earlier settings and closes the form if the current user group lacks view
' access to "BudgetRpt". Closing the form saves the group and multiple-period choice only when the
' save checkbox is ticked. Lookup grid columns are hidden or relabelled once their data is bound.
Imports DrateTix
Imports System.Threading
Imports DralaNorBusiness
Imports System.Windows.Forms
Public Class Rpt_BudgetJr_RptGrp_OmittedErrorTrack

    Private pclsRptBudgetJr_RptGrp_OmittedErrorTrack As New clsRptBudgetJr_RptGrp_OmittedErrorTrack
    Private ErrorProvider As New Windows.Forms.ErrorProvider

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim mthdThread As Thread = Nothing
        ' The thread is created on every click but started only when validation passes.
        mthdThread = New Threading.Thread(New Threading.ThreadStart(AddressOf BackgroundProcessBar))

        ''Display Report

        Try
            Cursor = Cursors.WaitCursor
            With pclsRptBudgetJr_RptGrp_OmittedErrorTrack
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup) = True Then
                    ' The thread is a background thread, so it cannot keep the application alive
                    ' after exit. It starts before gf_ProcessReport, which then runs on the UI
                    ' thread alongside it.
                    mthdThread.Priority = System.Threading.ThreadPriority.Highest
                    mthdThread.IsBackground = True
                    mthdThread.Start()
                    .gf_ProcessReport(New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, chkMultiplePeriod)
                    ' The loading circle is switched off only after the report call returns.
                    GlobalModule.SplashFrom.LoadingCircle1.Active = False

                End If
            End With
            Cursor = Cursors.Default
            ' DoEvents lets pending window messages run, so the restored cursor takes effect at
            ' once.
            Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' On an error the cursor is restored, the loading circle stopped and the error shown.
            Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub Rpt_BudgetJr_RptGrp_OmittedErrorTrack_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            If chkSaveUponClosing.Checked = True Then
                ' The settings are staged first and then written by gf_SaveDataSet, so these two
                ' calls must stay in this order.
                clsRptFormSetting.gs_Save_Rpt_BudgetJr_RptGrp_OmittedErrorTrack(Me.Name, cboGroup, chkMultiplePeriod)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Rpt_BudgetJr_RptGrp_OmittedErrorTrack_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Setup and the access check sit in separate Try blocks, so the access check still
            ' runs if setup throws.
            pclsRptBudgetJr_RptGrp_OmittedErrorTrack.gf_IntializeForm(cboFromPeriod, cboGroup, lblFromPeriod)
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
            clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

        Try
            ''Validate Access Viewing For Current Login            
            Dim IsAccessAllowToForm As Boolean = False
            IsAccessAllowToForm = clsData.gf_ValidateAllowViewForm("BudgetRpt", clsData.UserGroupId, True)
            If IsAccessAllowToForm = False Then
                ' A user without view access never gets to use the form.
                Me.Close()

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub cboGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Changing the group text clears any validation markers set by gf_Validate.
        ErrorProvider.Clear()
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With cboGroup.frmLookUpDGV.dgvLookUp

            ' The reporting code column stays hidden, so the grid shows only the group code and
            ' description.
            .Columns("Fin_BudgetReportingCode").Visible = False
            .Columns("ReportingGroupCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105

        End With

    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

        With cboFromPeriod.frmLookUpDGV.dgvLookUp

            ' ReturnValue picks which columns to tidy up. For "FiscalPeriod", Fin_Period_Code and
            ' RowNo are hidden and FiscalPeriod is shown as "Financial Period". Any other value
            ' leaves the grid unchanged.
            Select Case cboFromPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105

                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105

            End Select

        End With

    End Sub
End Class
