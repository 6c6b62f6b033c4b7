''' <summary>
''' Builds a report for one entity and one associate selection. On load the business object fills
''' both lookups. When the form is shown, the user group is checked against "AcqDispRpt" and the
''' form closes if it is not allowed. Changing the entity clears the selection, and validating the
''' entity narrows the selection lookup to that group and entity. Process validates both lookups,
''' runs a progress indicator on its own thread and passes the lookups to the trial balance object,
''' which builds the report in a new container.
''' </summary>
Public Class Rpt_Reports_Associate_AcqDisp_TB

#Region "Declaration"
    Private pclsTrialBalanceAcq As New FMergeBusiness.clsWProcessOBTB
    Private pclsTrialBalance As New FMergeBusiness.clsTrialBalance
    ''' <summary>
    ''' This is a separate mdiMain instance, not My.Forms.mdiMain; it supplies the ErrorProvider for
    ''' validation and is disposed with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain

#End Region

#Region "Form Load"
    Private Sub Rpt_Reports_Associate_AcqDisp_TB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pclsTrialBalanceAcq.gf_AssociateAcqDispInitialize(Me.cboEntity, Me.cboSelection)

    End Sub

    Private Sub Rpt_Reports_Associate_AcqDisp_TB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_TB_Acquisition_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("AcqDispRpt", FMergeBusiness.clsData.UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Control Events"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' The code and row-number columns are hidden, so the lookup shows only the renamed
            ' description.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' The selection is cleared so that a selection from the previous entity is not kept.
        cboSelection.Text = ""
    End Sub

    Private Sub cboEntity_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.Validated
        With cboSelection
            ' Limits selections to this group and entity, excludes AssociateType 'AddAss', and
            ' drops rows whose Trx_Date equals the group's earliest M_Year EndDate. Both dates are
            ' compared as style-106 text, so the time of day is ignored. Single quotes in the
            ' entity code are doubled so they stay inside the SQL literal.
            .WhereClause = "WHERE GroupCode= '" & FMergeBusiness.clsData.intGroupId & _
                             "' AND       EntityCode= '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & _
                             "' AND       AssociateType NOT IN ('AddAss') AND       LTRIM(RTRIM(CONVERT(CHAR(25),Trx_Date, 106))) NOT IN (SELECT LTRIM(RTRIM(CONVERT(CHAR(25),MIN(EndDate), 106)))                                                             " & _
                                                                                                                           "FROM M_Year WITH (NOLOCK)                                                             " & _
                                                                                                                           "WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "')"
        End With
    End Sub

    Private Sub cboSelection_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSelection.DataCompleteBinding
        With cboSelection.frmLookUpDGV.dgvLookUp
            .Columns("EntityHistoryCode").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            ' Nothing runs unless both lookups pass validation.
            If pclsTrialBalanceAcq.gf_Validate(fMdiForm.ErrorProvider, Me.cboEntity, Me.cboSelection) = True Then
                My.Forms.mdiMain.Cursor = Cursors.WaitCursor

                'BACK GROUND PROCESS  BAR
                Dim thdSplash As Threading.Thread
                thdSplash = Nothing
                ' The progress bar runs on its own background thread so it keeps animating while
                ' the report is built on this thread, and it cannot keep the process alive on
                ' exit.
                thdSplash = New Threading.Thread(AddressOf globalModule.BackgroundProcessBar)
                thdSplash.Priority = Threading.ThreadPriority.Highest
                thdSplash.IsBackground = True
                thdSplash.Start()


                pclsTrialBalance.gf_ProcessAssociatesAcqDispReport(My.Forms.mdiMain, New MelbeTor.Rpt_Container, Me.cboEntity, Me.cboSelection)

                My.Forms.mdiMain.Cursor = Cursors.Default
                ' Stopping the circle and calling DoEvents lets the screen repaint before control
                ' returns.
                globalModule.SplashFrom.LoadingCircle1.Active = False
                Application.DoEvents()
            End If
        Catch ex As Exception
            My.Forms.mdiMain.Cursor = Cursors.Default
            ' The splash form is checked for Nothing because the failure may come before it
            ' exists.
            If globalModule.SplashFrom IsNot Nothing Then
                globalModule.SplashFrom.LoadingCircle1.Active = False
            End If
            Application.DoEvents()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

End Class
