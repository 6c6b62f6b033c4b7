''' <summary>
''' The part of the COA mapping editor that its other files leave out: construction, Load, the
''' entity and period lookups, the retrieval of the trial balance and mapping, and the cell handlers
''' of the mapping and level grids.
''' </summary>
Partial Public Class Trx_Edit_COAMapping

    ''' <summary>
    ''' 1 only while the close button is handled, so tabpDetails_Leave does not prompt a second time.
    ''' </summary>
    Private iClickTime As Integer
    Private bMappingCellIsChange As Boolean
    Private bL4CellIsChange As Boolean

    ''' <summary>
    ''' WithEvents control fields are Nothing until InitializeComponent runs, so it comes first. The
    ''' working tables start empty with their columns, so the handlers can read them before any
    ''' retrieval.
    ''' </summary>
    Public Sub New()
        bIsLoadForm = True
        InitializeComponent()
        pclsTrxEditCOAMapping = New clsTrxEditCOAMapping
        pclsTrx_BatchImportMapping = New clsTrx_BatchImportMapping
        pclsCommonCode = New clsCommonCode
        ErrorProvider = New System.Windows.Forms.ErrorProvider
        pclsTrxEditCOAMapping.gf_BuildDataTable(dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note)
    End Sub

    Private Sub Trx_Edit_COAMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsTrxEditCOAMapping.gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboMappingSort, cboTBType)
            ClearForm()
            mblnDirty = FMergeBusiness.clsData.Modified.None
            bIsLoadForm = False

            ' Users whose group may not view this form have it closed.
            If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("COAMapping", UserGroupId, False) Then
                Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Entity and period"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxEditCOAMapping.pTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxEditCOAMapping.pTransactionYearType = "Quarter" Then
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

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon()
    End Sub

    ''' <summary>
    ''' The effective period depends on the period as well as the entity, so it is worked out again.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objLookUpCommon()
        cboEntity_Validated(sender, e)
    End Sub

    ''' <summary>
    ''' The grids no longer belong to the chosen entity and period, so the level tabs are hidden
    ''' until Retrieve loads them again.
    ''' </summary>
    Private Sub objLookUpCommon()
        If bIsLoadForm Then Exit Sub
        ErrorProvider.Clear()
        mblnDirty = FMergeBusiness.clsData.Modified.Changed
        tabEditCOA.Visible = False
    End Sub

    ''' <summary>
    ''' Sets the period from which the entity's mapping takes effect.
    ''' </summary>
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.Validated
        If bIsLoadForm Then Exit Sub
        If cboEntity.Text.Trim <> "" And cboPeriod.Text.Trim <> "" Then
            pclsTrxEditCOAMapping.gf_IntializeEffectivePeriod(txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod, cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod)
        End If
    End Sub

    ''' <summary>
    ''' Reads the trial balance, mapping and level amounts of the entity and period for the chosen
    ''' TB type and fills every grid. On failure the reason is shown and the level tabs stay hidden.
    ''' </summary>
    Private Sub objLookUpCommonDetailCommmon()
        Dim sMessage As String = ""
        Dim bLoad As Boolean = bIsLoadForm

        bIsLoadForm = True
        iMappingDGVSelectRowIndex = 0
        iL2DGVSelectRowIndex = 0
        iL3DGVSelectRowIndex = 0
        iL4DGVSelectRowIndex = 0
        blnMappingDGVSelectCell = False
        blnL2DGVSelectCell = False
        blnL3DGVSelectCell = False
        blnL4DGVSelectCell = False

        With pclsTrxEditCOAMapping
            .gf_Initializeform(dgvTB, dgvMapping, dgvLevel2, dgvLevel3, dgvLevel4)
            .gf_InitializeDGVMapDetail(dgvMappingDetail)
            .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
            .gf_InitializeDGVL2L3(dgvL2L3)
            .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
            .gf_InitializeDGVL3L4(dgvL3L4)
            .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
            .gf_BuildDataTable(dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note)

            If .gf_InitializeDTBL(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod, cboTBType, sMessage, dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note) Then
                pclsCommonCode.gf_InitializeDGVTB(dgvTB, dtblTB)
                pclsCommonCode.gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)

                .gf_InitializeDGVMapping(dgvMapping, cboMappingSort, dtblMapping)
                pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)

                .gf_InitializeDGVL2(dgvLevel2, dtblL2)
                .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2NetVar, iL2DGVSelectRowIndex, 2, chkL2VarZero)
                .gf_InitializeDGVL3(dgvLevel3, dtblL3)
                .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3NetVar, iL3DGVSelectRowIndex, 3, chkL3VarZero)
                .gf_InitializeDGVL4(dgvLevel4, dtblL4)
                .gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4NetVar, iL4DGVSelectRowIndex, 4, chkL4VarZero)

                dgvTB.ClearSelection()
                dgvMapping.ClearSelection()
                dgvLevel2.ClearSelection()
                dgvLevel3.ClearSelection()
                dgvLevel4.ClearSelection()
                tabEditCOA.Visible = True
                tabEditCOA.SelectTab("TabCompareTB")
            Else
                gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
        End With
        bIsLoadForm = bLoad
    End Sub

