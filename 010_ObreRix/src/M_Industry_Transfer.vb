''' <summary>
''' Runs a transfer between two industry sub groups chosen in lookup combos. On load, the business
''' object fills both combos and applies field lengths. Each text change in the source combo reloads
''' the grid for that group. The Process toolbar button validates the grid and both combos against
''' the MDI form's error provider, then saves while reporting to the progress bar. It then shows a
''' success or failure message and resets the form.
''' </summary>
Public Class M_Industry_Transfer


#Region "Variable Definitions"

    ''' <summary>
    ''' Business object used by every handler: it loads the combos, fills and validates the grid,
    ''' and performs the save.
    ''' </summary>
    Private pclsIndustryTransfer As New FMergeBusiness.clsIndustry_Transfer
    Private pclsError As New FMergeBusiness.clsError
    Private fMdiForm As New mdiMain

#End Region
#Region "Form Events"

    ''' <summary>
    ''' The mdiMain instance created with this form is disposed here, so it does not outlive the
    ''' form.
    ''' </summary>
    Private Sub M_Industry_Transfer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_Region_Transfer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsIndustryTransfer.gf_IntializeForm(cboFromIndustry, cboToIndustry)
        pclsIndustryTransfer.gf_SetMaxlength(Me, "M_IndustryGroup_Main", Nothing)
        cboFromIndustry.Focus()
        gclsMain.gf_Login(Me, "M_Industry_Transfer")
    End Sub

    Private Sub cboFromRegion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromIndustry.DataCompleteBinding
        With cboFromIndustry.frmLookUpDGV.dgvLookUp

            .Columns("Fin_IndustryGroupCode").Visible = False
            .Columns("IndustryGroupCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Industry Sub Group"
            .Columns("Description").Width = 105

        End With
    End Sub

    ''' <summary>
    ''' Same column setup as the source lookup grid, so a renamed column must be changed in both
    ''' handlers.
    ''' </summary>
    Private Sub cboToRegion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToIndustry.DataCompleteBinding
        With cboToIndustry.frmLookUpDGV.dgvLookUp

            .Columns("Fin_IndustryGroupCode").Visible = False
            .Columns("IndustryGroupCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Industry Sub Group"
            .Columns("Description").Width = 105

        End With
    End Sub

#End Region
#Region "From Region Events"
    ''' <summary>
    ''' Fires on every text change, including the clearing done in ClearForm, so the grid is
    ''' reloaded then too.
    ''' </summary>
    Private Sub cboFromRegion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromIndustry.TextChanged
        pclsIndustryTransfer.gf_RetrieveRecord(dgvIndustry, cboFromIndustry)
    End Sub

#End Region


#Region "tlbBsForm Events"

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        If pclsIndustryTransfer.gf_Validate(fMdiForm.ErrorProvider, dgvIndustry, cboFromIndustry, cboToIndustry) = True Then
            If pclsIndustryTransfer.gf_SaveRecord(dgvIndustry, cboFromIndustry, cboToIndustry, ProgressBar) = True Then
                pclsError.gf_ErrorHandler("TransferSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Else
                pclsError.gf_ErrorHandler("TransferFailed", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            End If
            ' Runs after both success and failure, but not when validation fails, so the user
            ' keeps their entries to correct them.
            ClearForm()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

#End Region

    Private Sub ClearForm()
        pclsIndustryTransfer.gf_IntializeForm(cboFromIndustry, cboToIndustry)
        Me.ProgressBar.Value = 0
        ' Clearing the source text afterwards raises TextChanged, which reloads the grid for the
        ' empty selection.
        cboToIndustry.Text = ""
        cboFromIndustry.Text = ""
        cboFromIndustry.Focus()
    End Sub


End Class
