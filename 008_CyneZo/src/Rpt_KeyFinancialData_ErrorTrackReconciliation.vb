' A report form collects a period, either a reporting group or an entity, and one key financial
' data item or all items. It hands these controls to a business object, which validates them and
' then builds the report while a background thread shows a loading indicator. Group and entity
' exclude each other: text in one clears the other and disables it. On load the form fills its
' lookups, restores earlier settings and closes if the user group may not view it. On close it can
' save the current selections.
Option Explicit On
Imports DralaNorBusiness

Public Class Rpt_KeyFinancialData_ErrorTrackReconciliation
    Inherits bsFormSingle

#Region "Declaration"
    ''' <summary>
    ''' Business object shared by the load and process handlers: it fills the lookups on load, then
    ''' validates and generates the report on process.
    ''' </summary>
    Private pclsRptKeyFinancialData_ErrorTrackReconciliation As New clsRptKeyFinancialData_ErrorTrackReconciliation
    ''' <summary>
    ''' Passed to validation to flag bad inputs; cleared whenever the group or entity text changes.
    ''' </summary>
    Private ErrorProvider As New System.Windows.Forms.ErrorProvider()
#End Region

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Declared before the Try so the Catch can check whether the progress thread was ever
        ' started.
        Dim thrGenerateReport As System.Threading.Thread = Nothing
        thrGenerateReport = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Try
            Me.Cursor = Cursors.WaitCursor
            With pclsRptKeyFinancialData_ErrorTrackReconciliation
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboKeyFinancialDataSetup, chkSelectAll) = True Then

                    ' Runs as a background thread so the progress display cannot keep the
                    ' application alive after the form's work ends.
                    thrGenerateReport.Priority = Threading.ThreadPriority.Highest
                    thrGenerateReport.IsBackground = True
                    thrGenerateReport.Start()
                    '---ok now start the generation process
                    .gf_ProcessReport(New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, cboKeyFinancialDataSetup, chkSelectAll)
                    GlobalModule.SplashFrom.LoadingCircle1.Active = False
                End If
            End With
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The Unstarted flag is still set if validation failed or threw before Start, so the
            ' loading circle is only reset when the progress thread was actually launched.
            If (thrGenerateReport.ThreadState And Threading.ThreadState.Unstarted) = 0 Then
                GlobalModule.SplashFrom.LoadingCircle1.Active = False
            End If
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub Rpt_KeyFinancialData_ErrorTrackReconciliation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            '----Saving Previous Setting upon Closing Form-----
            If chkSaveUponClosing.Checked = True Then
                ' Runs only when the save-upon-closing box is ticked; any failure is swallowed, so
                ' the form still closes.
                Call clsRptFormSetting.gs_Save_Rpt_KeyFinancialData_ErrorTrackReconciliation(Me.Name, cboGroup, cboEntity, chkSelectAll, cboKeyFinancialDataSetup)
                Call clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_KeyFinancialData_ErrorTrackReconciliation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsRptKeyFinancialData_ErrorTrackReconciliation
                Call .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod, cboKeyFinancialDataSetup)
            End With

            ' The item lookup starts disabled with select-all ticked, matching
            ' chkSelectAll_CheckedChanged; restored settings loaded afterwards may change both.
            cboKeyFinancialDataSetup.Enabled = False
            chkSelectAll.Checked = True

            '--Checkbox-----
            Call clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)

            '---Retrieving PreviousFormSetting---
            Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Placed in Finally so the view permission check runs even if initialisation threw.
            Dim ysAllowViewForm As Boolean = clsData.gf_ValidateAllowViewForm("KeyFinanceRpt", clsData.UserGroupId, True)
            If ysAllowViewForm = False Then Me.Close()
        End Try
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty text counts as greater than "", but the enable test trims. For example, "
        ' " clears the group yet leaves it enabled. Clearing the group fires its own TextChanged
        ' handler, which re-enables the entity only when the group text is empty.
        If cboEntity.Text > "" Then cboGroup.Text = ""
        If cboEntity.Text.Trim = "" Then Me.cboGroup.Enabled = True Else cboGroup.Enabled = False

        Me.ErrorProvider.Clear()
    End Sub
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Mirrors the entity handler, so whichever box was edited last wins and the other is
        ' emptied.
        If cboGroup.Text > "" Then cboEntity.Text = ""
        If cboGroup.Text.Trim = "" Then Me.cboEntity.Enabled = True Else cboEntity.Enabled = False
        Me.ErrorProvider.Clear()
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboKeyFinancialDataSetup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboKeyFinancialDataSetup.DataCompleteBinding
        With Me.cboKeyFinancialDataSetup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BI_KeyFinancial_Item_Code").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With Me.cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup's return column decides which grid layout applies. Any other value
            ' leaves the grid unchanged, and the quarter layout keeps its default width.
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

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        With Me.cboKeyFinancialDataSetup
            ' Ticking select-all clears any chosen item, so validation and processing see no
            ' single item. Unticking only re-enables the lookup.
            If Me.chkSelectAll.Checked = True Then
                .Enabled = False
                .Text = ""
            Else
                .Enabled = True
            End If
        End With
    End Sub
End Class
