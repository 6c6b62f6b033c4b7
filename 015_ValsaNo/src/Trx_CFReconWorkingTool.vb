' Adds report buttons, processing and grid refresh to a cash flow reconciliation form. Each report
' button runs the same option, group, entity and period validation through the helper object. It
' then reads codes from the chosen lookups and opens a report form built from them, except the
' profit-or-loss button, which loads its form by reflection. The process button adds a permission
' check, a retrieve check and a level check before handing the dataset and lookups to the helper.
' That dataset field is shared with the grid refresh, which rebuilds the grid when the sort or
' discrepancy filter changes.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports DrateTix
Imports MelbeTor
Imports System.Reflection
Imports FMergeControl

Partial Public Class Trx_CFReconWorkingTool
    Inherits bsForm

    ''' <summary>
    ''' Every handler here dereferences this helper for validation, processing or grid building, so
    ''' it must be assigned before any of them runs.
    ''' </summary>
    Private pclsTrxCFReconWorkingTool As clsTrxCFReconWorkingTool
    ''' <summary>
    ''' While True, the sort and filter handler skips the grid rebuild, so changes made in that
    ''' state leave the grid untouched.
    ''' </summary>
    Private bIsLoadForm As Boolean
    ''' <summary>
    ''' Passed with the retrieve-all button to the helper's second validation in the process
    ''' handler, which stops there when that check fails.
    ''' </summary>
    Private blnClickRetrieve As Boolean
    Private ErrorProvider As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' The same dataset goes to report processing and to the grid rebuild, so both work from one
    ''' set of data.
    ''' </summary>
    Private lDSCFReconWork As DataSet

    Friend WithEvents cboOptionType As DrateTix.FMerge_LookUp
    Friend WithEvents chkExcludeAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp

