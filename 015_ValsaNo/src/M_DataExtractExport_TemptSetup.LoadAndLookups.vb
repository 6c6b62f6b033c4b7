' Sets up the data extract export template form, formats its lookup lists and resets its dependent
' controls when the data source changes. On load, the lookups and the NTFS grid are filled through
' pclsDataExtractExportTemptSetup, the form is cleared and marked unmodified, and then the user's
' view permission is checked. bIsLoadForm is raised while controls are set from code and lowered
' afterwards. mblnDirty records whether the setup has been changed.
Option Explicit On 

Imports FMergeBusiness

Partial Public Class M_DataExtractExport_TemptSetup
    Inherits DrateTix.bsForm

#Region " Control Event "
 
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Function:  Deal with something when after form close
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub M_DataExtractExport_TemptSetup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            With Me.dgvNTFS
                ' Leaves the NTFS grid with at least one row after closing; any exception raised
                ' while touching the grid is ignored.
                If .Rows.Count = 0 Then .Rows.Add()
            End With
        Catch ex As Exception

        End Try

        ' The click counter goes back to 0 on every close.
        intClickTime = 0
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   Function:initialize form
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub M_DataExtractExport_TemptSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays True through the lookup setup and clearForm, so every value set from code in
        ' between runs while the flag is up.
        bIsLoadForm = True

        Call pclsDataExtractExportTemptSetup.gf_IntializeForm(Me.dgvSummary, Me.cboDataSource, Me.cboPrimary, _
                                               Me.cboSecondary, Me.cboSegmentType, Me.cboSegment, _
                                               Me.cboBudgetPlan, Me.cboBudgetJrActual1, Me.cboBudgetJrActual2, Me.cboCFMethod, Me.dgvNTFS)

        Call clearForm()

        ' Comes after clearForm on purpose: if clearing fires cboDataSource_TextChanged, that
        ' handler sets Changed, and this line puts the state back to NotChange.
        mblnDirty = FMergeBusiness.clsData.Modified.NotChange

        bIsLoadForm = False

        ' The permission check runs only once the form is fully built; if it fails, Close fires
        ' the FormClosed handler above.
        If Not clsData.gf_ValidateAllowViewForm("DataExtractExpSetup", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   Function:This method is called when the lookup data binding is complete
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub cboParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDataSource.DataCompleteBinding, cboPrimary.DataCompleteBinding, cboDataFormat.DataCompleteBinding, cboSecondary.DataCompleteBinding, cboSegmentType.DataCompleteBinding, cboSegment.DataCompleteBinding, cboBudgetJrActual2.DataCompleteBinding, cboBudgetJrActual1.DataCompleteBinding, cboCFMethod.DataCompleteBinding
        ' One handler serves every listed lookup, so sender is cast to find the grid that just
        ' bound: it hides ParameterID and sets Code to 80 wide.
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("Code").Width = 80
        End With
    End Sub
#End Region

#Region " Control Change Event "
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''Function: Rebind data source to the other group
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub cboDataSource_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataSource.TextChanged
        ' Any text change, even to blank, marks the template modified.
        mblnDirty = FMergeBusiness.clsData.Modified.Changed
        Me.objError.Clear()

        bIsLoadForm = True
        cboDataFormat.Text = ""
        ' A source of only spaces trims to "" and leaves the format list disabled and unloaded.
        If cboDataSource.Text.Trim <> "" Then
            Me.cboDataFormat.Enabled = True

            Call pclsDataExtractExportTemptSetupCommon.gf_IntializeForm(Me.cboDataSource, Me.cboDataFormat)
        Else
            Me.cboDataFormat.Enabled = False
        End If

        cboSecondary.Text = ""
        ps_VisibleSecondaryControl(False)

        txtNumber.Text = "0"
        chkYearLeft.Checked = False
        ps_VisibleNumberControl(False)
        ps_VisibleYearLeftControl(False)

        chkCurrentYrDataOnly.Checked = False
        Call ps_VisibleCurrentYrDataOnlyControl(False)

        'Disable table control
        ps_VisibleTabSettingControl(False)

        cboSegmentType.Text = ""
        ps_VisibleSegmentTypeControl(False)

        cboSegment.Text = ""
        ps_VisibleSegmentControl(False)

        Me.cboSegmentListing.Text = ""
        Me.cboSegmentListing.Enabled = (False)
        ps_VisibleSegmentListingControl(False)

        cboBudgetPlan.Text = ""
        ps_VisibleBudgetPlanControl(False)

        cboBudgetJrActual1.Text = ""
        ps_VisibleBudgetJrActual1Control(False)

        cboBudgetJrActual2.Text = ""
        ps_VisibleBudgetJrActual2Control(False)

        ps_VisibleCFMethodControl(False)
        ' The CF method is reset by selecting the entry whose ParameterID is "100", not by
        ' clearing its text.
        cboCFMethod.ReturnID("100", "ParameterID")

        ps_VisibleCFTranxExcludeTextControl(False)
        ps_VisiblePrimaryCFIntercoControl(False)
        Me.chkPrimaryCFExcludeAll.Checked = False
        gs_ClearPrimaryIntercoChkBox()


        ' The NTFS grid is rebuilt for the new source, and its select-all box is unchecked to
        ' match.
        Call pclsDataExtractExportTemptSetup.gf_IntializeNTFSDGV(Me.dgvNTFS)
        Me.chkNTFSSelectAll.Checked = False

        Me.chkInterCoExcludeGrpJr.Checked = False

        ' Lowered only after every dependent control has been reset.
        bIsLoadForm = False
    End Sub
#End Region

End Class
