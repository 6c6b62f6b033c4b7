' Handles the notes linkage screen's events. The screen is a set of cascading lookups in which
' each choice blanks and disables everything below it, then enables and fills the next lookup
' through the notes or COA helper. Two grids, category and item, each pair a parent lookup column
' with a child column, and one bCellIsChange flag runs each grid's reset once per edit. The
' toolbar adds, opens, saves, deletes and closes records keyed by sFinCode. Every programmatic
' fill runs with bIsLoadForm True, so handlers skip grid resets, and the fill ends by setting
' mblnDirty back to No, because the text changes it causes mark the form dirty.
Imports DrateTix
Imports FMergeBusiness

''' <summary>
''' The part of the notes linkage screen that the other file of the class leaves out: construction,
''' Load, the lookup and grid handlers, the clear routines and the toolbar, following the SOCIE and
''' OCI linkage screens.
''' </summary>
Partial Public Class M_XBRL_Linkage_Notes
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Both grids share this flag. A user edit to a lookup column sets it, and it is cleared once
    ''' that grid's end-edit has run its reset and element lookup.
    ''' </summary>
    Private bCellIsChange As Boolean = False

    ''' <summary>
    ''' InitializeComponent has to run first so the WithEvents controls exist before any other code
    ''' in the form uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The helpers are created here because Load and every handler call them, and the form has
        ' no null checks.
        pclsMXBRLLinkageCOA = New clsMXBRLLinkageCOA
        pclsMXBRLLinkageNotes = New clsMXBRLLinkageNotes
        objErrorProvider = New ErrorProvider
        ' Load runs with bIsLoadForm True, so the initial fills do not reinitialize the grids in
        ' cboXBRLSet_TextChanged and do not arm bCellIsChange.
        bIsLoadForm = True
    End Sub

    Private Sub M_XBRL_Linkage_Notes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing before initializing means the helper always starts from blank, disabled
            ' dependents.
            gs_ClearForm()

            pclsMXBRLLinkageNotes.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTemplate, cboXBRLSet, cboNature, dgvItem, cboValueType, dgvCategory)

            ' Clearing and filling set mblnDirty through the TextChanged handlers, so it is reset
            ' only after both are done.
            mblnDirty = clsData.Modified.No
            bIsLoadForm = False

            ' The view right is checked only after the form is built, so a user without it sees
            ' the form close during Load.
            If clsData.gf_ValidateAllowViewForm("XBRLSetup", clsData.UserGroupId, False) = False Then
                Me.Close()
            End If
        Catch ex As Exception
            ' Any failure in Load closes the form after the message, so the screen is never left
            ' half initialized.
            MsgBox(ex.Message)
            Me.Close()
        End Try
    End Sub

