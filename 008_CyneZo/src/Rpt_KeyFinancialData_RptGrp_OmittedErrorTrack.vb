' A Windows form that takes a period, a reporting group and an optional key financial item, then
' builds a report through the helper object held in a field. The Process button validates the
' inputs and starts a background thread for the loading indicator. It then runs the report on the
' calling thread and turns the indicator off afterwards. On load the helper fills the lookups, the
' item lookup starts disabled under Select All, stored settings are applied and view access is
' checked. Closing can save the choices.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Imports MelbeTor
Imports FMergeControl

Public Class Rpt_KeyFinancialData_RptGrp_OmittedErrorTrack

#Region "Global Variables"
    Private pclsRptKeyFinancialData_RptGrp_OmittedErrorTrack As New clsRptKeyFinancialData_RptGrp_OmittedErrorTrack
    Private ErrorProvider As New ErrorProvider
#End Region


#Region "ToolBar Event"

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        'Assign Thread Process for Processbar
        Dim oThread As Threading.Thread = Nothing
        ' The thread is created before the Try so the Catch can read its state. It exists even
        ' when validation fails, but it is only started after validation passes.
        oThread = New Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            Me.Cursor = Cursors.WaitCursor
            With pclsRptKeyFinancialData_RptGrp_OmittedErrorTrack

                'Validate before process.
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboKeyFinancialDataSetup, chkSelectAll) = True Then

                    'Call Process Bar
                    oThread.Priority = Threading.ThreadPriority.Highest
                    ' As a background thread it does not keep the process running when the
                    ' application exits.
                    oThread.IsBackground = True
                    oThread.Start()

                    'Process Report
                    .gf_ProcessReport(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboKeyFinancialDataSetup, chkSelectAll)
                    ' Reached only when the report returns normally; the catch below also stops the
                    ' loading indicator and shows the error.
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            Me.Cursor = Cursors.Default
            ' Lets pending window messages run once the report call has returned and the cursor is
            ' reset.
            Application.DoEvents()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Unstarted is set only if Start was never reached, for example when validation threw.
            ' The indicator is switched off only when the thread really ran.
            If (oThread.ThreadState And Threading.ThreadState.Unstarted) = 0 Then
                SplashFrom.LoadingCircle1.Active = False
            End If
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Call Closing Form	
        Me.Close()
    End Sub

#End Region

#Region "Form Event"

    Private Sub Rpt_KeyFinancialData_RptGrp_OmittedErrorTrack_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Errors while saving are swallowed so they never stop the form from closing.
        Try
            'Saving with Default value
            If Me.chkSaveUponClosing.Checked = True Then
                ' Stores the group, Select All state and item choice under the form name. The
                ' period is not passed, so it is not saved here.
                clsRptFormSetting.gs_Save_Rpt_KeyFinancialData_RptGrp_OmittedErrorTrack(Me.Name, cboGroup, chkSelectAll, cboKeyFinancialDataSetup)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_KeyFinancialData_RptGrp_OmittedErrorTrack_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim IsAccess As Boolean
        Try
            'initialized Formsetting
            With pclsRptKeyFinancialData_RptGrp_OmittedErrorTrack
                .gf_IntializeForm(cboFromPeriod, cboGroup, lblFromPeriod, cboKeyFinancialDataSetup)
            End With


            'Default
            cboKeyFinancialDataSetup.Enabled = False
            ' If this changes the value, CheckedChanged also runs, clearing the item text and
            ' keeping the lookup disabled.
            chkSelectAll.Checked = True

            'Initialize CheckBox
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)

            'Read FormSetting
            clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            'Check user allow view to this form.
            ' If not allow view, Set close form.
            IsAccess = clsData.gf_ValidateAllowViewForm("KeyFinanceRpt", clsData.UserGroupId, True)
            If IsAccess = False Then Close()
        End Try
    End Sub

    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Editing the group removes any markers left by a failed validation.
        ErrorProvider.Clear()
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        Dim dgv As System.Windows.Forms.DataGridView = cboGroup.frmLookUpDGV.dgvLookUp
        ' The code column stays bound but hidden, so users see only the renamed description.
        dgv.Columns("Fin_BI_ReportingCode").Visible = False
        dgv.Columns("Description").HeaderText = "Reporting Group"
        dgv.Columns("Description").Width = 105
        dgv = Nothing

    End Sub

    Private Sub cboKeyFinancialDataSetup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboKeyFinancialDataSetup.DataCompleteBinding
        Dim dgv As System.Windows.Forms.DataGridView = cboKeyFinancialDataSetup.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_BI_KeyFinancial_Item_Code").Visible = False
        dgv.Columns("Description").HeaderText = "Description"
        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Dim dgv As System.Windows.Forms.DataGridView = cboFromPeriod.frmLookUpDGV.dgvLookUp

        ' ReturnValue decides which columns exist and which layout applies. For example,
        ' "Fin_Quater_Code" hides the period code and relabels the quarter column but sets no
        ' width. Any value not listed leaves the grid unchanged.
        Select Case cboFromPeriod.ReturnValue

            Case "FiscalYear"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Year_Code").Visible = False
                dgv.Columns("FiscalYear").HeaderText = "Financial Year"
                dgv.Columns("FiscalYear").Width = 105

            Case "Fin_Quater_Code"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Case "FiscalPeriod"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("RowNo").Visible = False
                dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgv.Columns("FiscalPeriod").Width = 105

        End Select
        dgv = Nothing
    End Sub


    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        With cboKeyFinancialDataSetup
            ' While Select All is checked, the item lookup is disabled and emptied, so no single
            ' item stays selected. Unchecking it only re-enables the lookup.
            If chkSelectAll.Checked = True Then
                .Enabled = False
                .Text = ""
            Else
                .Enabled = True
            End If
        End With
    End Sub

#End Region

End Class
