' Provides a form for choosing an entity and a selection and producing an acquisition trial
' balance report from them. On load the helper object fills both lookups, and after the form is
' shown a permission check can close it again. Changing the entity clears the selection and then
' narrows the selection lookup to that entity. Processing validates both inputs, starts a progress
' thread and then builds the report on the calling thread.
Imports FMergeBusiness.clsData

Imports DrateTix
Imports FMergeBusiness
Public Class Rpt_Reports_TB_Acquisition
    Inherits DrateTix.bsFormSingle

    Private pclsTrialBalanceAcq As New clsWProcessOBTB
    Private pclsTrialBalance As New clsTrialBalance
    ''' <summary>
    ''' A private mdiMain instance is used only for its ErrorProvider during validation, while the
    ''' cursor and report calls use the default mdiMain instance.
    ''' </summary>
    Private fMdiForm As New mdiMain

    Private Sub Rpt_Reports_TB_Acquisition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        pclsTrialBalanceAcq.gf_PreAcqInitialize(cboEntity, cboSelection)

    End Sub

    Private Sub Rpt_Reports_TB_Acquisition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The private mdiMain instance belongs to this form, so it is disposed with it.
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_TB_Acquisition_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The check runs after the form is displayed, so a user without the right sees the form
        ' briefly before it closes.
        If clsData.gf_ValidateAllowViewForm("AcqDispRpt", clsData.UserGroupId, True) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp()
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Clearing the selection stops a selection picked for an earlier entity from staying
        ' paired with a new one.
        cboSelection.Text = ""
    End Sub

    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.Validated
        With cboSelection()
            ' Doubling quotes keeps an entity code such as O'Neil inside the SQL literal as
            ' O''Neil, and ISNULL treats a missing SubGroupCode the same as 0.
            .WhereClause = "WHERE GroupCode= '" & intGroupId & "'" & " AND ISNULL(SubGroupCode, 0) = '0'" & " AND EntityCode= '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' "
        End With
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim thread As Threading.Thread

        Try
            If pclsTrialBalanceAcq.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboSelection) = True Then

                mdiMain.Cursor = Cursors.WaitCursor
                'Start thread 
                thread = Nothing
                ' The background thread shows progress while gf_ProcessReport blocks this thread,
                ' and IsBackground means it never keeps the process alive.
                thread = New Threading.Thread(AddressOf globalModule.BackgroundProcessBar)
                thread.Priority = Threading.ThreadPriority.Highest
                thread.IsBackground = True
                thread.Start()

                pclsTrialBalance.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboEntity, cboSelection, chkRemoveZero)
                mdiMain.Cursor = Cursors.Default

                ' Stopping the animation and pumping messages lets the UI update before control
                ' returns.
                globalModule.SplashFrom.LoadingCircle1.Active = False
                Application.DoEvents()

            End If
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            ' The error path checks SplashFrom for Nothing before stopping its animation.
            If globalModule.SplashFrom IsNot Nothing Then
                globalModule.SplashFrom.LoadingCircle1.Active = False
                Application.DoEvents()
            End If
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

End Class
