''' <summary>
''' Runs the disposal trial balance report for a chosen entity and disposal selection. Load fills
''' both lookups, and Shown closes the form if the user group may not view it. Changing the entity
''' clears the selection, and leaving the entity box narrows the selection lookup to that entity.
''' Process validates both choices, starts a progress animation on another thread, then builds the
''' report through the trial balance object.
''' </summary>
Public Class Rpt_Reports_TB_Disposal
    Private pclsTrialBalanceDis As New FMergeBusiness.clsWProcessDisposalTB
    Private pclsTrialBalance As New FMergeBusiness.clsTrialBalance
    Private fMdiForm As New mdiMain
    Private Sub Rpt_Reports_TB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Both lookups are filled here, before the user can pick from them.
        Call pclsTrialBalanceDis.gf_DisposalTBInitialize(Me.cboEntity, Me.cboSelection)

    End Sub
    Private Sub Rpt_Reports_TB_Disposal_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' fMdiForm is a private mdiMain used only for its ErrorProvider during validation, so it
        ' is disposed along with this form.
        fMdiForm.Dispose()
    End Sub
    Private Sub Rpt_Reports_TB_Disposal_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnAllowAccess As Boolean

        ' The check runs on Shown rather than Load, so the form appears and then closes at once
        ' for groups without the "AcqDispRpt" view right.
        blnAllowAccess = FMergeBusiness.clsData.gf_ValidateAllowViewForm("AcqDispRpt", FMergeBusiness.clsData.UserGroupId, True)

        If blnAllowAccess = False Then
            Me.Close()
        End If
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            ' The hidden code column can still be read through
            ' cboEntity.Text("Fin_Entity_Main_Code") in cboEntity_Validated.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboSelection_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSelection.DataCompleteBinding
        With Me.cboSelection.frmLookUpDGV.dgvLookUp
            'Fill Grid Column with hide
            .Columns("DisposalType").Visible = False
            .Columns("Trx_Date").HeaderText = "Date"
        End With

    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboEntity.TextChanged
        ' Clearing the selection stops a disposal picked for one entity from being processed with
        ' another.
        Me.cboSelection.Text = ""
    End Sub
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cboEntity.Validated
        With Me.cboSelection
            ' Single quotes are doubled, so a code such as O'B becomes O''B inside the SQL
            ' literal.
            .WhereClause = "WHERE Trx_Disposal_TBImport.GroupCode= '" & FMergeBusiness.clsData.intGroupId & "' AND ISNULL(Trx_Disposal_TBImport.SubGroupCode, 0) = '0' AND  " & _
                            "Trx_Disposal_TBImport.EntityCode= '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' "
        End With
    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim Ta As Threading.Thread
        Try
            ' Returning before the cursor and thread are changed leaves nothing to undo when
            ' validation fails.
            If Me.pclsTrialBalanceDis.gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboEntity, Me.cboSelection) = False Then Return

            mdiMain.Cursor = Cursors.WaitCursor

            Ta = Nothing
            ' The progress bar runs on its own background thread so it can keep animating while
            ' gf_ProcessReport blocks the UI thread.
            Ta = New System.Threading.Thread(AddressOf globalModule.BackgroundProcessBar)
            Ta.Priority = Threading.ThreadPriority.Highest
            Ta.IsBackground = True
            Ta.Start()

            Me.pclsTrialBalance.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, Me.cboEntity, Me.cboSelection, Me.chkRemoveZero, True)

            mdiMain.Cursor = Cursors.Default

            ' DoEvents lets the stopped animation repaint before control returns.
            globalModule.SplashFrom.LoadingCircle1.Active = False
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            ' Unlike the success path, this checks SplashFrom for Nothing before stopping the
            ' animation.
            If globalModule.SplashFrom IsNot Nothing Then
                globalModule.SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()
            End If
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
End Class