#Region "Accounting Balances Sheet"
    Private Sub btnSOCFBalBF_Click(ByVal sender As System.Object) Handles btnSOCFBalBF.Click
        Me.pf_AccBalRpt_Common(2000, "Cash and cash equivalents at beginning of period")
    End Sub

    Private Sub btnSOCFBalCF_Click(ByVal sender As System.Object) Handles btnSOCFBalCF.Click
        Me.pf_AccBalRpt_Common(3000, "Cash and cash equivalents at end of period")
    End Sub

    ''' <summary>
    ''' Shared by the opening-cash, closing-cash and non-cash (1000) buttons. Callers pair 2000 with the
    ''' beginning-of-period title and 3000 with the end-of-period title, and the title also becomes
    ''' the window caption with " report" appended.
    ''' </summary>
    Private Sub pf_AccBalRpt_Common(ByRef sReportType As String, ByRef sReportTitle As String)
        ' Any exception, including one from validation or a report constructor, goes to the shared
        ' error handler instead of escaping the click.
        Try

            ' On failure this just returns; marking errors is left to the helper, which receives
            ' the error provider and tab control.
            If pclsTrxCFReconWorkingTool.gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then
                Exit Sub
            End If
            With pclsTrxCFReconWorkingTool
                Dim sFinGrpCCode As String
                Dim sParameterCode As String
                Dim sCurFinPeriodCode As String
                Dim sChild As String
                sParameterCode = cboOptionType.Text("ParameterID")
                sCurFinPeriodCode = cboPeriod.Text("Fin_Period_Code")

                sFinGrpCCode = ""
                sChild = ""
                ' A blank group or entity leaves its code as "" rather than reading a column from
                ' an empty lookup. For example, with a group chosen and the entity blank,
                ' sFinGrpCCode holds the group's main code and sChild is "".
                If cboGroup.Text.Trim <> "" Then
                    sFinGrpCCode = cboGroup.Text("Fin_Entity_Main_Code")
                End If
                If cboEntity.Text.Trim <> "" Then
                    sChild = cboEntity.Text("Fin_Entity_Main_Code")
                End If

                ' Type and title pass through unchanged with the parameter ID, period code and
                ' both entity codes. For example, the closing button gives type 3000 and the
                ' caption "Cash and cash equivalents at end of period report".
                Dim objFMRptView As New Rpt_CF_ReconWorking_Acc(sReportType, sReportTitle, sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild)
                With objFMRptView
                    .Text = String.Concat(sReportTitle, " report")
                    .StartPosition = FormStartPosition.CenterScreen
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    ' Show is modeless, so this method returns at once and several report windows
                    ' can be open together.
                    .Show()

                End With
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region


#Region "Statement of Profit or Loss"
    Private Sub btnSOCFProfit_Click(ByVal sender As System.Object) Handles btnSOCFProfit.Click
        Try
            ' The report form is loaded at run time from ObreRix.exe in the application
            ' startup folder, so that file must sit beside this one.
            Dim sAssemblyName As String = "ObreRix"
            Dim sClassName As String = "Rpt_Reports_IS"
            Dim AssName As AssemblyName = New AssemblyName
            AssName.CodeBase = Application.StartupPath & "\" & sAssemblyName & ".exe"
            Dim Ass As [Assembly] = [Assembly].Load(AssName)
            Dim frm As Form = Nothing
            ' The name is built as "ObreRix.Rpt_Reports_IS". Because throwOnError and ignoreCase
            ' are both True, a missing type throws into the Catch instead of returning Nothing,
            ' and letter case does not matter.
            Dim objType As Type = Ass.GetType(sAssemblyName & "." & sClassName, True, True)
            If objType IsNot Nothing Then
                frm = CType(Activator.CreateInstance(objType), Form)
                frm.Text = "Statement of Profit or Loss"
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                ' Unlike the other reports, this form opens modally, so the click waits until it
                ' is closed.
                frm.ShowDialog()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
#End Region


#Region "Statement of cash flows"

    ''' <summary>
    ''' Uses the same validation and code gathering as the balance reports. The ninth intercompany
    ''' checkbox state is also handed to the report.
    ''' </summary>
    Private Sub btnSOCFEffect_Click(ByVal sender As System.Object) Handles btnSOCFEffect.Click
        Try
            If pclsTrxCFReconWorkingTool.gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then
                Exit Sub
            End If
            With pclsTrxCFReconWorkingTool
                Dim sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild As String
                sParameterCode = cboOptionType.Text("ParameterID")
                sCurFinPeriodCode = cboPeriod.Text("Fin_Period_Code")

                sFinGrpCCode = ""
                sChild = ""
                If cboGroup.Text.Trim <> "" Then
                    sFinGrpCCode = cboGroup.Text("Fin_Entity_Main_Code")
                End If
                If cboEntity.Text.Trim <> "" Then
                    sChild = cboEntity.Text("Fin_Entity_Main_Code")
                End If
                Dim objFMRptView As New Rpt_CF_EffectExRateChanges_ReconWork(sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild, chkIntercoCF9.Checked)
                With objFMRptView
                    .Text = "Effect of Exchange Rate Changes Report - Reconciliation & Working Tool"
                    .StartPosition = FormStartPosition.CenterScreen
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .Show()

                End With
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub


#End Region

    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        ErrorProvider.Clear()
        ' The "CashFlowRpt" rights check for the user's group comes first. When it fails, nothing
        ' else runs and no error is flagged here.
        If gf_ValidateAllowViewForm("CashFlowRpt", FMergeBusiness.clsData.UserGroupId, False) = True Then
            With pclsTrxCFReconWorkingTool
                If .gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then
                    Exit Sub
                End If
                ' This second validation checks the retrieve state with the retrieve-all button
                ' and runs only after the selection checks pass.
                If .gf_Validate(ErrorProvider, blnClickRetrieve, btnRetrieveAll) = False Then
                    Exit Sub
                End If
                ' Level is required only for processing, not for the individual report buttons. A
                ' blank level is flagged on the lookup with the "InvalidLevel" message.
                If cboLevel.Text.Trim = "" Then
                    ErrorProvider.SetError(cboLevel, FMergeBusiness.clsError.resourcesError.GetString("InvalidLevel"))
                    Exit Sub
                End If
                ' A new container form is created for each run and passed with the error provider,
                ' the dataset and all five lookups.
                .gf_ProcessReport(New MelbeTor.Rpt_Container, ErrorProvider, lDSCFReconWork, cboLevel, cboGroup, cboEntity, cboOptionType, cboPeriod)
            End With
        End If
    End Sub

    Private Sub chkExcludeAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeAll.CheckedChanged
        Try
            ' Checking ticks and locks all nine intercompany boxes, and unchecking clears and
            ' unlocks them. Either way, individual choices made before are overwritten.
            If chkExcludeAll.Checked = True Then
                chkIntercoCF1.Checked = True
                chkIntercoCF2.Checked = True
                chkIntercoCF3.Checked = True
                chkIntercoCF4.Checked = True
                chkIntercoCF5.Checked = True
                chkIntercoCF6.Checked = True
                chkIntercoCF7.Checked = True
                chkIntercoCF8.Checked = True
                chkIntercoCF9.Checked = True
                chkIntercoCF1.Enabled = False
                chkIntercoCF2.Enabled = False
                chkIntercoCF3.Enabled = False
                chkIntercoCF4.Enabled = False
                chkIntercoCF5.Enabled = False
                chkIntercoCF6.Enabled = False
                chkIntercoCF7.Enabled = False
                chkIntercoCF8.Enabled = False
                chkIntercoCF9.Enabled = False
            Else
                chkIntercoCF1.Checked = False
                chkIntercoCF2.Checked = False
                chkIntercoCF3.Checked = False
                chkIntercoCF4.Checked = False
                chkIntercoCF5.Checked = False
                chkIntercoCF6.Checked = False
                chkIntercoCF7.Checked = False
                chkIntercoCF8.Checked = False
                chkIntercoCF9.Checked = False
                chkIntercoCF1.Enabled = True
                chkIntercoCF2.Enabled = True
                chkIntercoCF3.Enabled = True
                chkIntercoCF4.Enabled = True
                chkIntercoCF5.Enabled = True
                chkIntercoCF6.Enabled = True
                chkIntercoCF7.Enabled = True
                chkIntercoCF8.Enabled = True
                chkIntercoCF9.Enabled = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both the discrepancy checkbox and the sort lookup's text change trigger this handler.
    ''' Changing either rebuilds the grid from the stored dataset with the current sort and filter.
    ''' </summary>
    Private Sub chkHideWODiscrepancy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHideWODiscrepancy.CheckedChanged, cboSortBy.TextChanged
        ' Clearing first stops a mark left by an earlier validation from staying on screen after
        ' the view changes.
        ErrorProvider.Clear()
        If bIsLoadForm = False Then
            With pclsTrxCFReconWorkingTool
                .gf_InitializeDGV(lDSCFReconWork, dgvReconWorking, cboSortBy, chkHideWODiscrepancy)
            End With
        End If
    End Sub
End Class