#End Region

#Region "Mapping tab"

    Private Sub dgvMapping_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapping.CellBeginEdit
        Try
            If dgvMapping.SelectedCells.Count > 0 Then
                pclsCommonCode.gf_MappingDatagridLookupColumn(dgvMapping, e.ColumnIndex, e.RowIndex, cboEntity)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the level 2 to 4 chain of the clicked row. Column 7 (Find) picks the level 4 account
    ''' from the chart of account reference list and maps the row to it.
    ''' </summary>
    Private Sub dgvMapping_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellClick
        Dim FrmMC2COA As Trx_Common_COAReferenceList = Nothing
        If e.RowIndex = -1 Or dgvMapping.SelectedCells.Count <= 0 Then Exit Sub

        iMappingDGVSelectRowIndex = e.RowIndex
        blnMappingDGVSelectCell = True
        pclsTrxEditCOAMapping.gf_InitializeDGVMapDetail(dgvMappingDetail)
        pclsTrxEditCOAMapping.gs_InitializeDGVMappingDetailData(dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Tag, dtblL4, dtblL3, dtblL2, dgvMappingDetail)

        If e.ColumnIndex = 7 Then
            Try
                FrmMC2COA = New Trx_Common_COAReferenceList(cboEntity.Text("Fin_Entity_Main_Code"), CStr(dgvMapping.Rows(e.RowIndex).Cells("Code").Value), CStr(dgvMapping.Rows(e.RowIndex).Cells("Description").Value))
                FrmMC2COA.ShowDialog()
                If FrmMC2COA.blnDirty Then
                    mblnDirty = FMergeBusiness.clsData.Modified.Yes
                    ' Held True while the row is filled in code, so CellValueChanged does not arm
                    ' a second lookup.
                    bIsLoadForm = True
                    dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Value = FrmMC2COA.sReturnCOACode
                    dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Tag = FrmMC2COA.sReturnFinCOACode
                    dgvMapping.Rows(e.RowIndex).Cells("Level4").Value = FrmMC2COA.sReturnLevel4
                    dgvMapping.Rows(e.RowIndex).Cells("Level4").Tag = FrmMC2COA.sReturnFinCOACode
                    ' The segments of the previous account do not carry over.
                    For iCol As Integer = 4 To 6
                        dgvMapping(iCol, e.RowIndex).Tag = ""
                        dgvMapping(iCol, e.RowIndex).Value = ""
                    Next
                    dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Selected = True
                    pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(dgvMapping, 4)
                    pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(dgvMapping, 5)
                    pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(dgvMapping, 6)
                    pclsCommonCode.RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("Fin_Entity_Main_Code"), dgvMapping, dgvMapping.Rows(e.RowIndex).Cells(2).Tag)
                    dgvMapping.Rows(e.RowIndex).Cells("Find").Selected = True
                    MappingRowEditCommon(e.RowIndex)
                    bIsLoadForm = False
                End If
                FrmMC2COA.Close()
                FrmMC2COA.Dispose()
                FrmMC2COA = Nothing
            Catch ex As Exception
                bIsLoadForm = False
                If FrmMC2COA IsNot Nothing Then FrmMC2COA.Dispose()
                gclsError.gf_ErrorHandler(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A new level 4 account reloads its description and default segments; a segment only its
    ''' description. The row is then stored and the level amounts recomputed.
    ''' </summary>
    Private Sub dgvMapping_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellEndEdit
        dgvMapping.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        If e.ColumnIndex >= 2 And e.ColumnIndex <= 6 And bMappingCellIsChange Then
            pclsCommonCode.gf_GetChartOfAccDesc(dgvMapping, e.ColumnIndex, e.RowIndex, False)
            If e.ColumnIndex = dgvMapping.Columns("COA_Code").Index Or e.ColumnIndex = dgvMapping.Columns("Level4").Index Then
                pclsCommonCode.RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("Fin_Entity_Main_Code"), dgvMapping, dgvMapping.Rows(e.RowIndex).Cells(2).Tag)
            End If
            ' Reset first, since CellLeave also comes here.
            bMappingCellIsChange = False
            MappingRowEditCommon(e.RowIndex)
        End If
    End Sub

    Private Sub MappingRowEditCommon(ByVal iRowIndex As Integer)
        With pclsTrxEditCOAMapping
            .gs_MappingDGV_RowEdit(dgvMapping, iRowIndex, dtblMapping, dtblL4, dtblL3)
            .gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4, dtblSysAmt)
        End With
        dgv_Common(True)
    End Sub

    Private Sub dgvMapping_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellLeave
        dgvMapping_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvMapping_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellValueChanged
        If Not bIsLoadForm And e.RowIndex > -1 Then
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
            If e.ColumnIndex >= 2 And e.ColumnIndex <= 6 Then
                bMappingCellIsChange = True
            End If
        End If
    End Sub

