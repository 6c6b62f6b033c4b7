' Collects options for a cash flow reconciliation report and runs it. The constructor only copies
' the report type, option type, period, group, entity and nine intercompany flags into fields.
' Load then passes them, with the form's controls, first to the tool object and then to the report
' object, which fill the combos and checkboxes. Shown sets the caption and closes the form if the
' user's group may not view it. Process starts a splash thread, hands the stored values and
' current controls to gf_ProcessReport, and closes the form on success.
Imports MelbeTor

Public Class Rpt_CF_ReconWorking_SOCF_Activity
    Inherits DrateTix.bsFormSingle

#Region " Inintialize "

    ''' <summary>
    ''' Used by Load, the option type handler and the period lookup layout; its
    ''' pCashFlowTransactionYearType decides which period columns are shown.
    ''' </summary>
    Private pclsTrxCFReconWorkingTool As New clsTrxCFReconWorkingTool
    Private pclsRptCFReconWorkingSOCFActivity As New clsRptCFReconWorkingSOCFActivity
    ''' <summary>
    ''' Cleared whenever the option type text changes.
    ''' </summary>
    Private objError As New ErrorProvider

    ''' <summary>
    ''' Copied once from the constructor, except sReportTitle, which the constructor never assigns;
    ''' it is only passed to gf_IntializeForm and gf_ProcessReport.
    ''' </summary>
    Private sReportType As String
    Private sReportTitle As String
    Private sOptionType As String
    Private sPeriodCode As String
    Private sGroupCode As String
    Private sEntityCode As String
    ''' <summary>
    ''' Process passes these stored flags, not the current state of the chkIntercoCF checkboxes.
    ''' </summary>
    Private blnInterCoCF1 As Boolean
    Private blnInterCoCF2 As Boolean
    Private blnInterCoCF3 As Boolean
    Private blnInterCoCF4 As Boolean
    Private blnInterCoCF5 As Boolean
    Private blnInterCoCF6 As Boolean
    Private blnInterCoCF7 As Boolean
    Private blnInterCoCF8 As Boolean
    Private blnInterCoCF9 As Boolean

    ''' <summary>
    ''' The parameters are ByRef, but the constructor only reads them, so it does not change the
    ''' caller's variables.
    ''' </summary>
    Public Sub New(ByRef objReportType As String, ByRef objOptionType As String, _
                   ByRef objPeriodCode As String, ByRef objGroupCode As String, _
                   ByRef objEntityCode As String, _
                   ByRef objInterCoCF1 As Boolean, ByRef objInterCoCF2 As Boolean, ByRef objInterCoCF3 As Boolean, _
                   ByRef objInterCoCF4 As Boolean, ByRef objInterCoCF5 As Boolean, ByRef objInterCoCF6 As Boolean, _
                   ByRef objInterCoCF7 As Boolean, ByRef objInterCoCF8 As Boolean, ByRef objInterCoCF9 As Boolean)

        ' InitializeComponent creates the controls that the Load handler fills from these fields.
        MyBase.New()
        InitializeComponent()

        sReportType = objReportType
        sOptionType = objOptionType
        sPeriodCode = objPeriodCode
        sGroupCode = objGroupCode
        sEntityCode = objEntityCode
        blnInterCoCF1 = objInterCoCF1
        blnInterCoCF2 = objInterCoCF2
        blnInterCoCF3 = objInterCoCF3
        blnInterCoCF4 = objInterCoCF4
        blnInterCoCF5 = objInterCoCF5
        blnInterCoCF6 = objInterCoCF6
        blnInterCoCF7 = objInterCoCF7
        blnInterCoCF8 = objInterCoCF8
        blnInterCoCF9 = objInterCoCF9

    End Sub

