''' <summary>
''' Windows form that imports a data file into a chosen group entity and period. On load, the shared
''' import helper is handed the form's controls, and the login check runs. Leaving the group lookup
''' fills in closing and average currency rates. The import button checks the password and file
''' path, then runs the helper's import inside a database transaction. If the import succeeds, the
''' transaction is committed and the application restarts; if it fails, the transaction is rolled
''' back.
''' </summary>
Public Class C_Import_Group
#Region "Declaration"
    Private pclsImportGroup As New FMergeBusiness.clsImportGroup
    Private gclsError As New FMergeBusiness.clsError
#End Region

    Private Sub C_Import_Group_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The helper receives these controls, the dialog and the form title, and keeps working
        ' with them later through gf_ImportData.
        pclsImportGroup.gf_IntializeForm(txtImportLocation, txtImportPassword, chkSetPassword, Me.Text, OpenFileDialog, cboGroup, cboPeriod, lblFromPeriod)
        Call gclsMain.gf_Login(Me, "C_Import_Group")
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' The grid columns are hidden or renamed only after binding has finished, because the
        ' column names must already exist when they are looked up.
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The column layout follows the helper's pgTransactionYearType. "Year" and "Quarter"
            ' each have their own set of columns, and any other value falls through to the period
            ' layout.
            If pclsImportGroup.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsImportGroup.pgTransactionYearType = "Quarter" Then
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
    Private Sub cboGroup_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating
        ' The same retrieval runs twice, once with "Closing" and once with "Average". This fills
        ' the two rate text boxes that are later passed to gf_ImportData.
        Call FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboGroup, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        Call FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboGroup, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = OpenFileDialog.FileName()
        End If
    End Sub
    Private Sub chkSetPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetPassword.CheckedChanged
        ' Turning off the checkbox disables the password box, so the password is only needed when
        ' the checkbox is ticked.
        If chkSetPassword.Checked = True Then
            txtImportPassword.Enabled = True
        Else
            txtImportPassword.Enabled = False
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnImport_Click() Handles tlbBsForm.ToolBarbtnImport_Click
        ' The checks run in a fixed order: the password first, then an empty path, then whether
        ' the file exists. Only the first check that fails shows its message.
        If (chkSetPassword.Checked = True And txtImportPassword.Text = "") Then
            gclsError.gf_ErrorHandler("ImportPasswordReq", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
        ElseIf txtImportLocation.Text <> "" Then
            If System.IO.File.Exists(txtImportLocation.Text) Then
                ' The transaction starts before the import, so a failed import can be rolled back
                ' as a whole instead of leaving partial writes.
                FMergeBusiness.clsConnection.gf_BeginTrans()
                If pclsImportGroup.gf_ImportData(mdiMain.ErrorProvider, txtImportLocation, txtImportPassword, chkSetPassword, ProgressBar, lblStatus, cboGroup, cboPeriod, txtCurRate, txtPLCurRate) = True Then
                    FMergeBusiness.clsConnection.gf_CommitTrans()
                    gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    ' After a successful commit, the whole application restarts instead of just
                    ' returning to this form.
                    Application.Restart()
                Else
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("ImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                End If
            Else
                gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If
        Else
            gclsError.gf_ErrorHandler("SelectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End If
    End Sub
End Class
