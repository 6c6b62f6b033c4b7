' Maintains linkage records that tie a source and an OCI transaction type (with its main
' transaction and from/to sub-transactions) to an XBRL set, section and item, plus a grid of
' entity items. A double-click on the summary grid loads a record whose key is held in sFinCode.
' The toolbar validates and saves through clsMXBRLLinkageOCI, deletes through clsMXBRLLinkageCOA,
' and moves to adjacent summary rows. Each combo in a cascade clears the controls below it and
' reloads their lookups. mblnDirty tracks unsaved edits and is reset after the form loads or
' clears data, while bIsLoadForm stops grid change tracking during those loads.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class M_XBRL_Linkage_OCI
    Inherits DrateTix.bsForm
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Serves the XBRL set, section and item lookups, the element and default value-type fills, the
    ''' entity-item grid, the security checks and deletion.
    ''' </summary>
    Private pclsMXBRLLinkageCOA As New clsMXBRLLinkageCOA()
    Private pclsMXBRLLinkageNotes As New clsMXBRLLinkageNotes
    ''' <summary>
    ''' Serves form initialisation, the OCI transaction lookups, validation, saving and record
    ''' retrieval.
    ''' </summary>
    Private pclsMXBRLLinkageOCI As New clsMXBRLLinkageOCI
    ''' <summary>
    ''' Any text or check change sets this to Yes. Because loading a record also fires those events,
    ''' each load or clear sets it back to No afterwards, and the close and navigate prompts read
    ''' it.
    ''' </summary>
    Dim mblnDirty As Modified
    ''' <summary>
    ''' Key of the record shown on the details tab, read from the summary column
    ''' Fin_XBRL_LinkageCode. It is empty after gs_ClearForm, and save, delete and retrieve all
    ''' receive it.
    ''' </summary>
    Dim sFinCode As String
    'RetrieveDirty Store ,if we delete the record searching or retrieve information,we will lost locate of the record.
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so that tabpDetails_Leave skips its own
    ''' save prompt if the tab is left during closing.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' Index in the summary grid of the record last opened. NavigateUp and NavigateDown move from
    ''' it by one row.
    ''' </summary>
    Dim iCurRow As Integer

    ''' <summary>
    ''' Shared by validation and by every change handler, which clear it as soon as the user edits a
    ''' field.
    ''' </summary>
    Dim objErrorProvider As New ErrorProvider()
    Dim bCellIsChange As Boolean = False                'Flag to identify if a cell is change or not
    ''' <summary>
    ''' Starts True so that grid value changes raised while the form first binds its data do not set
    ''' bCellIsChange. Each programmatic reload sets it True and back to False around the work.
    ''' </summary>
    Dim bIsLoadForm As Boolean = True
    ''' <summary>
    ''' ParameterID of the selected transaction type, or empty. It is passed to gf_Validate and
    ''' decides whether the OCI main transaction combo is opened for input.
    ''' </summary>
    Dim sOCITranxType As String

#End Region

#Region "Form Event"

        Private Sub M_XBRL_Linkage_OCI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try

                ' Clears every cascade before gf_IntializeForm binds the lookups, so no stale
                ' selection drives a dependent reload during binding.
                Call gs_ClearForm()
                Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)
                mblnDirty = clsData.Modified.No
                ' Grid tracking starts only here, after the initial binding has finished.
                bIsLoadForm = False

                Dim suserGroup As String = Convert.ToString(clsData.UserGroupId)

                ' The permission check runs after initialisation, so a user without view rights
                ' still sees the form built before it closes.
                If clsData.gf_ValidateAllowViewForm("XBRLSetup", suserGroup, False) = False Then
                    Me.Close()
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
                Me.Close()
            End Try

        End Sub

#End Region

#Region "Form Control Binding"
        ''' <summary>
        ''' One handler shapes the dropdown grids of the four parameter lookups: it hides their ID
        ''' column and keeps only a narrowed Description.
        ''' </summary>
        Private Sub cboParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransType.DataCompleteBinding, cboNature.DataCompleteBinding, cboObreRixSource.DataCompleteBinding, cboValueType.DataCompleteBinding

            With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
                .Columns("ParameterID").Visible = False
                .Columns("Description").Width = 105
            End With

        End Sub
        ''' <summary>
        ''' Choosing a source resets everything below it. gs_ClearForm_Detail hides tabXBRL, and the
        ''' tab is shown again only when a non-blank source is chosen, so clearing the source leaves
        ''' it hidden.
        ''' </summary>
        Private Sub cboObreRixSource_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboObreRixSource.TextChanged
            mblnDirty = Modified.Yes
            objErrorProvider.Clear()
            Call gs_ClearForm_Detail()
            cboValueType.Text = ""
            If cboObreRixSource.Text.Trim <> "" Then
                Me.cboXBRLSet.Text = ""
                tabXBRL.Visible = True
            End If
        End Sub

        Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
            With Me.cboXBRLSet.frmLookUpDGV.dgvLookUp
                .Columns("Fin_XBRL_Set_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("Code").HeaderText = "XBRL Set Code"
                .Columns("Code").Width = 140
                .Columns("Description").HeaderText = "XBRL Set"
                .Columns("Description").Width = 150
            End With
        End Sub

        ''' <summary>
        ''' Changing the set invalidates the section, item and element data. The entity grid is
        ''' rebuilt for the new set, but only outside a load.
        ''' </summary>
        Private Sub cboXBRLSet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXBRLSet.TextChanged
            mblnDirty = Modified.Yes
            objErrorProvider.Clear()

            Call gs_ClearSection()

            ' bIsLoadForm is raised around gf_initializeEntities so the grid rebuild does not set
            ' bCellIsChange. The check also skips the rebuild when the text changes as part of a
            ' load.
            If bIsLoadForm = False Then
                bIsLoadForm = True
                pclsMXBRLLinkageCOA.gf_initializeEntities(dgvItem)
                bIsLoadForm = False
            End If

            If cboXBRLSet.Text.Trim <> "" Then
                cboXBRLSection.Enabled = True
                ' Section lookups are filtered by both the chosen set and the source, so both must
                ' be set before this call.
                pclsMXBRLLinkageCOA.gf_IntializeSection(cboXBRLSection, cboXBRLSet, cboObreRixSource)
            End If


        End Sub
        Private Sub cboXBRLSection_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSection.DataCompleteBinding

            With Me.cboXBRLSection.frmLookUpDGV.dgvLookUp
                .Columns("Fin_XBRL_Section_Code").Visible = False
                .Columns("Fin_XBRL_Set_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("Code").HeaderText = "XBRL Section Code"
                .Columns("Code").Width = 140

                .Columns("Description").HeaderText = "XBRL Section"
                .Columns("Description").Width = 150
            End With
        End Sub

        Private Sub cboXBRLSection_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXBRLSection.TextChanged

            mblnDirty = Modified.Yes
            objErrorProvider.Clear()

            Call gs_ClearItem()

            If cboXBRLSection.Text.Trim <> "" Then
                cboXBRLItem.Enabled = True
                pclsMXBRLLinkageCOA.gf_IntializeItem(cboXBRLItem, cboXBRLSection)
            End If
        End Sub
        Private Sub cboXBRLItem_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLItem.DataCompleteBinding

            With Me.cboXBRLItem.frmLookUpDGV.dgvLookUp
                .Columns("Fin_XBRL_Item_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("Code").HeaderText = "XBRL Item Code"
                .Columns("Code").Width = 140

                .Columns("Description").HeaderText = "XBRL Item"
                .Columns("Description").Width = 150
            End With
        End Sub

        ''' <summary>
        ''' When the item changes, the element ID and text are refilled. The value type is
        ''' re-defaulted from the item unless chkNotDefaultValueType shows the user chose one by
        ''' hand, and a blanked item clears the value type only in that same unchecked case.
        ''' </summary>
        Private Sub cboXBRLItem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXBRLItem.TextChanged
            mblnDirty = Modified.Yes
            objErrorProvider.Clear()

            Call gs_ClearElementData()              ' Reset element data

            If cboXBRLItem.Text.Trim <> "" Then
                pclsMXBRLLinkageCOA.gf_RetrieveElementRecord(cboXBRLItem, txtElementID, txtElementText)
                If chkNotDefaultValueType.Checked = False Then
                    pclsMXBRLLinkageCOA.gf_IntializeValueTypeDefault(cboValueType, cboXBRLItem)
                End If
            Else
                If chkNotDefaultValueType.Checked = False Then
                    Call gs_ClearValueType()
                End If

            End If
        End Sub

        Private Sub cboTransType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTransType.TextChanged
            mblnDirty = Modified.Yes
            objErrorProvider.Clear()

            ' Clearing first disables the main and sub transaction combos, so they stay disabled
            ' until a type is chosen.
            Call gs_ClearOCIMainTranx()

            If cboTransType.Text.Trim <> "" Then
                sOCITranxType = cboTransType.Text("ParameterID")
                Call pclsMXBRLLinkageOCI.gf_IntializeOCIMainTranx(cboOCIMainTransaction)

                ' For types "4" and "5" this handler does not enable the main transaction combo or
                ' blank it again. Its state is then only what gs_ClearOCIMainTranx and
                ' gf_IntializeOCIMainTranx left.
                If sOCITranxType <> "4" And sOCITranxType <> "5" Then
                    cboOCIMainTransaction.Text = ""
                    cboOCIMainTransaction.Enabled = True
                    Call gs_ClearOCISubTranx()
                End If
            Else
                sOCITranxType = ""
            End If
        End Sub
        Private Sub cboOCIMainTransaction_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOCIMainTransaction.DataCompleteBinding
            With cboOCIMainTransaction.frmLookUpDGV.dgvLookUp
                .Columns("Fin_OtherCategoryCode").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("Code").HeaderText = "OCI Main Transaction Code"
                .Columns("Code").Width = 140

                .Columns("Description").HeaderText = "OCI Main Transaction"
                .Columns("Description").Width = 150
            End With
        End Sub
        ''' <summary>
        ''' Both sub-transaction combos are loaded from the chosen main transaction and enabled only
        ''' when it is non-blank; otherwise gs_ClearOCISubTranx leaves them disabled and empty.
        ''' </summary>
        Private Sub cboOCIMainTransaction_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOCIMainTransaction.TextChanged
            mblnDirty = Modified.Yes
            objErrorProvider.Clear()

            Call gs_ClearOCISubTranx()

            If cboOCIMainTransaction.Text.Trim <> "" Then
                cboOCISubTransFrom.Enabled = True
                cboOCISubTransTo.Enabled = True
                pclsMXBRLLinkageOCI.gf_IntializeOCISubTranx(cboOCISubTransFrom, cboOCISubTransTo, cboOCIMainTransaction)
            End If
        End Sub

        ''' <summary>
        ''' One handler serves the From and To sub-transaction lookups, because both bind the same
        ''' columns.
        ''' </summary>
        Private Sub cboOCISubTranx_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOCISubTransTo.DataCompleteBinding, cboOCISubTransFrom.DataCompleteBinding
            With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
                .Columns("Fin_OtherSubCategoryCode").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("Description").HeaderText = "Description"
                .Columns("Description").Width = 105
            End With

        End Sub

#End Region

#Region "Object level Control"

        ''' <summary>
        ''' Full reset: the record key is dropped, the value-type override is unchecked, and all
        ''' detail cascades are cleared.
        ''' </summary>
        Private Sub gs_ClearForm()
            sFinCode = ""

            Call gs_ClearValueType()

            Call gs_ClearForm_Detail()

        End Sub

        ''' <summary>
        ''' Clears the XBRL chain and the OCI chain through their top-level clear routines, each of
        ''' which cascades down. It then returns tabXBRL to its first page and hides it until a
        ''' source is picked again.
        ''' </summary>
        Private Sub gs_ClearForm_Detail()

            Call gs_ClearSection()

            Call gs_ClearOCIMainTranx()

            cboTransType.Text = ""
            sOCITranxType = ""

            cboValueType.Text = ""

            Me.tabXBRL.SelectTab("TabLinkage")
            Me.tabXBRL.Visible = False

        End Sub

        ''' <summary>
        ''' Each clear routine disables its combo and then clears the level below, so the lower
        ''' combos become usable again only when their parent's TextChanged handler enables them.
        ''' </summary>
        Private Sub gs_ClearOCIMainTranx()
            cboOCIMainTransaction.Enabled = False
            cboOCIMainTransaction.Text = ""
            Call gs_ClearOCISubTranx()
        End Sub
        Private Sub gs_ClearOCISubTranx()
            cboOCISubTransFrom.Enabled = False
            cboOCISubTransFrom.Text = ""
            cboOCISubTransTo.Enabled = False
            cboOCISubTransTo.Text = ""

        End Sub
        Private Sub gs_ClearSection()
            cboXBRLSection.Enabled = False
            cboXBRLSection.Text = ""

            Call gs_ClearItem()
        End Sub

        Private Sub gs_ClearItem()

            cboXBRLItem.Enabled = False
            cboXBRLItem.Text = ""

            Call gs_ClearElementData()
        End Sub

        Private Sub gs_ClearElementData()
            txtElementID.Text = ""
            txtElementText.Text = ""
        End Sub
        ''' <summary>
        ''' Unchecking the override and disabling the combo together bring back the
        ''' default-value-type state that cboXBRLItem_TextChanged expects.
        ''' </summary>
        Private Sub gs_ClearValueType()
            chkNotDefaultValueType.Checked = False
            cboValueType.Enabled = False
            cboValueType.Text = ""
        End Sub
#End Region

#Region "DataGrid level Event"
        ''' <summary>
        ''' Editing a grid cell needs a selected cell. gf_DatagridLookupColumn then prepares that
        ''' cell's lookup using the current set and source; with no selection the edit is cancelled.
        ''' </summary>
        Private Sub dgvItem_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvItem.CellBeginEdit

            Try

                If dgvItem.SelectedCells.Count > 0 Then
                    pclsMXBRLLinkageCOA.gf_DatagridLookupColumn(dgvItem, e.ColumnIndex, e.RowIndex, cboXBRLSet, cboObreRixSource)
                Else
                    e.Cancel = True
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Runs only for columns 2 and 3, and only when CellValueChanged set bCellIsChange, so a
        ''' repeated call from CellLeave after the flag is reset does nothing more than clear the
        ''' error text.
        ''' </summary>
        Private Sub dgvItem_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellEndEdit
            With dgvItem

                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""

                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                        If bCellIsChange Then

                            ' A new section makes the row's item invalid, so the item value and
                            ' Tag are emptied. The item cell is unlocked (white) only when the
                            ' section cell carries a non-empty Tag, otherwise it is locked
                            ' (beige).
                            If e.ColumnIndex = .Columns("Section").Index Then
                                .Rows(e.RowIndex).Cells("XBRLItem").Value = ""
                                .Rows(e.RowIndex).Cells("XBRLItem").Tag = ""

                                If .Rows(e.RowIndex).Cells("Section").Tag <> "" Then
                                    .Rows(e.RowIndex).Cells("XBRLItem").ReadOnly = False
                                    .Rows(e.RowIndex).Cells("XBRLItem").Style.BackColor = Color.White
                                Else
                                    .Rows(e.RowIndex).Cells("XBRLItem").ReadOnly = True
                                    .Rows(e.RowIndex).Cells("XBRLItem").Style.BackColor = Color.Beige
                                End If

                                .Rows(e.RowIndex).Cells("ElementText").Value = ""

                            End If

                            ' A new item makes the element text stale. The item cell is unlocked
                            ' again here as well, provided the section Tag is still set.
                            If e.ColumnIndex = .Columns("XBRLItem").Index Then
                                .Rows(e.RowIndex).Cells("ElementText").Value = ""

                                If .Rows(e.RowIndex).Cells("Section").Tag <> "" Then
                                    .Rows(e.RowIndex).Cells("XBRLItem").ReadOnly = False
                                    .Rows(e.RowIndex).Cells("XBRLItem").Style.BackColor = Color.White
                                End If
                            End If

                            pclsMXBRLLinkageCOA.gf_GetXBRLElemntDesc(dgvItem, e.ColumnIndex, e.RowIndex)

                            ' Resetting the flag means the same change is processed only once,
                            ' even though both CellEndEdit and CellLeave reach this code.
                            bCellIsChange = False

                        End If

                    End If

                End If
            End With

        End Sub

        Private Sub dgvItem_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellLeave
            ' Leaving a cell runs the end-edit logic too, so a value changed without a formal end
            ' of edit is still acted on.
            Call dgvItem_CellEndEdit(sender, e)
        End Sub

        Private Sub dgvItem_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellValueChanged
            mblnDirty = Modified.Yes

            With dgvItem
                ' Only user edits of Section or XBRLItem in data rows (RowIndex above -1) mark a
                ' cell as changed. Changes made during loads, and changes in other columns, are
                ' ignored.
                If bIsLoadForm = False Then
                    If e.RowIndex > -1 Then
                        If e.ColumnIndex = .Columns("Section").Index Or e.ColumnIndex = .Columns("XBRLItem").Index Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End With
        End Sub

#End Region

#Region "Form level control"

        '***********************************************************
        'Purpose: Summary FourToolBar
        '         
        '
        'Inputs:   None
        'Returns:  Nothing
        'Calls:    
        'Remarks:  Add
        '***********************************************************

        Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

            ' Add clears the form and rebuilds every lookup, then opens the details tab with focus
            ' on the code box.
            bIsLoadForm = True

            Call gs_ClearForm()
            Call pclsMXBRLLinkageOCI.gf_ClearForm(Me)
            Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)

            bIsLoadForm = False

            Me.tabInfomation.SelectTab("tabpDetails")
            txtCode.Focus()
            mblnDirty = Modified.No

        End Sub

        Public Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

            ' An empty summary grid leaves the form unchanged; otherwise the row index and key are
            ' stored before retrieval.
            If dgvSummary.dgvData.RowCount <= 0 Then
                Exit Sub
            End If

            'Store current row,if we delete the current record ,we can navigate to other record

            iCurRow = dgvSummary.dgvData.CurrentRow.Index

            'store primary key 
            sFinCode = CStr(dgvSummary.dgvData.CurrentRow.Cells.Item("Fin_XBRL_LinkageCode").Value)
            bIsLoadForm = True
            Call RetrieveFormData()                                'Retrieve record
            bIsLoadForm = False
            Me.tabInfomation.SelectTab("tabpDetails")               'Change to Detail tab
            iDeleteDirty = 1
            ' Retrieval fires the controls' TextChanged events, which set mblnDirty to Yes, so it
            ' is cleared only after the record has loaded.
            mblnDirty = Modified.No

        End Sub

        Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
            ' The security check is called with False here and with True in the save paths, so the
            ' flag tells the two kinds of action apart.
            If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteInfo(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    ' After a successful delete the form is cleared with clsMXBRLLinkageCOA's
                    ' gf_ClearForm and rebuilt, and iDeleteDirty falls back to 0 because no record
                    ' is loaded.
                    If pclsMXBRLLinkageCOA.gf_DeleteRecord(sFinCode, "0", True, True, Me.Name) Then

                        bIsLoadForm = True

                        Call gs_ClearForm()
                        Call pclsMXBRLLinkageCOA.gf_ClearForm(Me)
                        Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)


                        bIsLoadForm = False

                        mblnDirty = Modified.No
                        iDeleteDirty = 0
                        Me.txtCode.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Each save path follows the same order: security check, then gf_Validate (which receives
        ''' sOCITranxType and the error provider), then gf_SaveRecord. Any failing step stops the
        ''' chain and leaves the form as it is.
        ''' </summary>
        Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
            If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then

                If pclsMXBRLLinkageOCI.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, cboOCIMainTransaction, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvItem, lblEntityItem, sOCITranxType) Then
                    If pclsMXBRLLinkageOCI.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, dgvItem, Me.Name) Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Same as Save and Close, except that a successful save clears and reinitialises the form
        ''' for a new entry instead of closing it.
        ''' </summary>
        Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
            If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then

                If pclsMXBRLLinkageOCI.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, cboOCIMainTransaction, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvItem, lblEntityItem, sOCITranxType) Then
                    If pclsMXBRLLinkageOCI.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, dgvItem, Me.Name) Then

                        bIsLoadForm = True
                        Call pclsMXBRLLinkageOCI.gf_ClearForm(Me)
                        Call gs_ClearForm()
                        Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)

                        bIsLoadForm = False

                        txtCode.Focus()
                        mblnDirty = Modified.No

                    End If
                End If

            End If
        End Sub

        Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

            iClickTime = 1
            ' gf_CloseForm decides from mblnDirty. Yes saves through the Save and Close path,
            ' which closes only if validation and saving succeed.
            Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
            If dlgClose = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNClose_Click()
            ElseIf dlgClose = Windows.Forms.DialogResult.No Then
                ' Reset only when the user chose not to save.
                mblnDirty = Modified.No
            End If
            iClickTime = 0

        End Sub

        ''' <summary>
        ''' When gf_NavigateRecord returns Yes, the current record must save before the move; a
        ''' failed validation or save cancels the move. Any other answer moves without saving.
        ''' </summary>
        Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then

                    If pclsMXBRLLinkageOCI.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, cboOCIMainTransaction, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvItem, lblEntityItem, sOCITranxType) Then
                        If pclsMXBRLLinkageOCI.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, dgvItem, Me.Name) Then

                            bIsLoadForm = True
                            Call pclsMXBRLLinkageOCI.gf_ClearForm(Me)
                            Call gs_ClearForm()
                            Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)


                            bIsLoadForm = False
                            ' iCurRow is not touched by the save and reload, so the move goes from
                            ' the row that was open before saving.
                            Call NavigateDown()

                        End If
                    End If

                End If
            Else
                Call NavigateDown()
            End If

        End Sub

        Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then

                    If pclsMXBRLLinkageOCI.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, cboOCIMainTransaction, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvItem, lblEntityItem, sOCITranxType) Then
                        If pclsMXBRLLinkageOCI.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, dgvItem, Me.Name) Then

                            bIsLoadForm = True
                            Call pclsMXBRLLinkageOCI.gf_ClearForm(Me)
                            Call gs_ClearForm()
                            Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)


                            bIsLoadForm = False
                            Call NavigateUp()
                        End If
                    End If

                End If
            Else
                Call NavigateUp()
            End If

        End Sub

