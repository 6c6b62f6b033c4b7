Public Class M_CompanySelection
    Dim sWizard As FmergeWizard.W_NewCompany                                ' Declare New Company object.
    Dim pclsCompanySelection As New FMergeBusiness.clsCompanySelection      ' Declare Company Selection object.
    Dim pclsLogin As New FMergeBusiness.clsLogin                            ' Declare Login object.
    Dim pclsMain As New clsMain                                             ' Declare clsMain object.
    Dim sCompanyID As String                                                ' Declare Company Identity.
    Dim sImport As T_Import                                                 ' Declare Import object.
    Dim fClearImportSetting As T_ClearImportSetting                         ' Declare Clear Import Setting object.
    Dim sUserGroupId As String                                              ' Declare User Group Identity.
    Dim bIsFormLoad As Boolean                                              ' Identified Form Load.

#Region "Events"

    ''' <summary>
    ''' Keeps the menu, this form and financial year selection open, hides main menu and login, and
    ''' closes every other MDI child.
    ''' </summary>
    Private Sub M_CompanySelection_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        ' If no form named mdiMain is open, MdiChildren throws and the error is swallowed, so
        ' nothing closes.
        Try
            ' Looping All Form.
            For Each sChildFrom As System.Windows.Forms.Form In _
                Application.OpenForms("mdiMain").MdiChildren
                If sChildFrom.Name = "M_Menu" Or sChildFrom.Name = "M_CompanySelection" Or sChildFrom.Name = "M_FinancialYearSelection" Then
                    ' Not close or hide the form.
                ElseIf sChildFrom.Name = "M_MainMenu" Or sChildFrom.Name = "M_Login" Then
                    ' Hide these form.
                    sChildFrom.Hide()
                Else
                    ' Close all other form.
                    sChildFrom.Close()
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every Activated event, not just the first load, so the grid is reloaded each time
    ''' the form comes back into focus. The first call sets the checkbox and lock-tool button; the
    ''' second fills the grid.
    ''' </summary>
    Private Sub M_CompanySelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Stops chkShowAll_CheckedChanged from reloading the grid while initialization changes
            ' the checkbox.
            bIsFormLoad = True                              ' Set Form Load = True.
            With pclsCompanySelection
                ' Initialize Form.
                .gf_IntializeForm(FMergeBusiness.clsData.intLoginId, chkShowAll, btnClearImpSetting, sUserGroupId)
                ' Initialize Form.
                .gf_IntializeForm(Me.dgvCoSelection, gLoginId, chkShowAll, sUserGroupId)
            End With
        Catch ex As Exception
        Finally
            bIsFormLoad = False                             ' Set Form Load = False.
        End Try
    End Sub

    Private Sub dgCoSelection_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCoSelection.CellClick
        Try
            ' Check the CellClick is Fail.
            If dgvCoSelection.RowCount <= 0 OrElse (e IsNot Nothing AndAlso e.RowIndex < 0) Then
                Exit Sub
            End If

            ' Column 0 of the current row holds the company code used by every check below.
            sCompanyID = dgvCoSelection.CurrentRow.Cells(0).Value       ' Get Company Code.

            With pclsCompanySelection
                ' Function: Validate access.
                ' Action Type: Access.
                If .gf_ValidateAccess(FMergeBusiness.clsData.intLoginId, sCompanyID) = True Then
                    ' Function: Validate given data.
                    ' Action Type: Validate.
                    If .gf_Validate(sCompanyID) = True Then
                        ' Function: Retrieve record.
                        ' Action Type: Retrieve.
                        .gf_RetrieveRecord(sCompanyID, gGroupAccessId, gServer_Standalone)
                        ' The form is hidden, not closed, so it can be reactivated and refreshed
                        ' later.
                        Me.Hide()                               ' Hide the current form.
                        pclsMain.ShowForm("M_FinancialYearSelection", "", "")   ' Show next form.
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgCoSelection_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCoSelection.DoubleClick
        ' The CellClick handler reads the current row and only checks the row index when e is
        ' given, so Nothing is passed for both.
        Call dgCoSelection_CellClick(Nothing, Nothing)
    End Sub

    Private Sub btnCreateCompany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateCompany.Click
        sWizard = New FmergeWizard.W_NewCompany                         ' Loads the Wizard Form.
        ' ShowDialog blocks, so the refresh below runs only after the wizard closes.
        sWizard.ShowDialog()                                            ' Show the Wizard Form.

        ' Refresh Company Selection datagridview.
        pclsCompanySelection.gf_IntializeForm(Me.dgvCoSelection, FMergeBusiness.clsData.intLoginId, chkShowAll, sUserGroupId)
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        sImport = New T_Import                              ' Loads the Import Form.
        ' The flag is set through the type before the dialog opens and stays set afterward.
        T_Import.CreateNewCo = True                         ' Setting New Company become True.
        sImport.ShowDialog()                                ' Show the Import Form.

        ' Refresh Company Selection datagridview.
        pclsCompanySelection.gf_IntializeForm(Me.dgvCoSelection, FMergeBusiness.clsData.intLoginId, chkShowAll, sUserGroupId)
    End Sub

    Private Sub btnLogOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogOut.Click
        Call pclsLogin.gf_LogoutExitDeleteKey()             ' Set Delete Key Active.

        Me.Close()                                          ' Close form.
        ' The code keeps running after Me.Close, so the login form is still created and shown.
        Dim LoginForm As New M_Login                        ' Loads the Login Form.
        LoginForm.MdiParent = mdiMain                       ' Set Login Form Parent to Main Menu.
        LoginForm.StartPosition = FormStartPosition.CenterScreen    ' Set Login Form Starting position.
        LoginForm.Show()                                    ' Show That Form.
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        If bIsFormLoad = False Then
            ' Refresh Company Selection datagridview.
            pclsCompanySelection.gf_IntializeForm(Me.dgvCoSelection, FMergeBusiness.clsData.intLoginId, chkShowAll, sUserGroupId)
        End If
    End Sub

    Private Sub btnClearImpSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearImpSetting.Click
        If pclsCompanySelection.gf_Validate = True Then
            fClearImportSetting = New T_ClearImportSetting                  ' Loads the Clear Form.
            fClearImportSetting.ShowDialog()                                ' Show the Clear Form.
        End If
    End Sub

#End Region

End Class
