' Runs the audit trail report: the user picks a user, a form and an optional date range, and the
' toolbar's Process button validates these and hands them to clsRptAuditTrial to build the report
' in a Rpt_Container. Load fills the lookups and restores saved settings. Shown then closes the
' form if the current user group may not view "AuditTrialDetail". FormClosing saves the selections
' when chkSaveUponClosing is ticked. A background thread drives the progress display while the
' report is built on the UI thread.
Imports System.Threading

Public Class Rpt_Reports_AuditTrial
    Inherits bsFormSingle
    Private pclsRptAuditTrial As New FMergeBusiness.clsRptAuditTrial
    ''' <summary>
    ''' A separate mdiMain instance, used only for its ErrorProvider during validation and disposed
    ''' together with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain

    Private Sub Rpt_Reports_AuditTrial_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any failure while saving is swallowed so it cannot stop the form from closing; only the
        ' user lookup, form lookup and date-range checkbox are passed to the save, not the dates.
        Try
            'Allow system to remember the last setting
            If chkSaveUponClosing.Checked Then
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_AuditTrial(Me.Name, cboUser, cboFormDesc, chkDateRange)
                FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_Reports_AuditTrial_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_AuditTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pclsRptAuditTrial.gf_IntializeForm(cboUser, cboFormDesc, dtpStartDate)
        ' Syncs the date pickers' enabled state with the checkbox's initial value before saved
        ' settings are restored.
        chkDateRange_CheckedChanged(Nothing, Nothing)

        FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)
        FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

    End Sub

    Private Sub Rpt_Reports_NonCash_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnAllowView As Boolean
        ' Runs after Load, so the lookups are already filled even when the user group is denied
        ' and the form closes at once.
        blnAllowView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("AuditTrialDetail", FMergeBusiness.clsData.UserGroupId, False)
        If blnAllowView = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboUser_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboUser.DataCompleteBinding
        ' Hides the key columns so the lookup grid shows only the readable user name.
        With cboUser.frmLookUpDGV.dgvLookUp
            .Columns("LoginId").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("UserLogin").Visible = False
            .Columns("UserName").HeaderText = "User Name"
            .Columns("UserName").Width = 105
        End With
    End Sub

    Private Sub cboFormDesc_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFormDesc.DataCompleteBinding
        With cboFormDesc.frmLookUpDGV.dgvLookUp
            .Columns("FormName").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FormCritical1").Visible = False
            .Columns("FormDescription").HeaderText = "Form Name"
            .Columns("FormDescription").Width = 105
        End With
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try

            mdiMain.Cursor = Cursors.WaitCursor

            Dim thrdStart As Thread = Nothing

            thrdStart = New Thread(New ThreadStart(AddressOf BackgroundProcessBar))

            With pclsRptAuditTrial

                If .gf_Validate(fMdiForm.ErrorProvider, chkDateRange, dtpStartDate, dtpEndDate) Then

                    ' The progress thread is created on every click but started only when
                    ' validation passes; IsBackground keeps it from holding the process open on
                    ' exit.
                    thrdStart.Priority = ThreadPriority.Highest
                    thrdStart.IsBackground = True
                    thrdStart.Start()

                    .gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboUser, cboFormDesc, chkDateRange, dtpStartDate, dtpEndDate)

                    ' Stops the loading animation once gf_ProcessReport returns; the catch below
                    ' does the same on failure, checking SplashFrom for Nothing first.
                    SplashFrom.LoadingCircle1.Active = False

                End If

            End With


            mdiMain.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            mdiMain.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub chkDateRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDateRange.CheckedChanged

        If chkDateRange.Checked = False Then
            dtpStartDate.Enabled = False
            dtpEndDate.Enabled = False
        Else
            dtpStartDate.Enabled = True
            dtpEndDate.Enabled = True
        End If

    End Sub

End Class
