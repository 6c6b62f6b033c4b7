' Shows and saves the lock state of one fiscal year, picked from a lookup. Load fills the controls
' in "Initialize" mode and keeps the start date, end date and quarter count read-only. Picking a
' year fills them in "Retrieve" mode. Two flags stop the checkbox handler from reacting to values
' set by code. Both save buttons check the user's rights, then validate, then save.
Imports FMergeBusiness

Public Class M_FinancialYearLock
    Inherits DrateTix.bsForm
    Dim pclsM_FinancialYearLock As New clsM_FinancialYearLock
    Dim pclsFinancialSetup As New FMergeBusiness.clsFinancialSetup
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 0 while a record loads into the controls and 1 afterward, so checkbox changes made by
    ''' the load are ignored.
    ''' </summary>
    Dim icheckYearLock As Integer
    ''' <summary>
    ''' True only while Load sets up the controls.
    ''' </summary>
    Dim blnFormLoad As Boolean

    Private Sub M_FinancialYearLock_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The mdiMain instance is created by this form's own field, so it is disposed with the
        ' form.
        fMdiForm.Dispose()
    End Sub

#Region "Form Event"
    Private Sub M_FinancialYearLock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        blnFormLoad = True
        pclsM_FinancialYearLock.gf_IntializeForm(txtStartDate, txtEndDate, txtNoOfQuarter, cboYearLock, chkYearLock, "Initialize")
        blnFormLoad = False
        txtStartDate.Enabled = False : txtEndDate.Enabled = False : txtNoOfQuarter.Enabled = False
    End Sub

    Private Sub M_FinancialYearLock_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown runs after Load, so the form is set up and then closed at once when the user's
        ' group may not view "FYrLock".
        If clsData.gf_ValidateAllowViewForm("FYrLock", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboYearLock_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYearLock.TextChanged
        ' An empty year, for example after Save and New clears the lookup, hides every detail
        ' field and label.
        If cboYearLock.Text = "" Then
            txtStartDate.Visible = False : txtEndDate.Visible = False : txtNoOfQuarter.Visible = False : chkYearLock.Visible = False
            lblStartDate.Visible = False : lblEndDate.Visible = False : lblNoofQuater.Visible = False
        Else
            icheckYearLock = 0
            pclsM_FinancialYearLock.gf_IntializeForm(txtStartDate, txtEndDate, txtNoOfQuarter, cboYearLock, chkYearLock, "Retrieve")
            icheckYearLock = 1
            txtStartDate.Visible = True : txtEndDate.Visible = True : txtNoOfQuarter.Visible = True : chkYearLock.Visible = True
            lblStartDate.Visible = True : lblEndDate.Visible = True : lblNoofQuater.Visible = True
        End If
    End Sub
    Private Sub cboYearLock_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYearLock.DataCompleteBinding
        cboYearLockDataBinding(cboYearLock)
    End Sub
    Private Sub cboYearLockDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            ' Only the fiscal year column stays visible in the lookup grid, so the user picks by
            ' year and not by code.
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year" : .Columns("FiscalYear").Width = 105
        End With
    End Sub
#End Region

#Region " Form Toolbar "
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsM_FinancialYearLock
            ' Nothing is saved unless both the rights check and the validation pass.
            If pclsFinancialSetup.gf_ValidateUserSecurities(True, "FYrLock") = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboYearLock) = True Then
                    .gf_SaveRecord(chkYearLock, cboYearLock)
                    ' Clearing the text raises TextChanged, which hides the details so the next
                    ' year can be entered.
                    cboYearLock.Text = ""
                End If
            End If
        End With

    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsM_FinancialYearLock
            If pclsFinancialSetup.gf_ValidateUserSecurities(True, "FYrLock") = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboYearLock) = True Then
                    .gf_SaveRecord(chkYearLock, cboYearLock)
                    Me.Close()
                End If
            End If
        End With
    End Sub
#End Region

    Private Sub chkYearLock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkYearLock.CheckedChanged
        ' These guards skip the rule below when code, not the user, sets the checkbox.
        If blnFormLoad = True Then Exit Sub
        If icheckYearLock = 0 Then Exit Sub
        If chkYearLock.Checked = True Then
            Dim pdstOldRecord As DataSet
            Dim icount As Integer
            pdstOldRecord = pclsFinancialSetup.gf_RetrieveRecord(Nothing, "Case3", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            icount = pclsM_FinancialYearLock.gf_CountYear()
            ' Checking is refused when the first row's CountYear plus one reaches the count from
            ' gf_CountYear. For example, CountYear 3 with a count of 4 gives 4 >= 4, so the check
            ' is undone. With a count of 5 it stays checked.
            If CInt(pdstOldRecord.Tables(0).Rows(0)!CountYear) + 1 >= icount Then
                gclsError.gf_ErrorHandler("InvalidYearLock", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                ' Unchecking raises this handler again, but with Checked False the rule is
                ' skipped.
                chkYearLock.Checked = False
                Exit Sub

            End If
        End If
    End Sub

End Class
