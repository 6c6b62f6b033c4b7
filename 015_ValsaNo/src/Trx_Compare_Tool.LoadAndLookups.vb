' Drives the transaction compare form: it loads the form and wires its lookup controls, reloads
' all comparison grids when the entity, period and version are all chosen, and cascades the level
' 4 category filters. A change in any of the three main lookups goes through objLookUpCommon,
' which calls objLookUpCommonDetail once all three have text. That method builds the data tables
' through pclsTrxCompareTool and then binds the trial balance, mapping and level 2 to 4 grids. The
' flag bIsLoadForm is shared by the handlers: while it is True, TextChanged events do nothing, so
' a reload that changes control text does not trigger itself again. Each DataCompleteBinding
' handler hides code columns and renames headers in its lookup's drop-down grid.
Option Explicit On
Option Strict Off

Imports System.Windows.Forms
Imports FMergeBusiness
Imports RalviRel.clsTools
Imports DrateTix
Imports DrateTix.FMerge_LookUp

Imports System.Windows.Forms.ToolTip
Imports Microsoft.Office.Interop
Imports FMergeControl

Partial Public Class Trx_Compare_Tool
    Inherits bsForm

#Region "Form Event"
    ''' <summary>
    ''' Leaves every grid with at least one row when the form closes. Each grid has its own Try, so
    ''' a failure on one grid does not stop the grids after it from being checked.
    ''' </summary>
    Private Sub Trx_Compare_Tool_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If dgvTB.Rows.Count = 0 Then dgvTB.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvMapping.Rows.Count = 0 Then dgvMapping.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvLevel2.Rows.Count = 0 Then dgvLevel2.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvLevel3.Rows.Count = 0 Then dgvLevel3.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvLevel4.Rows.Count = 0 Then dgvLevel4.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvSingleL4.Rows.Count = 0 Then dgvSingleL4.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvMappingDetail.Rows.Count = 0 Then dgvMappingDetail.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvLevel2Detail.Rows.Count = 0 Then dgvLevel2Detail.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvL2L3.Rows.Count = 0 Then dgvL2L3.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvLevel3Detail.Rows.Count = 0 Then dgvLevel3Detail.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvL3L4.Rows.Count = 0 Then dgvL3L4.Rows.Add()

        Catch ex As Exception

        End Try
        Try
            If dgvLevel4Detail.Rows.Count = 0 Then dgvLevel4Detail.Rows.Add()

        Catch ex As Exception

        End Try
        iClickTime = 0
    End Sub
    ''' <summary>
    ''' Sets up the summary grid and lookups, then clears the form and marks it Unchanged. Only
    ''' after that does it check whether the user's group may view the form, and it closes the form
    ''' if not.
    ''' </summary>
    Private Sub Trx_Compare_Tool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bAllowLoadForm As Boolean
        Try
            With pclsTrxCompareTool
                .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
            End With

            ClearForm()
            ' Marked Unchanged after ClearForm, so the form starts clean whatever clearing did.
            mblnDirty = Modified.Unchanged
            ' From here on, the lookup TextChanged handlers act, because each one returns early
            ' while bIsLoadForm is True.
            bIsLoadForm = False

            ' Responsible for allowing user at other company to view form.
            bAllowLoadForm = gf_ValidateAllowViewForm("CompareModuleTranx", UserGroupId, False)
            If Not bAllowLoadForm Then
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception
            ' Resets the flag on failure so the lookup handlers still respond after an error in
            ' loading.
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        'Set Column Name
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The drop-down columns depend on the transaction year type: "Year" and "Quarter" each
            ' get their own layout, and any other value is treated as a period list.
            If pclsTrxCompareTool.pTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsTrxCompareTool.pTransactionYearType = "Quarter" Then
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
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objLookUpCommon(cboPeriod)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        'Set Column Name
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With

    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon(cboEntity)
    End Sub

    Private Sub cboVersion_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        'Set Column Name
        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CompareVer_Code").Visible = False
        End With

    End Sub
    Private Sub cboVersion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged
        objLookUpCommon(cboVersion)
    End Sub

    ''' <summary>
    ''' Common handler for the entity, period and version lookups. Example: with the entity and
    ''' period chosen but the version blank, picking an entity only marks the form Changed and loads
    ''' nothing. Clearing any one of the three hides the comparison tabs.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            mblnDirty = Modified.Changed
            Dim cboLookup As DrateTix.FMerge_LookUp = CType(sender, DrateTix.FMerge_LookUp)

            If cboLookup.Text.Trim = "" Then
                tabComparing.Visible = False
                Exit Sub
            End If
            ' 3 combo box must have value then do next step
            If Not cboEntity.Text = "" And Not cboPeriod.Text = "" And Not cboVersion.Text = "" Then
                ' Sets the guard so that text changes made during the clear and reload do not run
                ' this handler again.
                bIsLoadForm = True
                ClearFormDetail()
                objLookUpCommonDetail()
                bIsLoadForm = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The grids are set up first, then empty tables are built, then the tables
    ''' are filled for the chosen entity, period and version. Grids are bound only if that fill
    ''' succeeds, and tabComparing becomes visible only on that path.
    ''' </summary>
    Private Sub objLookUpCommonDetail()
        Dim iRes As Boolean
        Dim sMessage As String = ""

        With pclsTrxCompareTool
            .gf_Initializeform(dgvTB, dgvMapping, dgvLevel2, dgvLevel3, dgvLevel4, dgvSingleL4)
            .gf_InitializeDGVMapDetail(dgvMappingDetail)
            .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
            .gf_InitializeDGVL2L3(dgvL2L3)
            .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
            .gf_InitializeDGVL3L4(dgvL3L4)
            ' The account detail grids share one initializer; only the level 4 detail grid is set
            ' up with True.
            .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
            .gf_BuildDataTable(dtblTB, dtblMapping, dtblJr, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note)
            ' The entity and version are passed as the values of their code columns, while the
            ' period lookup control is passed whole.
            iRes = .gf_InitializeDTBL(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod, cboVersion.Text("Fin_CompareVer_Code"), sMessage, dtblTB, dtblMapping, dtblJr, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note)

            If iRes Then
                'TB
                pclsCommonCode.gf_InitializeDGVTB(dgvTB, dtblTB)
                ' Fills the debit, credit and net text boxes from the trial balance grid just
                ' bound.
                pclsCommonCode.gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)

                'Mapping
                .gf_InitializeDGVMapping(dgvMapping, cboMappingSort, dtblMapping)

                'Account
                pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)

                ' L2
                .gf_InitializeDGVL2(dgvLevel2, dtblL2)
                ' Applies the level 2 row-visibility options from its checkboxes. The number 2
                ' tells the shared routine which level it is handling; levels 3 and 4 below follow
                ' the same pattern.
                .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, iL2DGVSelectRowIndex, 2, chkL2Amt)

                'L3
                .gf_InitializeDGVL3(dgvLevel3, dtblL3)
                .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, iL3DGVSelectRowIndex, 3, chkL3Amt)

                'L4
                .gf_InitializeDGVL4(dgvLevel4, dtblL4)
                .gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, iL4DGVSelectRowIndex, 4, chkL4Amt)

                'Clear Selection of grid
                dgvTB.ClearSelection()
                dgvMapping.ClearSelection()
                dgvLevel2.ClearSelection()
                dgvLevel3.ClearSelection()
                dgvLevel4.ClearSelection()
                tabComparing.Visible = True

            Else
                ' Shows the text left in sMessage by the failed table fill; the tabs stay as
                ' ClearFormDetail left them.
                gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Exit Sub
            End If
        End With
    End Sub

    Private Sub cboFilterLevel4_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFilterLevel4.DataCompleteBinding
        'Set Column Name
        With cboFilterLevel4.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
        End With
    End Sub
    ''' <summary>
    ''' Cascades the level 4 filter to the category filters. Example: with a level 4 code chosen,
    ''' main category checked and sub category unchecked, the main category list is built and
    ''' enabled. The sub category checkbox is enabled, but its lookup is cleared and disabled. A
    ''' blank level 4 disables and clears both category filters. In every case the single level 4
    ''' view is then refreshed.
    ''' </summary>
    Private Sub cboFilterLevel4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterLevel4.TextChanged
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            'Get Group Code ID to Code
            cboRedunLevel4.ReturnID(cboFilterLevel4.Text("Fin_COA_Code"), "Fin_COA_Code")

            If Not cboFilterLevel4.Text.Trim = "" Then
                chkMainCatFilter.Enabled = True
                If chkMainCatFilter.Checked = False Then
                    cboMainCat.Enabled = False
                    cboMainCat.Text = ""
                    chkSubCatFilter.Enabled = False
                    cboSubCat.Text = ""
                    cboSubCat.Enabled = False
                Else
                    'Build Datasource for MainCat Combo
                    pclsTrxCompareTool.gs_InitializeMainCatData(cboFilterLevel4, cboMainCat)
                    ' The sub category list is rebuilt from the main category even when the sub
                    ' category filter is unchecked.
                    pclsTrxCompareTool.gf_IntializecboSubCat(cboMainCat, cboSubCat)
                    cboMainCat.Enabled = True
                    chkSubCatFilter.Enabled = True
                    If chkSubCatFilter.Checked = False Then
                        cboSubCat.Enabled = False
                        cboSubCat.Text = ""
                    Else
                        'Build Datasource for SubCat Combo
                        pclsTrxCompareTool.gs_InitializeSubCatData(cboFilterLevel4, cboSubCat)
                        cboSubCat.Enabled = True
                    End If
                End If
            Else
                chkMainCatFilter.Enabled = False
                chkSubCatFilter.Enabled = False
                cboMainCat.Enabled = False
                cboMainCat.Text = ""
                cboSubCat.Enabled = False
                cboSubCat.Text = ""
            End If

            objLookUpSingleL4Common()
        End If

    End Sub

    ''' <summary>
    ''' One handler serves three lookups. Here the sender is cast to the drop-down grid form itself,
    ''' not to the lookup control as in the other handlers.
    ''' </summary>
    Private Sub cboFilter_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMappingSort.DataCompleteBinding, cboMainCat.DataCompleteBinding, cboSubCat.DataCompleteBinding
        Dim cboSort As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With cboSort.dgvLookUp
            .Columns("ParameterID").Visible = False
        End With
    End Sub

End Class
