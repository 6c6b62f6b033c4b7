' Handles loading, closing and lookup-column layout for the intercompany elimination setup form.
' On load, a shared initializer receives every grid and lookup in one call, then fixed defaults
' are applied, the dirty flag is cleared, and a view-permission check can close the form. Each
' lookup raises DataCompleteBinding once its dropdown grid is bound, and the handlers then hide
' key columns and relabel Description, picking a group or entity layout. Changing the investing
' company toggles the select-all boxes, rebuilds the segment variance lookup filtered on that
' company's entity code, and marks the form modified.
Option Strict Off
Option Explicit On

Imports System
Imports RalviRel.Communicate
Imports RalviRel
Imports FMergeControl
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports Microsoft.Office.Interop

Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits FMergeControl.bsForm

    Public WithEvents chkUnrealProfReclassType As System.Windows.Forms.CheckBox
    Public WithEvents cboTaxRateCategory As DrateTix.FMerge_LookUp
    Public WithEvents lblTaxCategory As System.Windows.Forms.Label
    Public WithEvents txtUPRemarks As DrateTix.FMerge_TextBox
    Public WithEvents txtRevRemarks As DrateTix.FMerge_TextBox

    ''' <summary>
    ''' On close, each of the three grids that has no rows is given one blank row. Any exception
    ''' raised here is swallowed without being reported.
    ''' </summary>
    Private Sub M_AdvInterco_Elimination_Setup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            With dgCOASelect
                If .Rows.Count = 0 Then
                    .Rows.Add()
                End If
            End With

            With dgvElimination
                If .Rows.Count = 0 Then
                    .Rows.Add()
                End If
            End With

            With dgCOA
                If .Rows.Count = 0 Then
                    .Rows.Add()
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    '-------------------------------------------------------------
    ' Procedure:    Form_Load
    '-------------------------------------------------------------
    Private Sub M_AdvInterco_Elimination_Setup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' If this initializer throws, none of the defaults below are applied. The error goes
            ' to the shared handler, and the permission check still runs.
            pclsclsMAdvIntercoEliminationSetup.gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgvElimination, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvUserDefinePercentage)

            chkSelectAll.Enabled = False
            chkEliminationShowAll.Checked = True
            bIsFormLoad = False
            numTracehold.Text = 0
            chkLockUnselect.Checked = True
            chkInvLockUnselect.Checked = True
            chkUnrealProfAutoReversal.Checked = True
            chkRevenueEntitySegment.Checked = True
            ' The dirty flag is cleared after the defaults, so change handlers fired by those
            ' assignments do not leave the form marked modified.
            mblnDirty = Modified.No
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
        ' The permission check runs only after the grids, lookups and defaults are set up, so
        ' a user without view rights still gets a fully initialized form, and it is closed
        ' from inside Load. It runs whether or not the setup failed.
        If gf_ValidateAllowViewForm("AdvInterCoSetup", UserGroupId, False) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)

    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged

        ' Text that is empty or only whitespace disables both select-all boxes; any other text
        ' enables them.
        If cboInvestingCo.Text.Trim = "" Then
            chkSelectAll.Enabled = False
            chkInvSelectAll.Enabled = False
        Else
            chkSelectAll.Enabled = True
            chkInvSelectAll.Enabled = True
        End If
        ' The segment variance lookup is rebuilt on every text change, and the form is marked
        ' modified even when the change comes from code.
        cboEntityInvestingCo_TextChanged()
        mblnDirty = Modified.Yes


    End Sub
    ''' <summary>
    ''' The entity layout also hides SubGroup_Code, which the group layout leaves visible. Each
    ''' named column must exist in the bound data, because no error is caught here.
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
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' The lookup is always cleared and disabled first, so an empty investing company leaves it
    ''' blank and disabled. Otherwise it is re-initialized and filtered by the investing company's
    ''' Fin_Entity_Main_Code. Any failure is swallowed silently.
    ''' </summary>
    Private Sub cboEntityInvestingCo_TextChanged()
        Try
            With cboSegmentAllocateVariance
                .Text = ""
                .Enabled = False
            End With
            If cboInvestingCo.Text.Trim <> "" Then
                cboSegmentAllocateVariance.Enabled = True
                Call pclsTrxInterco.gf_InitializeSegmentAllocateVariance(cboSegmentAllocateVariance, cboInvestingCo, True)
                cboSegmentAllocateVariance.ReturnID(cboInvestingCo.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The layout follows chkIsGroup at the moment of binding. For example, when it is checked the
    ''' header reads "Group" and SubGroup_Code stays visible; when it is unchecked the header reads
    ''' "Subsidiary".
    ''' </summary>
    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        If chkIsGroup.Checked = True Then
            cboGroupDetailDataBinding(cboAggregate)
        Else
            cboEntityDetailDataBinding(cboAggregate)
        End If
    End Sub

    ''' <summary>
    ''' Only the parameter type and ID columns are hidden; every other column keeps its bound header
    ''' and width.
    ''' </summary>
    Private Sub cboAllocateSegment_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAllocateSegment.DataCompleteBinding
        With cboAllocateSegment.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
        End With
    End Sub
    Private Sub cboSegmentAllocateVariance_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSegmentAllocateVariance.DataCompleteBinding
        cboEntityDetailDataBinding(cboSegmentAllocateVariance)
    End Sub
    ''' <summary>
    ''' The rate code is hidden, so the user picks by description alone.
    ''' </summary>
    Private Sub cboTaxRateCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxRateCategory.DataCompleteBinding
        With cboTaxRateCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_TaxRateCode").Visible = False
            .Columns("Description").HeaderText = "Tax Rate"
            .Columns("Description").Width = 105
        End With
    End Sub
End Class