#End Region

#Region "Level tabs"

    ''' <summary>
    ''' Column 5 opens the note of the level 2 account.
    ''' </summary>
    Private Sub dgvLevel2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2.CellClick
        If e.RowIndex = -1 Or dgvLevel2.SelectedCells.Count <= 0 Then Exit Sub
        iL2DGVSelectRowIndex = e.RowIndex
        blnL2DGVSelectCell = True
        With pclsTrxEditCOAMapping
            .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
            .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(e.RowIndex).Cells("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB, dtblTB, dtblL4, dtblL3)
            pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
            .gf_InitializeDGVL2L3(dgvL2L3)
            pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(e.RowIndex).Cells("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)
        End With
        If e.ColumnIndex = 5 Then
            ShowNote(2, dgvLevel2.Rows(e.RowIndex).Cells("COA_LevelTwo_Code"), dgvLevel2.Rows(e.RowIndex).Cells("Level2").Value)
        End If
    End Sub

    ''' <summary>
    ''' Column 6 opens the note of the level 3 account.
    ''' </summary>
    Private Sub dgvLevel3_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel3.CellClick
        If e.RowIndex = -1 Or dgvLevel3.SelectedCells.Count <= 0 Then Exit Sub
        iL3DGVSelectRowIndex = e.RowIndex
        blnL3DGVSelectCell = True
        With pclsTrxEditCOAMapping
            .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
            .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB, dtblTB, dtblL4, dtblL3)
            pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
            .gf_InitializeDGVL3L4(dgvL3L4)
            pclsCommonCode.gs_InitializeDGVL3L4Data(dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag, dtblL4, dgvL3L4)
        End With
        If e.ColumnIndex = 6 Then
            ShowNote(3, dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code"), dgvLevel3.Rows(e.RowIndex).Cells("Level3").Value)
        End If
    End Sub

    ''' <summary>
    ''' Column 5 (Same as) sets an edited system / manual amount to the draft amount; column 8 opens
    ''' the note of the level 4 account.
    ''' </summary>
    Private Sub dgvLevel4_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellClick
        If e.RowIndex = -1 Or dgvLevel4.SelectedCells.Count <= 0 Then Exit Sub
        iL4DGVSelectRowIndex = e.RowIndex
        blnL4DGVSelectCell = True
        With pclsTrxEditCOAMapping
            .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
            .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(e.RowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB, dtblTB, dtblL4, dtblL3)
            pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
        End With
        If e.ColumnIndex = 5 Then
            If dgvLevel4.Rows(e.RowIndex).Cells("EditSysManAmt").Value = True Then
                mblnDirty = FMergeBusiness.clsData.Modified.Yes
                dgvLevel4.Rows(e.RowIndex).Cells("SysManAmt").Value = dgvLevel4.Rows(e.RowIndex).Cells("DraftL4Amount").Value
                dgvL4EditAmtDetail(e.RowIndex, False)
            End If
        End If
        If e.ColumnIndex = 8 Then
            ShowNote(4, dgvLevel4.Rows(e.RowIndex).Cells("COA_Code"), dgvLevel4.Rows(e.RowIndex).Cells("Level4").Value)
        End If
    End Sub

    Private Sub ShowNote(ByVal iLevel As Integer, ByVal oCodeCell As DataGridViewCell, ByVal sDesc As String)
        Dim frmNote As Trx_Common_Note
        Try
            frmNote = New Trx_Common_Note(iLevel, dtblL2Note, dtblL3Note, dtblL4Note, CStr(oCodeCell.Tag), CStr(oCodeCell.Value), sDesc, "COAMapping")
            frmNote.ShowDialog()
            If frmNote.blnDirty Then
                mblnDirty = FMergeBusiness.clsData.Modified.Yes
            End If
            frmNote.Close()
            frmNote = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvLevel4_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLevel4.CellBeginEdit
        Try
            If dgvLevel4.SelectedCells.Count > 0 Then
                pclsTrxEditCOAMapping.gf_AccountDatagridLookupColumn(dgvLevel4, e.ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvLevel4_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellEndEdit
        dgvLevel4.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        If (e.ColumnIndex = dgvLevel4.Columns("SysManAmt").Index Or e.ColumnIndex = dgvLevel4.Columns("EditSysManAmt").Index) And bL4CellIsChange Then
            ' Reset first, since CellLeave also comes here.
            bL4CellIsChange = False
            dgvL4EditAmtDetail(e.RowIndex, e.ColumnIndex = dgvLevel4.Columns("EditSysManAmt").Index)
        End If
    End Sub

    ''' <summary>
    ''' Ticking Edit lets the system / manual amount be typed; unticking it puts back the system
    ''' amount. The variance is the draft amount less the system / manual amount, and the row is
    ''' stored and rolled up to levels 3 and 2.
    ''' </summary>
    Private Sub dgvL4EditAmtDetail(ByVal iRowIndex As Integer, ByVal blnFromEditCol As Boolean)
        Dim dblSysAmt As Double = 0
        Dim bLoad As Boolean = bIsLoadForm

        bIsLoadForm = True
        With dgvLevel4.Rows(iRowIndex)
            If blnFromEditCol Then
                If .Cells("EditSysManAmt").Value = True Then
                    .Cells("SysManAmt").ReadOnly = False
                    .Cells("SysManAmt").Style.BackColor = Color.White
                    .Cells("Same").ReadOnly = False
                Else
                    .Cells("SysManAmt").ReadOnly = True
                    .Cells("SysManAmt").Style.BackColor = Color.Beige
                    .Cells("Same").ReadOnly = True
                    For Each drSys As DataRow In dtblSysAmt.Select("Fin_COA_Code = '" & .Cells("COA_Code").Tag & "'")
                        dblSysAmt += IsDBNumberNull(drSys("SysAmt"))
                    Next
                    .Cells("SysManAmt").Value = dblSysAmt
                End If
            End If
            .Cells("SysManAmt").Value = clsExtended.FormatNumber(IsDBNumberNull(.Cells("SysManAmt").Value), True)
            .Cells("Var").Value = clsExtended.FormatNumber(IsDBNumberNull(.Cells("DraftL4Amount").Value) - IsDBNumberNull(.Cells("SysManAmt").Value), True)
        End With
        pclsTrxEditCOAMapping.gs_L4DGV_RowEdit(dgvLevel4, iRowIndex, dtblL4, dtblL3, dtblL2)
        bIsLoadForm = bLoad
        dgv_L4Common()
    End Sub

    ''' <summary>
    ''' Refreshes what a level 4 amount feeds: the mapping detail and the level 3 and 2 grids. The
    ''' level 4 grid itself is not rebuilt while one of its cells is being left.
    ''' </summary>
    Private Sub dgv_L4Common()
        With pclsTrxEditCOAMapping
            If blnMappingDGVSelectCell Then
                .gf_InitializeDGVMapDetail(dgvMappingDetail)
                .gs_InitializeDGVMappingDetailData(dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("COA_Code").Tag, dtblL4, dtblL3, dtblL2, dgvMappingDetail)
            End If
            .gf_InitializeDGVL2(dgvLevel2, dtblL2)
            .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2NetVar, iL2DGVSelectRowIndex, 2, chkL2VarZero)
            If blnL2DGVSelectCell Then
                dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True
            End If
            .gf_InitializeDGVL3(dgvLevel3, dtblL3)
            .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3NetVar, iL3DGVSelectRowIndex, 3, chkL3VarZero)
            If blnL3DGVSelectCell Then
                dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True
            End If
        End With
    End Sub

    Private Sub dgvLevel4_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellLeave
        dgvLevel4_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvLevel4_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellValueChanged
        If Not bIsLoadForm And e.RowIndex > -1 Then
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
            If e.ColumnIndex = 3 Or e.ColumnIndex = 4 Then
                bL4CellIsChange = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 3 (Mapping) of a level's account detail goes to the source account in the mapping tab.
    ''' </summary>
    Private Sub dgvAccountDetail_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2Detail.CellClick, dgvLevel3Detail.CellClick, dgvLevel4Detail.CellClick
        Dim iRow As Integer = 0
        With CType(sender, DrateTix.FMerge_DataGridViewEntry)
            If .SelectedCells.Count > 0 And e.ColumnIndex = 3 And e.RowIndex <> -1 And dgvMapping.Rows.Count > 0 Then
                ' With no mapping row of this code, the first one is shown.
                For i As Integer = 0 To dgvMapping.Rows.Count - 1
                    If dgvMapping.Rows(i).Cells("Code").Value = .Rows(e.RowIndex).Cells("Code").Value Then
                        iRow = i
                        Exit For
                    End If
                Next
                iMappingDGVSelectRowIndex = iRow
                blnMappingDGVSelectCell = True
                ' The hide-mapped box is cleared so the row can be shown.
                bIsLoadForm = True
                chkMapHideMap.Checked = False
                pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)
                bIsLoadForm = False
                dgvMapping.Rows(iRow).Cells("Code").Selected = True
                pclsTrxEditCOAMapping.gf_InitializeDGVMapDetail(dgvMappingDetail)
                pclsTrxEditCOAMapping.gs_InitializeDGVMappingDetailData(dgvMapping.Rows(iRow).Cells("COA_Code").Tag, dtblL4, dtblL3, dtblL2, dgvMappingDetail)
                tabEditCOA.SelectTab("TabCOAMapping")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the level 3 account whose code is in the clicked row's COA_LevelThree_Code Tag.
    ''' </summary>
    Private Sub dgvL2L3_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvL2L3.CellClick
        If dgvL2L3.SelectedCells.Count > 0 And e.ColumnIndex = 2 And e.RowIndex <> -1 Then
            dgvGoToL3DGVCommon(dgvL2L3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag)
        End If
    End Sub

#End Region

End Class