#Region " Lookups "

    Private Sub cboParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles _
                cboObreRixSource.DataCompleteBinding, cboValueType.DataCompleteBinding, cboNature.DataCompleteBinding
        ' The sender is the lookup control itself, converted by assignment, which lets one handler
        ' lay out all three parameter lookups.
        Dim frmLookUp As DrateTix.FMerge_LookUpDGV = sender
        Dim dgv As DataGridView = frmLookUp.dgvLookUp

        dgv.Columns("ParameterID").Visible = False
        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub

    ''' <summary>
    ''' gs_ClearForm_Detail hides the tabs, and they are shown again only once a source is chosen.
    ''' </summary>
    Private Sub cboObreRixSource_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboObreRixSource.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        ' Clearing the detail also hides the tabs and blanks the template, so an empty source
        ' leaves the screen with only the source picker.
        gs_ClearForm_Detail()
        cboValueType.Text = ""

        If cboObreRixSource.Text.Trim = "" Then
            Exit Sub
        End If

        ' The set is not touched by gs_ClearForm_Detail, so it is blanked here. Its TextChanged
        ' then clears section and worksheet and, outside a load, resets both grids.
        cboXBRLSet.Text = ""
        tabXBRL.Visible = True
    End Sub

    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding
        ' The grid is read from the control rather than from the sender, unlike the parameter
        ' lookup handler.
        Dim dgv As DataGridView = cboTemplate.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_Notes_Code").Visible = False
        dgv.Columns("Notes_Main_Code").HeaderText = "Template Code"
        dgv.Columns("Notes_Main_Description").HeaderText = "Template"

        dgv = Nothing
    End Sub

    ''' <summary>
    ''' The template feeds both the notes category chain and the notes transaction chain.
    ''' </summary>
    Private Sub cboTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTemplate.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        ' Both chains are cleared first, so emptying the template leaves category, sub category
        ' and both transaction lookups blank and disabled.
        gs_ClearNTFSMainCat()
        gs_ClearNTFSMainTranx()

        If cboTemplate.Text.Trim = "" Then
            Exit Sub
        End If

        cboNotesMainCategory.Enabled = True
        ' The category and transaction lookups are built from the template, so they are filled
        ' only once it is non-empty.
        pclsMXBRLLinkageNotes.gf_IntializeNTFSMainCat(cboNotesMainCategory, cboTemplate)

        cboNTFSMainTransaction.Enabled = True
        pclsMXBRLLinkageNotes.gf_IntializeNTFSMainTranx(cboNTFSMainTransaction, cboTemplate)
    End Sub

    Private Sub cboNotesMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNotesMainCategory.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        ' A new main category always discards the sub category before the new list is loaded.
        gs_ClearNTFSSubCat()

        If cboNotesMainCategory.Text.Trim = "" Then
            Exit Sub
        End If

        cboNTFSSubCategory.Enabled = True
        pclsMXBRLLinkageNotes.gf_IntializeNTFSSubCat(cboNTFSSubCategory, cboTemplate, cboNotesMainCategory)
    End Sub

    Private Sub cboNTFSMainTransaction_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNTFSMainTransaction.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        gs_ClearNTFSSubTranx()

        ' From and To depend on the same main transaction, so they are enabled and filled together
        ' by one helper call.
        If cboNTFSMainTransaction.Text.Trim <> "" Then
            cboNTFSSubTransFrom.Enabled = True
            cboNTFSSubTransTo.Enabled = True
            pclsMXBRLLinkageNotes.gf_IntializeNTFSSubTranx(cboNTFSSubTransFrom, cboNTFSSubTransTo, cboTemplate, cboNTFSMainTransaction)
        End If
    End Sub

    ''' <summary>
    ''' Lays out an XBRL lookup: its key columns and RowNo hidden, code and description headed after the caption.
    ''' </summary>
    Private Sub ls_XBRLLookUpColumns(ByVal cboLookUp As DrateTix.FMerge_LookUp, ByVal strCaption As String, ByVal ParamArray strHiddenCols() As String)
        Dim dgv As DataGridView = cboLookUp.frmLookUpDGV.dgvLookUp

        ' Names the caller gives are hidden in addition to RowNo. For example, the worksheet
        ' lookup hides Fin_XBRL_MainCat_Code and Fin_XBRL_Set_Code and is headed "XBRL Worksheet
        ' Code" and "XBRL Worksheet".
        For Each strCol As String In strHiddenCols
            dgv.Columns(strCol).Visible = False
        Next
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Code").HeaderText = strCaption & " Code"
        dgv.Columns("Code").Width = 140
        dgv.Columns("Description").HeaderText = strCaption
        dgv.Columns("Description").Width = 150
    End Sub

    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        ls_XBRLLookUpColumns(cboXBRLSet, "XBRL Set", "Fin_XBRL_Set_Code")
    End Sub

    ''' <summary>
    ''' The set feeds section and item, and, unless the category is disabled, worksheet and category.
    ''' </summary>
    Private Sub cboXBRLSet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSet.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        gs_ClearSection()
        gs_ClearWorksheet()

        ' The grids are reinitialized only on a user change. While a record loads, bIsLoadForm is
        ' already True, so the loaded grid rows survive the set being filled.
        If bIsLoadForm = False Then
            ' The flag is raised around the grid reinitialization so its cell writes do not arm
            ' bCellIsChange.
            bIsLoadForm = True
            pclsMXBRLLinkageCOA.gf_initializeEntities(dgvItem)
            pclsMXBRLLinkageNotes.gf_initializedgvCol(dgvCategory)
            bIsLoadForm = False
        End If

        If cboXBRLSet.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLSection.Enabled = True
        ' The section list is built from both the set and the source.
        pclsMXBRLLinkageCOA.gf_IntializeSection(cboXBRLSection, cboXBRLSet, cboObreRixSource)

        ' With chkDisableXBRLCat checked, the worksheet and category stay disabled and blank after
        ' gs_ClearWorksheet.
        If chkDisableXBRLCat.Checked = False Then
            cboXBRLWorksheet.Enabled = True
            pclsMXBRLLinkageNotes.gf_IntializeWorksheet(cboXBRLWorksheet, cboXBRLSet, cboObreRixSource)
        End If
    End Sub

    Private Sub cboXBRLWorksheet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLWorksheet.DataCompleteBinding
        ls_XBRLLookUpColumns(cboXBRLWorksheet, "XBRL Worksheet", "Fin_XBRL_MainCat_Code", "Fin_XBRL_Set_Code")
    End Sub

    Private Sub cboXBRLWorksheet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLWorksheet.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        ' This also blanks txtColElementText through gs_ClearCategory.
        gs_ClearCategory()

        If cboXBRLWorksheet.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLCategory.Enabled = True
        pclsMXBRLLinkageNotes.gf_IntializeCategory(cboXBRLCategory, cboXBRLWorksheet)
    End Sub

    Private Sub cboXBRLSection_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSection.DataCompleteBinding
        ls_XBRLLookUpColumns(cboXBRLSection, "XBRL Section", "Fin_XBRL_Section_Code", "Fin_XBRL_Set_Code")
    End Sub

    Private Sub cboXBRLSection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSection.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        gs_ClearItem()

        If cboXBRLSection.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLItem.Enabled = True
        pclsMXBRLLinkageCOA.gf_IntializeItem(cboXBRLItem, cboXBRLSection)
    End Sub

    Private Sub cboXBRLCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLCategory.DataCompleteBinding
        ls_XBRLLookUpColumns(cboXBRLCategory, "XBRL Category", "Fin_XBRL_SubCat_Code")
    End Sub

    Private Sub cboXBRLCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLCategory.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        gs_ClearColElementData()

        If cboXBRLCategory.Text.Trim = "" Then Exit Sub

        ' The column element text is filled only for a non-empty category.
        pclsMXBRLLinkageNotes.gf_RetrieveColElementRecord(cboXBRLCategory, txtColElementText)
    End Sub

    Private Sub cboXBRLItem_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLItem.DataCompleteBinding
        ls_XBRLLookUpColumns(cboXBRLItem, "XBRL Item", "Fin_XBRL_Item_Code")
    End Sub

    ''' <summary>
    ''' The default value type is applied only while chkNotDefaultValueType is unchecked.
    ''' </summary>
    Private Sub cboXBRLItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLItem.TextChanged
        mblnDirty = clsData.Modified.Yes
        objErrorProvider.Clear()

        gs_ClearElementData()

        If cboXBRLItem.Text.Trim <> "" Then
            ' The element ID and text are always refreshed, but the value type follows the item
            ' only while the override is off.
            pclsMXBRLLinkageCOA.gf_RetrieveElementRecord(cboXBRLItem, txtElementID, txtElementText)
            If chkNotDefaultValueType.Checked = False Then
                pclsMXBRLLinkageCOA.gf_IntializeValueTypeDefault(cboValueType, cboXBRLItem)
            End If
        Else
            ' With the override checked, emptying the item keeps the user's value type.
            If chkNotDefaultValueType.Checked = False Then
                gs_ClearValueType()
            End If
        End If
    End Sub

#End Region

#Region " Grids "

    Private Sub dgvCategory_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCategory.CellBeginEdit
        Try
            ' The helper prepares the lookup for the edited column from the current set and
            ' source. An exception is shown, but the edit is not cancelled.
            If dgvCategory.SelectedCells.Count > 0 Then
                pclsMXBRLLinkageNotes.gf_DatagridLookupColumnCat(dgvCategory, e.ColumnIndex, e.RowIndex, cboXBRLSet, cboObreRixSource)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvCategory_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategory.CellEndEdit
        ' The description lookup and the flag reset happen only when ls_ResetLookupCells reports
        ' that a pending change was handled.
        If ls_ResetLookupCells(dgvCategory, e, "Worksheet", "XBRLCategory") Then
            pclsMXBRLLinkageNotes.gf_GetXBRLElemntDescCat(dgvCategory, e.ColumnIndex, e.RowIndex)
            ' The flag is cleared after the lookup, so the CellLeave that follows end-edit returns
            ' early.
            bCellIsChange = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the cell error and, while a change in the parent or child lookup column is pending, resets the
    ''' child column and the element text; returns True when the element description is to be retrieved.
    ''' </summary>
    Private Function ls_ResetLookupCells(ByVal dgv As DataGridView, ByVal e As DataGridViewCellEventArgs, ByVal strParentCol As String, ByVal strChildCol As String) As Boolean
        With dgv
            If .SelectedCells.Count > 0 Then
                ' The error is cleared on the first selected cell, which is not necessarily the
                ' edited one.
                .SelectedCells(0).ErrorText = ""
                ' Columns are tested by position, so parent or child columns outside indexes 2 and
                ' 3 are never reset.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    If bCellIsChange Then
                        ' A new parent invalidates the child. Example: picking a Worksheet in row
                        ' 0 blanks XBRLCategory's value and Tag, then unlocks it only if the
                        ' Worksheet cell carries a Tag.
                        If e.ColumnIndex = .Columns(strParentCol).Index Then
                            .Rows(e.RowIndex).Cells(strChildCol).Value = ""
                            .Rows(e.RowIndex).Cells(strChildCol).Tag = ""
                            If .Rows(e.RowIndex).Cells(strParentCol).Tag <> "" Then
                                .Rows(e.RowIndex).Cells(strChildCol).ReadOnly = False
                                .Rows(e.RowIndex).Cells(strChildCol).Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells(strChildCol).ReadOnly = True
                                .Rows(e.RowIndex).Cells(strChildCol).Style.BackColor = Color.Beige
                            End If
                            .Rows(e.RowIndex).Cells("ElementText").Value = ""
                        End If
                        ' A new child keeps the parent and only blanks ElementText, which the
                        ' caller's lookup fills again.
                        If e.ColumnIndex = .Columns(strChildCol).Index Then
                            .Rows(e.RowIndex).Cells("ElementText").Value = ""
                            If .Rows(e.RowIndex).Cells(strParentCol).Tag <> "" Then
                                .Rows(e.RowIndex).Cells(strChildCol).ReadOnly = False
                                .Rows(e.RowIndex).Cells(strChildCol).Style.BackColor = Color.White
                            End If
                        End If
                        ' True is returned for any pending change at index 2 or 3, even one that
                        ' matches neither named column.
                        Return True
                    End If
                End If
            End If
        End With
        Return False
    End Function

    Private Sub dgvCategory_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategory.CellLeave
        ' Leaving a cell can happen without an end-edit, and bCellIsChange keeps the second call
        ' from repeating the reset.
        dgvCategory_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvCategory_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategory.CellValueChanged
        ' Dirty is set even during loads, so every load resets mblnDirty afterwards.
        mblnDirty = clsData.Modified.Yes
        With dgvCategory
            If Not bIsLoadForm Then
                ' Header changes (row -1) and changes in other columns never arm the reset.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("Worksheet").Index Or e.ColumnIndex = .Columns("XBRLCategory").Index Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvItem_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvItem.CellBeginEdit
        Try
            ' As in the category grid, but the lookup is built by the COA helper.
            If dgvItem.SelectedCells.Count > 0 Then
                pclsMXBRLLinkageCOA.gf_DatagridLookupColumn(dgvItem, e.ColumnIndex, e.RowIndex, cboXBRLSet, cboObreRixSource)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvItem_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellEndEdit
        ' Section is the parent and XBRLItem the child.
        If ls_ResetLookupCells(dgvItem, e, "Section", "XBRLItem") Then
            pclsMXBRLLinkageCOA.gf_GetXBRLElemntDesc(dgvItem, e.ColumnIndex, e.RowIndex)
            bCellIsChange = False
        End If
    End Sub

    Private Sub dgvItem_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellLeave
        ' The shared flag makes this call return early when end-edit already ran.
        dgvItem_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvItem_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellValueChanged
        mblnDirty = clsData.Modified.Yes
        With dgvItem
            If Not bIsLoadForm Then
                If e.RowIndex > -1 Then
                    ' Only Section and XBRLItem edits arm the reset.
                    If e.ColumnIndex = .Columns("Section").Index Or e.ColumnIndex = .Columns("XBRLItem").Index Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region " Toolbar "

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Clearing and initializing inside bIsLoadForm keeps TextChanged from resetting the grids
        ' and keeps the grid fills from arming the reset.
        bIsLoadForm = True
        ' sFinCode is blanked here, so the form no longer holds a record key.
        gs_ClearForm()
        pclsMXBRLLinkageNotes.gf_ClearForm(Me)
        pclsMXBRLLinkageNotes.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTemplate, cboXBRLSet, cboNature, dgvItem, cboValueType, dgvCategory)
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' The form is marked clean last, because the fills above set the dirty flag.
        mblnDirty = clsData.Modified.No
    End Sub

    Public Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        With dgvSummary
            ' An empty summary grid leaves the current record unchanged.
            If .dgvData.RowCount <= 0 Then Exit Sub

            iCurRow = .dgvData.CurrentRow.Index
            ' This key is the one later passed to save and delete.
            sFinCode = .dgvData.CurrentRow.Cells("Fin_XBRL_LinkageCode").Value

            bIsLoadForm = True
            RetrieveFormData()
            bIsLoadForm = False
            tabInfomation.SelectTab("tabpDetails")
            ' The delete prompt receives this as a Modified value. A delete sets it back to 0.
            iDeleteDirty = 1
            mblnDirty = clsData.Modified.No
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLLinkageCOA
            ' Rights are checked first, then confirmation, then the delete. A refusal at any step
            ' leaves the form as it was.
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteInfo(CType(iDeleteDirty, clsData.Modified)) = Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(sFinCode, "0", True, True, Me.Name) Then
                        ' The form resets only after a successful delete, under bIsLoadForm like
                        ' Add.
                        bIsLoadForm = True
                        gs_ClearForm()
                        pclsMXBRLLinkageCOA.gf_ClearForm(Me)
                        pclsMXBRLLinkageNotes.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTemplate, cboXBRLSet, cboNature, dgvItem, cboValueType, dgvCategory)
                        bIsLoadForm = False
                        mblnDirty = clsData.Modified.No
                        iDeleteDirty = 0
                        txtCode.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' The flag is cleared before Close, so closing does not report unsaved changes. A failed
        ' save leaves the form open with its edits.
        If ls_ValidateNSave() Then
            mblnDirty = clsData.Modified.No
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        If ls_ValidateNSave() Then
            ' After a successful save the form is rebuilt for a new record, the same way Add
            ' rebuilds it.
            bIsLoadForm = True
            pclsMXBRLLinkageNotes.gf_ClearForm(Me)
            gs_ClearForm()
            pclsMXBRLLinkageNotes.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTemplate, cboXBRLSet, cboNature, dgvItem, cboValueType, dgvCategory)
            bIsLoadForm = False
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Rights, validation and save shared by Save & Close and Save & New.
    ''' </summary>
    Private Function ls_ValidateNSave() As Boolean
        With pclsMXBRLLinkageNotes
            ' Validation runs only after the rights check, and the save only after validation, so
            ' each failure returns False without saving.
            If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, Me.txtCode, Me.txtDesc, sFinCode, Me.cboObreRixSource, Me.tabXBRL, Me.cboTemplate, Me.cboXBRLSet, Me.cboNotesMainCategory, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLWorksheet, Me.cboXBRLCategory, Me.cboNTFSMainTransaction, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLSection, Me.cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem) Then
                    ' The save's own result becomes the return value, so callers act only on a
                    ' stored record.
                    Return .gf_SaveRecord(sFinCode, Me.txtCode, Me.txtDesc, Me.cboObreRixSource, Me.cboTemplate, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLCategory, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLItem, Me.cboNature, chkNotDefaultValueType, Me.cboValueType, Me.dgvCategory, dgvItem, Me.Name)
                End If
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' iClickTime is 1 only while this handler runs, so tabpDetails_Leave neither prompts nor clears.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' The flag is raised around the prompt and reset on every path.
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' A Yes answer saves through Save & Close, so a failed save keeps the form open.
        If dlgClose = Windows.Forms.DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        ' Only No clears the flag. Any other answer leaves it as it was.
        If dlgClose = Windows.Forms.DialogResult.No Then mblnDirty = clsData.Modified.No
        iClickTime = 0
    End Sub

