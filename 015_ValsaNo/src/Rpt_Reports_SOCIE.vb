' Collects the criteria for the SOCIE report (period, group or entity, level, view level and
' display check boxes), has clsRptReportSOCIE validate them, and then has it build the report into
' a new Rpt_Container while BackgroundProcessBar runs on a separate thread. Load fills the lookups
' and disables period modes that the transaction year type does not allow. Shown restores the
' saved settings and closes the form if the user group may not view it. FormClosing saves the
' settings. The Group and Entity lookups are kept mutually exclusive: filling one clears and
' disables the other, and each period radio button reloads the period lookup and clears Entity.
Imports MelbeTor
Imports System.Threading
Imports DrateTix
Imports FMergeControl
Imports FMergeBusiness
Public Class Rpt_Reports_SOCIE
    ''' <summary>
    ''' This single helper instance is used to set up, validate and process the report, and supplies
    ''' pgTransactionYearType to Load.
    ''' </summary>
    Dim pclsRptReportSOCIE As New clsRptReportSOCIE
    Dim ErrorProvider As New ErrorProvider
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' A new thread is created on every click because a Thread object can only be started once.
        ' It is started only after validation passes.
        Dim myThread As New Thread(AddressOf BackgroundProcessBar)
        Try
            With pclsRptReportSOCIE
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, cboDetails, False, chkHideAdjBalBf, chkHidePYA) Then
                    Me.Cursor = Cursors.WaitCursor
                    myThread.Priority = ThreadPriority.Highest
                    ' Marking the thread as a background thread means it cannot keep the process
                    ' alive after the form's work ends.
                    myThread.IsBackground = True
                    myThread.Start()
                    '--------------------------------------------------------
                    If rdYearToPeriod.Checked = True Or rdYearToDate.Checked Then
                        .gf_ProcessReport(New Rpt_Container, cboFromPeriod, _
                                          cboGroup, cboEntity, cboLevel, cboDetails, rdYearToPeriod, chkRemoveZero, _
                                          chkShowDetail, chkOCIAbovePL, chkHideAdjBalBf, chkHidePYA, chkHideOCI, chkHideOwnerTranx, chkVariance, Nothing)
                    End If
                    If rdYearToQuarter.Checked = True Then
                        .gf_ProcessReport(New Rpt_Container, cboFromPeriod, _
                                          cboGroup, cboEntity, cboLevel, cboDetails, rdYearToQuarter, chkRemoveZero, _
                                          chkShowDetail, chkOCIAbovePL, chkHideAdjBalBf, chkHidePYA, chkHideOCI, chkHideOwnerTranx, chkVariance, Nothing)
                    End If
                    '-------------------------------------------
                    Me.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    ' Lets pending window messages run so the restored cursor and the stopped
                    ' loading circle are drawn straight away.
                    Application.DoEvents()
                End If
            End With
        Catch exp As Exception
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing here because the exception may be raised before
            ' the splash form exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(exp.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub Rpt_Reports_SOCIE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are written only when the user ticked the option. The control values are
            ' first recorded and then gf_SaveDataSet persists them, so the two calls must stay in
            ' this order. Errors are swallowed so that a failed save never stops the form from
            ' closing.
            If chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_Reports_SOCIE(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboGroup, cboEntity, cboLevel, cboDetails, _
                                          chkRemoveZero, chkShowDetail, chkOCIAbovePL, chkHideAdjBalBf, chkHidePYA, chkHideOCI, chkHideOwnerTranx, chkVariance)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Rpt_Reports_SOCIE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            pclsRptReportSOCIE.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, cboLevel, lblFromPeriod, cboDetails)
            ' Runs the radio handler by hand for whichever of these two modes is checked at load,
            ' so the period lookup and its label match the initial selection.
            If rdYearToDate.Checked = True Then rdCheck_Others(rdYearToDate, Nothing)
            If rdYearToPeriod.Checked = True Then rdCheck_Others(rdYearToPeriod, Nothing)
            ' A "Year" type leaves only year-to-date available, and a "Quarter" type removes only
            ' year-to-period.
            If pclsRptReportSOCIE.pgTransactionYearType = "Year" Then
                rdYearToPeriod.Enabled = False
                rdYearToQuarter.Enabled = False
            ElseIf pclsRptReportSOCIE.pgTransactionYearType = "Quarter" Then
                rdYearToPeriod.Enabled = False
            End If
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Rpt_Reports_SOCIE_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim pfForm As Form = Me
        ' Previous settings are restored before the permission check. If the "SOCIERpt" permission
        ' is refused, the form closes right after being shown.
        clsRptFormSetting.FormLoad_PreviousFormSetting(pfForm, Me.Name, True)
        Dim bpValdate As Boolean = clsData.gf_ValidateAllowViewForm("SOCIERpt", clsData.UserGroupId, True)
        If bpValdate = False Then
            Me.Close()
        End If
    End Sub
