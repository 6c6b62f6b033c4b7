' Edits one chart-of-accounts mapping record, picked from a summary grid or started empty. The
' record is shown as a mapping grid and three level grids (levels 2, 3 and 4), each with a detail
' grid and a total. Two link grids jump from a level 2 row to level 3 and from a level 3 row to
' level 4. Each level keeps a selected row index and a selected flag: the jump methods set them,
' dgv_Common reads them to rebuild every grid top-down, and the clear routines reset them. The
' toolbar Delete and Save-and-close actions run security, confirmation and validation checks in
' order before they change anything.
Imports DrateTix
Partial Public Class Trx_Edit_COAMapping
    Inherits bsForm

#Region "Objects and Variables"

    ''' <summary>
    ''' Builds every grid and detail grid, validates, saves and deletes the record; each step below
    ''' goes through this object.
    ''' </summary>
    Private pclsTrxEditCOAMapping As clsTrxEditCOAMapping
    ''' <summary>
    ''' Used here only by ClearForm, to set up the effective year and period controls.
    ''' </summary>
    Private pclsTrx_BatchImportMapping As clsTrx_BatchImportMapping
    ''' <summary>
    ''' Scrolls grids to a row, sums a detail grid into its total box and fills the two link grids.
    ''' </summary>
    Private pclsCommonCode As clsCommonCode
    ''' <summary>
    ''' Key of the loaded record. Set from the summary grid on double-click, reset to an empty
    ''' string by ClearForm, and passed to validation, save and delete. The navigation methods take
    ''' a ByRef parameter with the same name, which hides this field inside them.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to Add when a new record is started, and to None after a load, delete or successful
    ''' save.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set to Update once an existing record is loaded and None otherwise. The delete handler
    ''' passes it to gf_DeleteTrans, and deletion goes on only when that returns Yes.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Summary-grid row index taken at double-click time.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' True only while the form is being cleared or loaded, and switched back off straight after.
    ''' </summary>
    Private bIsLoadForm As Boolean
    ''' <summary>
    ''' Handed to the validation calls to mark fields that fail.
    ''' </summary>
    Private ErrorProvider As ErrorProvider

    '03 Mar 08'
    Private dtblTB As DataTable
    ''' <summary>
    ''' Tables shared by the detail builders and gf_SaveRecord. dtblL2, dtblL3 and dtblL4 feed both
    ''' the level grids and the link grids.
    ''' </summary>
    Private dtblMapping As DataTable
    Private dtblSysAmt As DataTable
    Private dtblL2 As DataTable
    Private dtblL3 As DataTable
    Private dtblL4 As DataTable
    Private dtblL2Note As DataTable
    Private dtblL3Note As DataTable
    Private dtblL4Note As DataTable
    ''' <summary>
    ''' Per-level row index and selected flag. ClearFormDetail resets them to 0 and False, the jump
    ''' methods set them, and dgv_Common rebuilds a level's detail only when its flag is True.
    ''' </summary>
    Private iMappingDGVSelectRowIndex As Integer
    Private iL2DGVSelectRowIndex As Integer
    Private iL3DGVSelectRowIndex As Integer
    Private iL4DGVSelectRowIndex As Integer
    Private blnMappingDGVSelectCell As Boolean
    Private blnL2DGVSelectCell As Boolean
    Private blnL3DGVSelectCell As Boolean
    Private blnL4DGVSelectCell As Boolean
    ''' <summary>
    ''' Reset to False by ClearForm.
    ''' </summary>
    Private blnDataChange As Boolean

#End Region

#Region "Controls"

    ''' <summary>
    ''' Link grids, filled for the selected level 2 or level 3 code by gs_InitializeDGVL2L3Data and
    ''' gs_InitializeDGVL3L4Data.
    ''' </summary>
    Friend WithEvents dgvL2L3 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvL3L4 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkL3HideTB As System.Windows.Forms.CheckBox
    Friend WithEvents chkL4HideTB As System.Windows.Forms.CheckBox
    Public WithEvents cboEffectivePeriod As DrateTix.FMerge_LookUp
    Public WithEvents txtEffectiveYear As DrateTix.FMerge_TextBox
    Public WithEvents lblEffectivePeriod As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents cboMappingSort As DrateTix.FMerge_LookUp
    Friend WithEvents cboTBType As DrateTix.FMerge_LookUp
    Friend WithEvents dgvMappingDetail As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkL2VarZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkL3VarZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkL4VarZero As System.Windows.Forms.CheckBox

#End Region

#Region "Private Sub Routines"

    '================================================================================================
    ' Procedure Name    : dgvGoToL3DGVCommon
    ' Description       : Selects the level 3 row of the code and shows its details
    ' Parameters        : sFinCode
    ' Return            : None
    ' Date              : 03 Mar 2008
    '================================================================================================
    Private Sub dgvGoToL3DGVCommon(ByRef sFinCode As String)
        ' Finds the level 3 row whose code cell Tag matches sFinCode, then selects it and marks it
        ' as the level 3 selection. It scrolls to it, rebuilds the level 3 detail and its total,
        ' refills the level 3 to 4 link grid, and shows the level 3 tab. If no Tag matches,
        ' iRowCount stays 0, so the first row is used.
        Dim o_Cell As DataGridViewCell
        Dim iRowCount As Integer = 0
        Dim sCode As String
        Dim iType As Integer

        With dgvLevel3
            If .Rows.Count > FMergeBusiness.clsData.gc_iZero Then
                .ClearSelection()
                ' Matches on the cell Tag, which holds the code, not on the displayed value.
                For J As Integer = FMergeBusiness.clsData.gc_iZero To .Rows.Count - 1
                    If .Rows(J).Cells("COA_LevelThree_Code").Tag = sFinCode Then
                        iRowCount = J
                        Exit For
                    End If
                Next
                iL3DGVSelectRowIndex = iRowCount
                blnL3DGVSelectCell = True
                ' The row may have been hidden by the net-variance or zero-variance filters, so it
                ' is made visible before it is selected.
                .Rows(iL3DGVSelectRowIndex).Visible = True
                .Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True

                If iL3DGVSelectRowIndex <> -1 Then
                    pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvLevel3, iL3DGVSelectRowIndex)
                End If

                '>>> Begin: Line 3
                With pclsTrxEditCOAMapping
                    ' Detail grid is set up with False here, as at level 2; only level 4 passes
                    ' True. Then the detail is filled for type 3 from the mapping, trial balance
                    ' and level 3 and 4 tables.
                    .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                    o_Cell = dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                    sCode = CStr(o_Cell.Tag)
                    iType = 3
                    .gs_InitializeDGVAccountDetailData(sCode, iType, dtblMapping, dgvLevel3Detail, chkL3HideTB, dtblTB, dtblL4, dtblL3)
                    o_Cell.Tag = sCode

                    ' Totals the freshly filled detail grid, so it must run after
                    ' gs_InitializeDGVAccountDetailData.
                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
                End With
                '<<< End: Line 3

                With pclsTrxEditCOAMapping
                    ' The link grid is re-initialised before it is filled, so it lists only the
                    ' children of the level 3 code just selected.
                    .gf_InitializeDGVL3L4(dgvL3L4)
                    o_Cell = dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                    sCode = CStr(o_Cell.Tag)
                    pclsCommonCode.gs_InitializeDGVL3L4Data(sCode, dtblL4, dgvL3L4)
                    o_Cell.Tag = sCode
                End With

                tabEditCOA.SelectTab("TabL3")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only a click in column 2 of a data row (header clicks give row index -1) jumps to level 4,
    ''' using the COA_Code cell Tag as the code.
    ''' </summary>
    Private Sub dgvL3L4_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvL3L4.CellClick
        Dim sFinCode As String

        With dgvL3L4
            If .SelectedCells.Count > FMergeBusiness.clsData.gc_iZero Then
                If e.ColumnIndex = 2 Then
                    If Not e.RowIndex = -1 Then
                        '>>> Begin: Line 4
                        sFinCode = .Rows(e.RowIndex).Cells("COA_Code").Tag
                        dgvGoToL4DGVCommon(sFinCode)
                        '<<< End: Line 4
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same lookup and selection as dgvGoToL3DGVCommon, but for level 4. It matches on the COA_Code
    ''' Tag, builds the detail with True and type 4, and refills no link grid, because level 4 has
    ''' no lower level.
    ''' </summary>
    Private Sub dgvGoToL4DGVCommon(ByRef sFinCode As String)
        Dim o_Cell As DataGridViewCell
        Dim iRowCount As Integer = 0
        Dim sCode As String
        Dim iType As Integer

        With dgvLevel4
            If .Rows.Count > FMergeBusiness.clsData.gc_iZero Then
                .ClearSelection()
                For J As Integer = FMergeBusiness.clsData.gc_iZero To .Rows.Count - 1
                    If .Rows(J).Cells("COA_Code").Tag = sFinCode Then
                        iRowCount = J
                        Exit For
                    End If
                Next
                iL4DGVSelectRowIndex = iRowCount
                blnL4DGVSelectCell = True
                .Rows(iL4DGVSelectRowIndex).Visible = True
                .Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Selected = True

                If iL4DGVSelectRowIndex <> -1 Then
                    pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvLevel4, iL4DGVSelectRowIndex)
                End If

                '>>> Begin: Line 4
                With pclsTrxEditCOAMapping
                    .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                    o_Cell = dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code")
                    sCode = CStr(o_Cell.Tag)
                    iType = 4
                    .gs_InitializeDGVAccountDetailData(sCode, iType, dtblMapping, dgvLevel4Detail, chkL4HideTB, dtblTB, dtblL4, dtblL3)
                    o_Cell.Tag = sCode

                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
                End With
                '<<< End: Line 4
                tabEditCOA.SelectTab("TabL4")
            End If
        End With
    End Sub

    '================================================================================================
    ' Procedure Name    : dgv_Common
    ' Description       : Refreshes the mapping and level grids with their details
    ' Parameters        : 
    ' Return            : None
    ' Date              : 03 Mar 2008
    '================================================================================================
    Private Sub dgv_Common(ByRef blnDGVMappingReGetAmt As Boolean)
        ' Rebuilds the mapping detail, then levels 2, 3 and 4, in that order. For each level it
        ' reloads the grid from its table, reapplies the row-visibility filters and then, if that
        ' level has a selected row, reselects it by its stored index and rebuilds its detail,
        ' total and link grid. The stored index must still point at a row of the rebuilt grid.
        Dim o_Cell As DataGridViewCell
        Dim sCode As String
        Dim iType As Integer

        With pclsTrxEditCOAMapping
            '>>> Begin: Line 1
            If blnMappingDGVSelectCell Then
                ' The mapping detail is rebuilt only when a mapping row has been selected, from
                ' the level 2, 3 and 4 tables for that row's code.
                .gf_InitializeDGVMapDetail(dgvMappingDetail)
                o_Cell = dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("COA_Code")
                sCode = CStr(o_Cell.Tag)
                .gs_InitializeDGVMappingDetailData(sCode, dtblL4, dtblL3, dtblL2, dgvMappingDetail)
                o_Cell.Tag = sCode
            End If

            .gf_InitializeDGVL2(dgvLevel2, dtblL2)
            ' Visibility depends on the level's net-variance and zero-variance checkboxes and on
            ' the stored selected index.
            .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2NetVar, iL2DGVSelectRowIndex, 2, chkL2VarZero)
            If blnL2DGVSelectCell Then
                ' Reselects the stored row, because reloading the grid from dtblL2 drops the
                ' earlier selection.
                dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True
                '>>> Begin: Line 2
                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                o_Cell = dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code")
                sCode = CStr(o_Cell.Tag)
                iType = 2
                .gs_InitializeDGVAccountDetailData(sCode, iType, dtblMapping, dgvLevel2Detail, chkL2HideTB, dtblTB, dtblL4, dtblL3)
                o_Cell.Tag = sCode

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
                '<<< End: Line 2

                .gf_InitializeDGVL2L3(dgvL2L3)
                o_Cell = dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code")
                sCode = CStr(o_Cell.Tag)
                ' The level 2 to 3 link grid is filled from dtblL3 for the selected level 2 code.
                pclsCommonCode.gs_InitializeDGVL2L3Data(sCode, dtblL3, dgvL2L3)
                o_Cell.Tag = sCode
            End If

            ' Level 3 gets the same treatment as level 2, with type 3 and the level 3 checkboxes.
            .gf_InitializeDGVL3(dgvLevel3, dtblL3)
            .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3NetVar, iL3DGVSelectRowIndex, 3, chkL3VarZero)

            If blnL3DGVSelectCell Then
                dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True
                '>>> Begin: Line 3
                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                o_Cell = dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                sCode = CStr(o_Cell.Tag)
                iType = 3
                .gs_InitializeDGVAccountDetailData(sCode, iType, dtblMapping, dgvLevel3Detail, chkL3HideTB, dtblTB, dtblL4, dtblL3)
                o_Cell.Tag = sCode

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
                '<<< End: Line 3

                .gf_InitializeDGVL3L4(dgvL3L4)
                o_Cell = dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                sCode = CStr(o_Cell.Tag)
                pclsCommonCode.gs_InitializeDGVL3L4Data(sCode, dtblL4, dgvL3L4)
                o_Cell.Tag = sCode
            End If

            ' Level 4 is rebuilt last and has no link grid.
            .gf_InitializeDGVL4(dgvLevel4, dtblL4)
            .gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4NetVar, iL4DGVSelectRowIndex, 4, chkL4VarZero)

            If blnL4DGVSelectCell Then
                dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Selected = True
                '>>> Begin: Line 4
                .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                o_Cell = dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code")
                sCode = CStr(o_Cell.Tag)
                iType = 4
                .gs_InitializeDGVAccountDetailData(sCode, iType, dtblMapping, dgvLevel4Detail, chkL4HideTB, dtblTB, dtblL4, dtblL3)
                o_Cell.Tag = sCode

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
                '<<< End: Line 4
            End If
        End With
    End Sub

    ''' <summary>
    ''' Starts a new record. It clears the form, reloads the summary grid and the entity, period,
    ''' sort and TB-type lookups, and resets the detail area, with bIsLoadForm True throughout. It
    ''' then marks the form as Add with nothing to delete.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxEditCOAMapping
            bIsLoadForm = True
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboMappingSort, cboTBType)
            ClearForm()
            bIsLoadForm = False
        End With
        txtCode.Focus()
        mblnDirty = FMergeBusiness.clsData.Modified.Add
        iDeleteDirty = FMergeBusiness.clsData.Modified.None
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the record in the current summary row, keyed by its Fin_EditCOAMapping_Code value.
    ''' This does nothing when the summary grid is empty.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount > FMergeBusiness.clsData.gc_iZero Then
            iCurRow = dgvSummary.dgvData.CurrentRow.Index
            sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_EditCOAMapping_Code").Value
            bIsLoadForm = True
            Me.RetrieveFormData()
            bIsLoadForm = False
            tabInfomation.SelectTab("tabpDetails")
            cboEntity.Focus()
            ' A loaded, unchanged record: delete is allowed (Update), and no edit is pending
            ' (None).
            iDeleteDirty = FMergeBusiness.clsData.Modified.Update
            mblnDirty = FMergeBusiness.clsData.Modified.None
        End If
    End Sub

    ''' <summary>
    ''' Returns the header part to its new-record state: empty key, entity and period enabled, and
    ''' effective controls re-initialised with the TransactionYearType caption. It then resets every
    ''' level and hides the mapping tabs until a record is worked on.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""

        Me.cboEntity.Enabled = True
        Me.cboPeriod.Enabled = True
        Me.lblEffectivePeriod.Visible = True

        With pclsTrx_BatchImportMapping
            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
            Me.lblEffectivePeriod.Text = FMergeBusiness.clsData.TransactionYearType
            Me.lblEffectivePeriod.Visible = True
        End With

        '03 Mar 2008'
        ClearFormDetail()
        blnDataChange = False
        tabEditCOA.Visible = False
        '03 Mar 2008'
    End Sub

    Private Sub ClearFormDetail()
        ' Default TB type and mapping sort are chosen by ParameterID through ReturnID.
        cboTBType.ReturnID("'100", "ParameterID")
        ' Trial-balance debit, credit and net boxes start at zero.
        txtTBDebit.Text = "0"
        txtTBCredit.Text = "0"
        txtTBNet.Text = "0"

        '-------> Line 1
        'dgvMapping
        iMappingDGVSelectRowIndex = 0
        blnMappingDGVSelectCell = False
        cboMappingSort.ReturnID("'50", "ParameterID")
        chkMapHideMap.Checked = False

        '-------> Line 2
        'dgvLevel2
        chkL2NetVar.Checked = True
        chkL2VarZero.Checked = False
        txtLevel2Total.Text = "0"
        chkL2HideTB.Checked = True
        iL2DGVSelectRowIndex = 0
        blnL2DGVSelectCell = False

        '-------> Line 3
        'dgvLevel3
        chkL3NetVar.Checked = True
        chkL3VarZero.Checked = False
        txtLevel3Total.Text = "0"
        chkL3HideTB.Checked = True
        iL3DGVSelectRowIndex = 0
        blnL3DGVSelectCell = False

        '-------> Line 4
        'dgvLevel4
        chkL4NetVar.Checked = True
        chkL4VarZero.Checked = False
        txtLevel4Total.Text = "0"
        chkL4HideTB.Checked = True
        iL4DGVSelectRowIndex = 0
        blnL4DGVSelectCell = False
        tabEditCOA.SelectTab("TabCompareTB")
    End Sub

    ''' <summary>
    ''' Each check must pass before the next runs: security (False), confirmation through
    ''' gf_DeleteTrans, record validation with the delete flag True, and then the delete. After a
    ''' successful delete the form is reset the same way as for Add, but both dirty flags are None.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxEditCOAMapping
            If .gf_ValidateUserSecurities(False) Then
                If FMergeBusiness.clsData.gf_DeleteTrans(iDeleteDirty) = System.Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateRecord(Me.ErrorProvider, sFinCode, True, Me.cboPeriod) Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboMappingSort, cboTBType)
                            ClearForm()
                            bIsLoadForm = False
                            mblnDirty = FMergeBusiness.clsData.Modified.None
                            iDeleteDirty = FMergeBusiness.clsData.Modified.None
                            txtCode.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks security (True), then validates the header fields, lookups and mapping tabs, then
    ''' saves the key, header, all the tables and every checkbox state. Only a successful save
    ''' clears mblnDirty and closes the form; any failure leaves it open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxEditCOAMapping
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboTBType, tabEditCOA, cboMappingSort) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, dtblTB, dtblMapping, dtblSysAmt, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note, cboTBType, cboMappingSort, chkMapHideMap, chkL2NetVar, chkL2VarZero, chkL3NetVar, chkL3VarZero, chkL4NetVar, chkL4VarZero, chkL2HideTB, chkL3HideTB, chkL4HideTB, Me.Name) Then
                        mblnDirty = FMergeBusiness.clsData.Modified.None
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

#End Region

End Class