#End Region

    Private Sub Rpt_CF_ReconWorking_SOCF_Activity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The tool fills the group, entity and option type combos first. The option type is then
        ' set from the value passed in and locked, so the user cannot change it.
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboGroup, cboEntity, cboOptionType, Nothing)
        cboOptionType.ReturnID(sOptionType, "ParameterID")
        cboOptionType.Enabled = False

        ' Runs after the tool setup, so the combos already exist when the report object sets the
        ' title, period, group, entity and the nine checkboxes with Exclude All.
        pclsRptCFReconWorkingSOCFActivity.gf_IntializeForm(sReportType, txtReportTitle, sReportTitle, cboFromPeriod, sPeriodCode, _
                                                         cboGroup, sGroupCode, cboEntity, sEntityCode, _
                                                         blnInterCoCF1, blnInterCoCF2, blnInterCoCF3, blnInterCoCF4, blnInterCoCF5, _
                                                         blnInterCoCF6, blnInterCoCF7, blnInterCoCF8, blnInterCoCF9, _
                                                         chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, _
                                                         chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, chkExcludeAll)

        ' Reset to checked on every load, whatever the caller passed.
        chkHideSubEntityNoData.Checked = True
    End Sub

    Private Sub Rpt_CF_ReconWorking_SOCF_Activity_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Runs after Load has filled txtReportTitle, so a title "X" gives the caption "X Report".
        ' Process passes this caption to the report.
        Me.Text = txtReportTitle.Text & " Report"

        ' If the user group may not view "CashFlowRpt", the form closes right after it is shown.
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("CashFlowRpt", FMergeBusiness.clsData.UserGroupId, False) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub cboOptionType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOptionType.TextChanged
        objError.Clear()
        ' This three-argument overload refreshes the period label and combo to match the option
        ' type.
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboOptionType, lblFromPeriod, cboFromPeriod)
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        ' Any non-empty text, even spaces, compares greater than "", so the group is cleared. With
        ' entity text "  " the group is cleared but, after Trim, stays enabled.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        ' Group and entity are mutually exclusive: the group combo is locked while an entity is
        ' typed.
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, _
                                              ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        ' Each named column must be in the bound data; otherwise the lookup returns Nothing and
        ' setting a property throws.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, _
                                              ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        ' Unlike the entity lookup, no RowNo column is hidden here.
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, _
                                                  ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' "Year" hides the period and year codes and shows FiscalYear; "Quarter" hides only
            ' the period code. Any other value gets the period layout with RowNo hidden.
            If pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Quarter" Then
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

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        Me.Close()

    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try

            ' BackgroundProcessBar runs on its own thread while the report is produced on the UI
            ' thread. IsBackground means that thread cannot keep the process alive.
            Cursor = Cursors.WaitCursor
            Dim threadSplash As System.Threading.Thread = Nothing
            threadSplash = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            threadSplash.Priority = Threading.ThreadPriority.Highest
            threadSplash.IsBackground = True
            threadSplash.Start()

            ' A new Rpt_Container is passed on each run, together with the stored constructor
            ' values and the current group, entity, option type and hide-no-data controls.
            pclsRptCFReconWorkingSOCFActivity.gf_ProcessReport(New Rpt_Container, sGroupCode, cboGroup, sEntityCode, _
                                                                cboEntity, cboOptionType, sPeriodCode, _
                                                                blnInterCoCF1, blnInterCoCF2, blnInterCoCF3, blnInterCoCF4, _
                                                                blnInterCoCF5, blnInterCoCF6, blnInterCoCF7, blnInterCoCF8, blnInterCoCF9, _
                                                                chkHideSubEntityNoData, sReportType, sReportTitle, Me.Text)

            ' Stops the loading circle and restores the cursor; DoEvents handles pending messages
            ' before the form closes.
            SplashFrom.LoadingCircle1.Active = False
            Cursor = Cursors.Default
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            ' On failure the form stays open, the cursor is restored, the loading circle stopped and the error shown.
            Cursor = Cursors.Default
            ' Checked for Nothing here, because the failure may come before the splash form
            ' exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checking Exclude All ticks and locks all nine boxes. Unchecking it clears and unlocks all
    ''' nine, so earlier single choices are lost: ticking only CF3, then toggling Exclude All on and
    ''' off, leaves all nine unticked. Any exception here is swallowed.
    ''' </summary>
    Private Sub chkExcludeAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeAll.CheckedChanged
        Try
            If chkExcludeAll.Checked Then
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

End Class