#End Region

#Region " Clear "

    Private Sub gs_ClearForm()
        ' The key is blanked before the detail is cleared, leaving no record selected.
        sFinCode = ""

        ' The override is reset first, so the value type is disabled before the detail is cleared.
        gs_ClearValueType()
        gs_ClearForm_Detail()
    End Sub

    ''' <summary>
    ''' The source selection is kept. Everything below it is reset, and the tabs go back to
    ''' TabLinkage hidden.
    ''' </summary>
    Private Sub gs_ClearForm_Detail()
        ' Each chain clears itself from the top down, so every dependent below is blanked and
        ' disabled.
        gs_ClearSection()
        gs_ClearWorksheet()
        gs_ClearNTFSMainCat()
        gs_ClearNTFSMainTranx()

        ' Blanking the template can raise its TextChanged, which clears the notes chains again and
        ' marks the form dirty.
        cboTemplate.Text = ""
        cboValueType.Text = ""

        ' The linkage tab is selected before the tabs are hidden, so it is the one shown when a
        ' source is chosen.
        tabXBRL.SelectTab("TabLinkage")
        tabXBRL.Visible = False
    End Sub

    Private Sub gs_ClearNTFSMainCat()
        ' The control is disabled before its text is blanked, and the sub category goes with it.
        cboNotesMainCategory.Enabled = False
        cboNotesMainCategory.Text = ""

        gs_ClearNTFSSubCat()
    End Sub

    Private Sub gs_ClearNTFSSubCat()
        ' The sub category is the last level of this chain.
        cboNTFSSubCategory.Enabled = False
        cboNTFSSubCategory.Text = ""
    End Sub

    Private Sub gs_ClearNTFSMainTranx()
        ' Clearing the main transaction always takes From and To with it.
        cboNTFSMainTransaction.Enabled = False
        cboNTFSMainTransaction.Text = ""

        gs_ClearNTFSSubTranx()
    End Sub

    Private Sub gs_ClearNTFSSubTranx()
        ' From and To are cleared as a pair, matching how they are enabled.
        cboNTFSSubTransFrom.Enabled = False
        cboNTFSSubTransFrom.Text = ""

        cboNTFSSubTransTo.Enabled = False
        cboNTFSSubTransTo.Text = ""
    End Sub

    Private Sub gs_ClearWorksheet()
        ' The worksheet clear always takes the category and the column element text with it.
        cboXBRLWorksheet.Enabled = False
        cboXBRLWorksheet.Text = ""

        gs_ClearCategory()
    End Sub

    Private Sub gs_ClearCategory()
        ' The category clear also blanks the column element text.
        cboXBRLCategory.Enabled = False
        cboXBRLCategory.Text = ""

        gs_ClearColElementData()
    End Sub

    Private Sub gs_ClearColElementData()
        ' This text is filled only by the category lookup, so it is blanked whenever the category
        ' changes.
        txtColElementText.Text = ""
    End Sub

    Private Sub gs_ClearSection()
        ' The section clear always takes the item and the element fields with it.
        cboXBRLSection.Enabled = False
        cboXBRLSection.Text = ""

        gs_ClearItem()
    End Sub

    Private Sub gs_ClearItem()
        ' The item clear also blanks the element ID and text.
        cboXBRLItem.Enabled = False
        cboXBRLItem.Text = ""

        gs_ClearElementData()
    End Sub

    Private Sub gs_ClearElementData()
        ' The element fields are filled only from the item lookup.
        txtElementID.Text = ""
        txtElementText.Text = ""
    End Sub

    ''' <summary>
    ''' Unchecking the override disables the value type and clears its text.
    ''' </summary>
    Private Sub gs_ClearValueType()
        ' The override is unchecked before the value type is disabled, so the default value type
        ' applies again on the next item choice.
        chkNotDefaultValueType.Checked = False
        cboValueType.Enabled = False
        cboValueType.Text = ""
    End Sub

#End Region

End Class
