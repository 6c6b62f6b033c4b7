' Builds and runs the intercompany elimination setup form for associates, handing the work of
' loading, checking, saving and deleting records to pclsMAdvIntercoEliminationAsso. Load fills the
' grids and lookups through gf_IntializeForm, then sets default options. The binding handlers
' reshape each lookup's drop-down grid once its data is bound. The toolbar handlers act on the
' record named by sInterCoCode. State shared across handlers is the dirty flag mblnDirty, the
' loading flag bIsFormLoad and the delete counter iDeleteDirty.
Imports FMergeBusiness

Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits bsForm

    Public WithEvents cboTaxRateCategory As DrateTix.FMerge_LookUp
    Public WithEvents lblTaxCategory As System.Windows.Forms.Label
    Public WithEvents txtUPRemarks As DrateTix.FMerge_TextBox

    ''' <summary>
    ''' On closing, each of the three grids that has no rows gets one empty row added; any exception
    ''' raised here is ignored.
    ''' </summary>
    Private Sub M_AdvInterco_Elimination_Setup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If dgCOASelect.Rows.Count = 0 Then dgCOASelect.Rows.Add()
            If dgvShareholding.Rows.Count = 0 Then dgvShareholding.Rows.Add()
            If dgCOA.Rows.Count = 0 Then dgCOA.Rows.Add()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loading builds every grid and lookup in a single gf_IntializeForm call, then applies default
    ''' option settings; any exception is passed to the shared error handler.
    ''' </summary>
    Private Sub M_AdvInterco_Elimination_Asso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsMAdvIntercoEliminationAsso
                .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgvShareholding, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvEffectivePercentage)
            End With
            chkSelectAll.Enabled = False
            chkEliminationShowAll.Checked = True
            ' bIsFormLoad is cleared once initialization is done; the delete handler sets it again
            ' around its own re-initialization.
            bIsFormLoad = False
            chkLockUnselect.Checked = True
            chkInvLockUnselect.Checked = True
            chkUnrealProfAutoReversal.Checked = True
            chkRevenueEntitySegment.Checked = True
            ' Reset last so the form opens as not modified, whatever the defaults set above.
            mblnDirty = clsData.Modified.NotModify
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
        Dim blnSecurityAllowed As Boolean
        ' The view permission is checked after the form is built, also when building it failed,
        ' and the form closes at once when it is refused.
        blnSecurityAllowed = clsData.gf_ValidateAllowViewForm("AdvInterCoSetup", clsData.UserGroupId)
        If Not blnSecurityAllowed Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The investing company lookup always uses the group layout, labelling its description column
    ''' "Group".
    ''' </summary>
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only text disables both select-all boxes. Every text change marks the
    ''' form modified, including changes not made by the user.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        If cboInvestingCo.Text.Trim = "" Then
            chkSelectAll.Enabled = False
            chkInvSelectAll.Enabled = False
        Else
            chkSelectAll.Enabled = True
            chkInvSelectAll.Enabled = True
        End If
        mblnDirty = clsData.Modified.Modify
    End Sub

    ''' <summary>
    ''' Expects the lookup source to hold these four columns; the subgroup code is hidden along with
    ''' the key and row number.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Group layout: same as the entity layout but leaves SubGroup_Code untouched.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The layout follows chkIsGroup as it stands when binding completes.
    ''' </summary>
    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        If chkIsGroup.Checked Then
            cboGroupDetailDataBinding(cboAggregate)
        Else
            cboEntityDetailDataBinding(cboAggregate)
        End If

    End Sub


    ''' <summary>
    ''' Hides both parameter columns, leaving the rest of the segment lookup as bound.
    ''' </summary>
    Private Sub cboAllocateSegment_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAllocateSegment.DataCompleteBinding
        With cboAllocateSegment.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False

        End With
    End Sub

    ''' <summary>
    ''' Hides the tax rate code and shows the description as "Tax Rate" at 105 pixels.
    ''' </summary>
    Private Sub cboTaxRateCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxRateCategory.DataCompleteBinding
        With cboTaxRateCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_TaxRateCode").Visible = False
            .Columns("Description").HeaderText = "Tax Rate"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Delete runs in order: security check, user confirmation, delete validation, then the delete
    ''' itself. The form is reset only when the delete succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMAdvIntercoEliminationAsso
            If .gf_ValidateUserSecurities(False) = False Then Exit Sub
            If clsData.gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
                If .gf_ValidateDeleteRecord(sInterCoCode) = False Then Exit Sub
                If .gf_DeleteRecord(sInterCoCode, True, Me.Name) Then
                    ' bIsFormLoad stays True while the form is rebuilt and cleared after a delete.
                    bIsFormLoad = True
                    .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgvShareholding, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvEffectivePercentage)
                    ClearForm()
                    bIsFormLoad = False
                    ' Clearing the code and copy code means no record is loaded afterwards; the
                    ' form is left unmodified on the summary tab.
                    sInterCoCode = ""
                    sInterCoCopyCode = ""
                    iDeleteDirty = 0
                    mblnDirty = clsData.Modified.NotModify
                    TabEntityCOASelection.SelectTab("TabpSetting")
                    tabInfomation.SelectTab("tabpSummary")
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        ' The wait cursor and a background thread running BackgroundProcessBar start before any
        ' validation.
        Me.Cursor = Cursors.WaitCursor
        Dim BackgroundprocessthreadBar As New Threading.Thread(AddressOf BackgroundProcessBar)
        BackgroundprocessthreadBar.Priority = Threading.ThreadPriority.Highest
        BackgroundprocessthreadBar.IsBackground = True
        BackgroundprocessthreadBar.Start()

        With pclsMAdvIntercoEliminationAsso
            If .gf_ValidateUserSecurities(True) = False Then Exit Sub
            ' The main validation covers the header fields, detail, COA, shareholding and
            ' percentage grids; the COA exclusion grid is checked separately below.
            If .gf_Validate(objErrorProvider, txtIntercoDesc, cboInvestingCo, cboAggregate, txtUnrealProfitAggregateCode, dgDetailEntry, sInterCoCode, dgCOASelect, TabEntityCOASelection, cboAllocateSegment, dgvShareholding, dgCOA, btnAutoGen, cboTaxRateCategory, dgvEffectivePercentage) Then
                With pclsTrxInterco
                    If .gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, dgCOAExclude) = False Then
                        ' A failure in the exclusion grid moves the user to that tab.
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                        Exit Sub
                    End If
                End With
                .gf_SaveRecord(dgDetailEntry, dgCOAAll, dgCOASelect, sInterCoCode, txtIntercoDesc, cboInvestingCo, cboAggregate, chkIsGroup, txtUnrealProfitAggregateCode, txtUPIntercoDesc, ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, dgCOAExclude, cboAllocateSegment, dgvShareholding, cboTaxRateCategory, dgvEffectivePercentage, Me.Name, txtUPRemarks, chkIncludeAssoOnEntOrEntRef, chkRevenueEntitySegment)

                ' Marked not modified after saving, before the form closes.
                mblnDirty = clsData.Modified.NotModify
                Me.Close()
            End If
        End With

        ' The cursor is restored and the splash loading circle stopped; DoEvents lets pending
        ' window messages run around that change.
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()

    End Sub
End Class