#End Region

#Region "General Procedure"
        ''' <summary>
        ''' Moves to the previous summary row only when one exists: with iCurRow at 0 nothing
        ''' happens. If retrieval fails or throws, sFinCode goes back to its earlier value and
        ''' iCurRow does not change.
        ''' </summary>
        Private Sub NavigateUp()
            Dim sPrevCode As String = sFinCode
            Try

                If iCurRow > 0 Then
                    sFinCode = CStr(Me.dgvSummary.dgvData.Rows.Item(iCurRow - 1).Cells.Item("Fin_XBRL_LinkageCode").Value)
                    bIsLoadForm = True
                    If Not RetrieveFormData() Then
                        sFinCode = sPrevCode
                        bIsLoadForm = False
                        Exit Sub
                    End If
                    bIsLoadForm = False
                    iDeleteDirty = 1
                    mblnDirty = Modified.No
                    iCurRow = iCurRow - 1
                End If
            Catch ex As Exception
                sFinCode = sPrevCode
                bIsLoadForm = False
                gclsError.gf_ErrorHandler(ex)
            End Try

        End Sub

        ''' <summary>
        ''' Mirror of NavigateUp. With 5 summary rows and iCurRow at 4, the test 4 &lt; 4 fails and
        ''' nothing is loaded; at 3, row 4 is loaded and iCurRow becomes 4.
        ''' </summary>
        Private Sub NavigateDown()
            Dim sPrevCode As String = sFinCode
            Try

                If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                    sFinCode = CStr(dgvSummary.dgvData.Rows.Item(iCurRow + 1).Cells.Item("Fin_XBRL_LinkageCode").Value)
                    bIsLoadForm = True
                    If Not RetrieveFormData() Then
                        sFinCode = sPrevCode
                        bIsLoadForm = False
                        Exit Sub
                    End If
                    bIsLoadForm = False
                    iDeleteDirty = 1
                    mblnDirty = Modified.No
                    iCurRow = iCurRow + 1
                End If
            Catch ex As Exception
                sFinCode = sPrevCode
                bIsLoadForm = False
                gclsError.gf_ErrorHandler(ex)
            End Try

        End Sub

        ''' <summary>
        ''' Plain fields without dependent controls only mark the record dirty and clear old
        ''' validation errors.
        ''' </summary>
        Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDesc.TextChanged, cboOCISubTransTo.TextChanged, cboOCISubTransFrom.TextChanged, cboValueType.TextChanged, cboNature.TextChanged
            mblnDirty = Modified.Yes
            objErrorProvider.Clear()
        End Sub

        Private Sub chkNotDefaultValueType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotDefaultValueType.CheckedChanged
            Try
                mblnDirty = Modified.Yes
                objErrorProvider.Clear()

                ' Checking the box lets the user choose a value type by hand. Unchecking it clears
                ' the choice and restores the item's default, but only when an item is selected.
                If chkNotDefaultValueType.Checked Then
                    cboValueType.Enabled = True
                Else
                    Call gs_ClearValueType()
                    If cboXBRLItem.Text.Trim <> "" Then
                        pclsMXBRLLinkageCOA.gf_IntializeValueTypeDefault(cboValueType, cboXBRLItem)
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

        Private Sub tabXBRL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabXBRL.SelectedIndexChanged

            ' Moving to the second XBRL tab first checks that a set is chosen, with "TabLinkage"
            ' passed as the page the check refers to.
            If tabXBRL.SelectedIndex = 1 Then
                If pclsMXBRLLinkageCOA.gf_ValidateXBRLSet(objErrorProvider, cboXBRLSet, tabXBRL, "TabLinkage") = False Then Exit Sub
            End If

        End Sub

        ''' <summary>
        ''' Returns gf_RetrieveRecord's result, which the navigation routines use to undo a failed
        ''' move. Focus and the first XBRL tab are reset even when retrieval fails.
        ''' </summary>
        Private Function RetrieveFormData() As Boolean
            RetrieveFormData = pclsMXBRLLinkageOCI.gf_RetrieveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboXBRLSet, cboOCIMainTransaction, cboOCISubTransFrom, cboOCISubTransTo, cboXBRLSection, cboXBRLItem, txtElementID, txtElementText, cboNature, chkNotDefaultValueType, cboValueType, dgvItem)
            Me.txtCode.Focus()
            Me.tabXBRL.SelectTab("TabLinkage")
        End Function

        Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

            'If user not click double to enter details page directly although user had selected a row from Summary page
            'We provide user choose to change tab to details page but leave it blank
            If Me.tabInfomation.SelectedIndex = 0 Then
                ' Returning to the summary tab drops any open record, so iDeleteDirty goes to 0
                ' and a later delete has no record loaded.
                bIsLoadForm = True

                Call gs_ClearForm()
                Call pclsMXBRLLinkageOCI.gf_ClearForm(Me)
                Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)

                bIsLoadForm = False
                'clear all Error Provider
                objErrorProvider.Clear()

                mblnDirty = Modified.No
                iDeleteDirty = 0
            Else
                Me.txtCode.Focus()
                Me.tabXBRL.SelectTab("TabLinkage")
                mblnDirty = Modified.No
            End If

        End Sub

#End Region

        Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
            ''If user edit datail information and click summary tab directly and didn't press control key to achieve save and navigate,
            ''this time tabpage will prompt user to save record or not
            If iClickTime = 1 Then Exit Sub
            ' Only a leave caused by clicking the tab strip asks about saving. Yes saves as Save
            ' and New does; any other answer throws away the edits and reinitialises the form.
            If Me.tabInfomation.Focused Then
                If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else

                    bIsLoadForm = True
                    Call pclsMXBRLLinkageOCI.gf_ClearForm(Me)
                    Call gs_ClearForm()
                    Call pclsMXBRLLinkageOCI.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboNature, dgvItem, cboValueType)

                    'clear all Error Provider
                    objErrorProvider.Clear()

                    mblnDirty = Modified.No
                    txtCode.Focus()
                    bIsLoadForm = False
                    iDeleteDirty = 0

                End If
            End If
        End Sub
    End Class
