' Collects an entity range, a period range and an all-entities choice, and hands them to one
' clsRptAuditAdjustmentSummary helper, which fills the lookups on load, validates the choice and
' builds the report into a new Rpt_Container. Each lookup hides or relabels its grid columns when
' its binding completes, and the period layout follows the helper's pgTransactionYearType.
' Text-change handlers clear validation marks and keep the "to" entity and the investing company
' from both holding text. Form settings are saved on close only when chkSaveUponClosing is ticked.
Imports FMergeBusiness
Imports RalviRel

Imports MelbeTor

Public Class Rpt_AuditAdjustment_Summary

#Region " Declare Variable "
    ''' <summary>
    ''' Shared by the load, binding and process handlers, so the pgTransactionYearType read during
    ''' period binding comes from the same instance that initialised the lookups.
    ''' </summary>
    Dim pclsRptAuditAdjustmentSummary As New clsRptAuditAdjustmentSummary
    ''' <summary>
    ''' The only provider gf_Validate marks errors on; every text-change handler clears it, so old
    ''' marks disappear as soon as the user edits a field.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
#End Region

#Region " MDI Child Form Event "
    Private Sub Rpt_AuditAdjustment_Summary_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any exception from saving is swallowed, and e.Cancel is never set, so a failed save
            ' never stops the form from closing.
            If Me.chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_AuditAdjustment_Summary(Me.Name, cboFromEntity, cboToEntity, ChkAll)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_AuditAdjustment_Summary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsRptAuditAdjustmentSummary
            'Initialize Form content
            .gf_IntializeForm(cboFromPeriod, cboFromEntity, lblFromPeriod, cboAggregate, cboGroup, cboEntitySec, cboInvestCompany)
            ' The "to" entity is set up separately from the "from" entity, which gf_IntializeForm
            ' fills together with the aggregate, group, security and investing-company lookups.
            .gf_intializeEntity(cboToEntity)
            .gf_IntializeForm(cboToPeriod, lblToPeriod)
            'Retrieve the lookup periods
            .gf_retrieveLookUpPeriod(cboFromPeriod)
        End With
        'Format the Save Upon Closing checkbox
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        cboToEntity.Focus()
        'Validate Display For User
        If clsData.gf_ValidateAllowViewForm("PreTBAdjJrListing", clsData.UserGroupId, True) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    Private Sub cboFromEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromEntity.DataCompleteBinding
        cboEntityDataBinding(cboFromEntity)
    End Sub
    Private Sub cboToEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToEntity.DataCompleteBinding
        cboEntityDataBinding(cboToEntity)
    End Sub
    ''' <summary>
    ''' Serves both entity lookups, so the column names here must match the data bound to each of
    ''' them.
    ''' </summary>
    Private Sub cboEntityDataBinding(ByRef cboObjEntity As DrateTix.FMerge_LookUp)
        With cboObjEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    '==================================================================================
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodDataBinding(Me.cboFromPeriod)
    End Sub
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriodDataBinding(Me.cboToPeriod)
    End Sub
    Private Sub cboPeriodDataBinding(ByRef cboObjPeriod As DrateTix.FMerge_LookUp)
        With cboObjPeriod.frmLookUpDGV.dgvLookUp
            ' Only "Year" and "Quarter" get their own layouts; every other value falls through to
            ' the period layout.
            If pclsRptAuditAdjustmentSummary.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptAuditAdjustmentSummary.pgTransactionYearType = "Quarter" Then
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
    '==================================================================================
    Private Sub cboInvestCompany_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestCompany.DataCompleteBinding
        With cboInvestCompany.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105

        End With
    End Sub
#End Region

#Region " Reset Erroring Provider "
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToEntity.TextChanged, cboFromEntity.TextChanged
        ErrorProvider.Clear()
        ' Any non-empty text compares greater than "", so typing "ABC" clears and disables the
        ' investing company. Text of only spaces still clears it but leaves it enabled because the
        ' trimmed text is blank. This handler also runs for the "from" entity but only tests the
        ' "to" entity.
        If cboToEntity.Text > "" Then
            cboInvestCompany.Text = ""
        End If
        If cboToEntity.Text.Trim() = "" Then
            cboInvestCompany.Enabled = True
        Else
            cboInvestCompany.Enabled = False
        End If
    End Sub
    Private Sub cboInvestingCompany_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestCompany.TextChanged
        ErrorProvider.Clear()
        ' Mirror of the entity handler: investing-company text clears the "to" entity and disables
        ' it, and whitespace-only text clears it without disabling.
        If cboInvestCompany.Text > "" Then
            cboToEntity.Text = ""
        End If
        If cboInvestCompany.Text.Trim() = "" Then
            cboToEntity.Enabled = True
        Else
            cboToEntity.Enabled = False
        End If
    End Sub
    Private Sub ControlTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged, cboToPeriod.TextChanged
        ErrorProvider.Clear()
    End Sub

#End Region

#Region " ToolBar Button Event "
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the choice first. The report is then built on this thread, so the progress indicator
    ''' runs on its own thread. If anything throws, the cursor is reset, the loading circle stopped and the error shown.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim th As Threading.Thread
        Try
            ErrorProvider.Clear()
            With pclsRptAuditAdjustmentSummary
                If .gf_Validate(ErrorProvider, _
                                cboFromEntity, _
                                cboToEntity, _
                                cboFromPeriod, _
                                cboToPeriod, _
                                ChkAll) = True Then
                    Me.Cursor = Cursors.WaitCursor
                    th = Nothing
                    ' IsBackground lets the process exit even if this indicator thread is still
                    ' running.
                    th = New Threading.Thread(AddressOf BackgroundProcessBar)
                    th.Priority = Threading.ThreadPriority.Highest
                    th.IsBackground = True
                    th.Start()
                    ' Blocks the UI thread until the report is built, which is why the indicator
                    ' needs its own thread.
                    .gf_ProcessReport(New Rpt_Container, cboFromEntity, cboToEntity, cboFromPeriod, cboToPeriod, ChkAll)
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing here because the failure may come before the
            ' indicator exists, whereas the normal path above uses it without a check.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub ChkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        ' Clearing the "to" entity here fires cboEntity_TextChanged, which finds blank text and
        ' re-enables the investing company.
        If ChkAll.Checked = True Then
            cboFromEntity.Text = ""
            cboToEntity.Text = ""
            cboFromEntity.Enabled = False
            cboToEntity.Enabled = False
        Else
            cboFromEntity.Enabled = True
            cboToEntity.Enabled = True
        End If
    End Sub
#End Region

End Class