#Region "User Define Events"
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' For strings, > "" is true for any non-empty text. Example: typing "E1" here sets Group
        ' to "", whose handler re-enables Entity and Details. Control then returns here, where
        ' Group and Details are disabled and Details is set through ReturnID with "4".
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            cboDetails.Enabled = True
        Else
            cboGroup.Enabled = False
            cboDetails.ReturnID("4", "ParameterID")
            cboDetails.Enabled = False
        End If
    End Sub
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboDetails.Enabled = True
        Else
            cboEntity.Enabled = False
            cboDetails.Enabled = True
            ' The empty branch is intentional. When the view level's ParameterID is 4 or absent
            ' nothing happens; otherwise, if no period mode is selected, year-to-period is chosen
            ' as the default.
            If cboDetails.Text("ParameterID") = 4 Or cboDetails.Text("ParameterID") Is Nothing Then
            Else
                If rdYearToPeriod.Checked = False And rdYearToQuarter.Checked = False And rdYearToDate.Checked = False Then
                    rdYearToPeriod.Checked = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each DataCompleteBinding handler hides key columns in its lookup grid and renames the
    ''' visible description column. The column names must match the lookup's query.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The grid layout depends on which column the period lookup returns, and that is set
            ' by gf_retrieveLookUpPeriod. Any other ReturnValue leaves the grid unchanged.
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
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Level"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboDetails_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails.DataCompleteBinding
        With cboDetails.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "View Level"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboDetails_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDetails.Validating
        If cboDetails.Text("ParameterID") = 4 Then
        Else
            If rdYearToPeriod.Checked = False And rdYearToQuarter.Checked = False And rdYearToDate.Checked = False _
                Then
                rdYearToPeriod.Checked = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged also fires for the button being unchecked, so the Checked guard makes the
    ''' work run once per switch. The handler is Public and is also called directly from Load.
    ''' </summary>
    Public Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdYearToPeriod.CheckedChanged
        Dim rdSender As RadioButton = DirectCast(sender, RadioButton)
        If rdSender.Checked Then
            ' The branch depends on rdYearToPeriod rather than on the sender. The year-to-date
            ' path passes an empty period type and labels the field with the global transaction
            ' year type.
            If rdYearToPeriod.Checked Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Montly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType
            End If
            cboFromPeriod.Focus()
            ' Clearing Entity fires its TextChanged handler, which re-enables Group and Details
            ' before rdCommonEvent runs.
            cboEntity.Text = ""
            rdCommonEvent()
        End If
    End Sub
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
        Dim rdSender As RadioButton = DirectCast(sender, RadioButton)
        If rdSender.Checked Then
            lblFromPeriod.Text = "Quarter"
            ' The label text "Quarter" doubles as the period type passed to the lookup loader.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            cboEntity.Text = ""
            rdCommonEvent()
        End If
    End Sub
    Private Sub rdCommonEvent()
        ' Enabled state is rebuilt from the current texts. If both are empty, both are enabled; a
        ' filled Group keeps only Group enabled; otherwise only Entity stays enabled.
        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        Else
            If cboGroup.Text <> "" Then
                cboGroup.Enabled = True
                cboEntity.Enabled = False
            Else
                cboEntity.Enabled = True
                cboGroup.Enabled = False
            End If
        End If
    End Sub
#End Region
End Class
