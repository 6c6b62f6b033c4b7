' Drives a cascade of lookup combos that link an ObreRix source and a SOCIE transaction type to
' XBRL sets, sections, items, worksheets and categories. Load clears the form, passes the summary,
' item and category grids and several combos to pclsMXBRLLinkageSOCIE for setup, and then checks
' view rights. Each combo's TextChanged handler marks the form dirty, clears every level below it
' through the gs_Clear chain, and, when the combo holds text, loads the next level or the linked
' element data through pclsMXBRLLinkageCOA, pclsMXBRLLinkageNotes or pclsMXBRLLinkageSOCIE. The
' DataCompleteBinding handlers hide internal columns in the lookup grids and set captions and
' widths. sSOCIETranxType is shared state: it is set from the transaction type and read when the
' transaction lookups are filled and laid out.
Partial Public Class M_XBRL_Linkage_SOCIE
    Inherits bsForm

    Public WithEvents lblTranxType As System.Windows.Forms.Label

    Private Sub M_XBRL_Linkage_SOCIE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form is cleared before the lookups are initialised, so every dependent combo
            ' starts blank and disabled, and the XBRL tab starts hidden.
            gs_ClearForm()

            pclsMXBRLLinkageSOCIE.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)

            ' The clears and initialisation above can raise the TextChanged handlers, and each of
            ' those sets mblnDirty to Yes, so the flag is reset only after they have run.
            mblnDirty = clsData.Modified.No
            bIsLoadForm = False

            ' If the user's group may not view the XBRLSetup form, the form closes right after
            ' loading.
            If clsData.gf_ValidateAllowViewForm("XBRLSetup", clsData.UserGroupId, False) = False Then
                Me.Close()
            End If
        Catch ex As Exception
            ' Any failure during setup is reported and the form is closed, so a half-initialised
            ' form is never left open.
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the four parameter lookups, so sender is the lookup window that raised
    ''' the event rather than the combo itself. All four grids share the ParameterID and Description
    ''' columns.
    ''' </summary>
    Private Sub cboParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles _
                cboObreRixSource.DataCompleteBinding, cboValueType.DataCompleteBinding, cboNature.DataCompleteBinding, cboTransType.DataCompleteBinding
        Dim frmLookUp As DrateTix.FMerge_LookUpDGV = sender
        Dim dgv As DataGridView = frmLookUp.dgvLookUp

        dgv.Columns("ParameterID").Visible = False

        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub

    Private Sub cboObreRixSource_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboObreRixSource.TextChanged
        ' Changing the source invalidates everything chosen under it, so the whole detail area is
        ' reset. That reset also hides the tab.
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        gs_ClearForm_Detail()

        cboValueType.Text = ""

        ' With no source, the method stops here and the tab stays hidden. With a source, the set
        ' is blanked and the tab is shown.
        If cboObreRixSource.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLSet.Text = ""

        tabXBRL.Visible = True
    End Sub

    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        ' Hides the key and RowNo columns so that only the code and description are shown in the
        ' set lookup.
        Dim dgv As DataGridView = cboXBRLSet.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_XBRL_Set_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "XBRL Set Code"
        dgv.Columns("Code").Width = 140

        dgv.Columns("Description").HeaderText = "XBRL Set"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboXBRLSet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSet.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' Clearing the section and worksheet also clears the item, category and element text
        ' beneath them through the gs_Clear chain.
        gs_ClearSection()

        gs_ClearWorksheet()

        ' bIsLoadForm is set to True while the two grids are reinitialised. A TextChanged raised
        ' during those calls therefore skips this block instead of recursing, and the flag is
        ' restored afterwards.
        If bIsLoadForm = False Then
            bIsLoadForm = True
            pclsMXBRLLinkageCOA.gf_initializeEntities(dgvItem)
            pclsMXBRLLinkageNotes.gf_initializedgvCol(dgvCategory)
            bIsLoadForm = False
        End If


        ' The grids are reset even when the set is blanked. The section and worksheet lookups are
        ' enabled and filled only when a set is chosen.
        If cboXBRLSet.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLSection.Enabled = True
        ' Both lookups are filtered by the chosen set and the source, so the set must be non-blank
        ' at this point.
        pclsMXBRLLinkageCOA.gf_IntializeSection(cboXBRLSection, cboXBRLSet, cboObreRixSource)

        cboXBRLWorksheet.Enabled = True
        pclsMXBRLLinkageNotes.gf_IntializeWorksheet(cboXBRLWorksheet, cboXBRLSet, cboObreRixSource)
    End Sub

    Private Sub cboXBRLWorksheet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLWorksheet.DataCompleteBinding
        ' The worksheet lookup also carries the main category key, which is hidden together with
        ' the set key and RowNo.
        Dim dgv As DataGridView = cboXBRLWorksheet.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_XBRL_MainCat_Code").Visible = False
        dgv.Columns("Fin_XBRL_Set_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "XBRL Worksheet Code"
        dgv.Columns("Code").Width = 140

        dgv.Columns("Description").HeaderText = "XBRL Worksheet"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboXBRLWorksheet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLWorksheet.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' Any change of worksheet drops the chosen category and its column element text before the
        ' new category list is loaded.
        gs_ClearCategory()

        If cboXBRLWorksheet.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLCategory.Enabled = True
        ' Categories are filtered by the worksheet only, not by the set or the source.
        pclsMXBRLLinkageNotes.gf_IntializeCategory(cboXBRLCategory, cboXBRLWorksheet)
    End Sub

    Private Sub cboXBRLSection_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSection.DataCompleteBinding
        ' The same layout as the set lookup, with the section key also hidden.
        Dim dgv As DataGridView = cboXBRLSection.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_XBRL_Section_Code").Visible = False
        dgv.Columns("Fin_XBRL_Set_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "XBRL Section Code"
        dgv.Columns("Code").Width = 140

        dgv.Columns("Description").HeaderText = "XBRL Section"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboXBRLSection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSection.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' Clearing the item also clears the element data through gs_ClearItem.
        gs_ClearItem()

        If cboXBRLSection.Text.Trim = "" Then
            Exit Sub
        End If

        cboXBRLItem.Enabled = True
        pclsMXBRLLinkageCOA.gf_IntializeItem(cboXBRLItem, cboXBRLSection)
    End Sub

    Private Sub cboXBRLCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLCategory.DataCompleteBinding
        ' The category lookup hides its subcategory key and RowNo.
        Dim dgv As DataGridView = cboXBRLCategory.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_XBRL_SubCat_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "XBRL Category Code"
        dgv.Columns("Code").Width = 140

        dgv.Columns("Description").HeaderText = "XBRL Category"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboXBRLCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLCategory.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' The column element text always belongs to the current category, so it is cleared first
        ' and is reloaded only for a non-blank category.
        gs_ClearColElementData()

        If cboXBRLCategory.Text.Trim = "" Then Exit Sub

        pclsMXBRLLinkageNotes.gf_RetrieveColElementRecord(cboXBRLCategory, txtColElementText)

    End Sub

    Private Sub cboXBRLItem_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLItem.DataCompleteBinding
        ' The item lookup hides its item key and RowNo.
        Dim dgv As DataGridView = cboXBRLItem.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_XBRL_Item_Code").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "XBRL Item Code"
        dgv.Columns("Code").Width = 140

        dgv.Columns("Description").HeaderText = "XBRL Item"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboXBRLItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLItem.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        gs_ClearElementData()


        ' A chosen item fills the element ID and text boxes. Unless chkNotDefaultValueType is
        ' ticked, it also replaces the value type with the item's default.
        If cboXBRLItem.Text.Trim <> "" Then

            pclsMXBRLLinkageCOA.gf_RetrieveElementRecord(cboXBRLItem, txtElementID, txtElementText)

            If chkNotDefaultValueType.Checked = False Then
                pclsMXBRLLinkageCOA.gf_IntializeValueTypeDefault(cboValueType, cboXBRLItem)
            End If

        Else
            ' With the check box ticked, a value type chosen by the user survives a change of
            ' item. Otherwise it is cleared along with the item.
            If chkNotDefaultValueType.Checked = False Then
                gs_ClearValueType()
            End If
        End If

    End Sub

    Private Sub cboTransType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTransType.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' A new transaction type resets both the main category branch and the main transaction
        ' branch.
        gs_ClearSOCIEMainCat()
        gs_ClearSOCIEMainTranx()

        If cboTransType.Text.Trim <> "" Then
            ' sSOCIETranxType must be set before the main transaction lookup is filled. Its
            ' DataCompleteBinding handler reads this value to choose which column set to hide.
            sSOCIETranxType = cboTransType.Text("ParameterID")
            pclsMXBRLLinkageSOCIE.gf_IntializeSOCIEOCIMainTranx(sSOCIETranxType, cboSOCIEMainTransaction)
            ' For the types 178 and 219, this handler does not enable or blank the main
            ' transaction. For any other type, it is blanked and enabled, and its sub transactions
            ' are cleared.
            If sSOCIETranxType <> "178" And sSOCIETranxType <> "219" Then
                cboSOCIEMainTransaction.Text = ""
                cboSOCIEMainTransaction.Enabled = True
                gs_ClearSOCIESubTranx()
            End If
        Else
            ' A blank type also clears the shared value, so the transaction lookups fall back to
            ' the layout used for types other than 335.
            sSOCIETranxType = ""
        End If
    End Sub

    Private Sub cboSOCIEMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSOCIEMainCategory.DataCompleteBinding
        ' The main category lookup hides its category key and RowNo.
        Dim dgv As DataGridView = cboSOCIEMainCategory.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_SOCIE_MainCategoryCode").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "Main Category Code"
        dgv.Columns("Code").Width = 140

        dgv.Columns("Description").HeaderText = "Main Category"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboSOCIEMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSOCIEMainCategory.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' Only the subcategory depends on the main category. The transaction combos are left
        ' untouched.
        gs_ClearSOCIESubCat()

        If cboSOCIEMainCategory.Text.Trim = "" Then
            Exit Sub
        End If

        cboSOCIESubCategory.Enabled = True
        pclsMXBRLLinkageSOCIE.gf_IntializeSOCIESubCat(cboSOCIESubCategory, cboSOCIEMainCategory)
    End Sub

    Private Sub cboSOCIESubCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSOCIESubCategory.DataCompleteBinding
        ' Unlike the other lookups, the subcategory lookup keeps generic captions and uses a
        ' narrower code column of 120.
        Dim dgv As DataGridView = cboSOCIESubCategory.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_SOCIE_SubCategoryCode").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Code").HeaderText = "Code"
        dgv.Columns("Code").Width = 120

        dgv.Columns("Description").HeaderText = "Description"
        dgv.Columns("Description").Width = 150

        dgv = Nothing
    End Sub

    Private Sub cboSOCIEMainTransaction_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSOCIEMainTransaction.DataCompleteBinding
        Dim dgv As DataGridView = cboSOCIEMainTransaction.frmLookUpDGV.dgvLookUp

        ' Type 335 fills this lookup with another column set (Fin_OtherCategoryCode instead of the
        ' SOCIE transaction keys). Hiding a column that is missing from the grid would fail, so
        ' the layout branches on the shared type.
        If sSOCIETranxType <> "335" Then
            dgv.Columns("Fin_SOCIE_Tranx_Main_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("Fin_SOCIE_TranxType_Code").Visible = False

            dgv.Columns("Code").HeaderText = "Main Transaction Code"
            dgv.Columns("Code").Width = 140

            dgv.Columns("Description").HeaderText = "Main Transaction"
            dgv.Columns("Description").Width = 150
        Else
            dgv.Columns("Fin_OtherCategoryCode").Visible = False
            dgv.Columns("RowNo").Visible = False

            dgv.Columns("Code").HeaderText = "OCI Main Transaction Code"
            dgv.Columns("Code").Width = 140

            dgv.Columns("Description").HeaderText = "OCI Main Transaction"
            dgv.Columns("Description").Width = 150

        End If

        dgv = Nothing
    End Sub

    Private Sub cboSOCIEMainTransaction_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSOCIEMainTransaction.TextChanged
        mblnDirty = clsData.Modified.Yes

        objErrorProvider.Clear()

        ' The From and To sub transactions always depend on the main transaction, so both are
        ' cleared first and are enabled and refilled together.
        gs_ClearSOCIESubTranx()

        If cboSOCIEMainTransaction.Text.Trim <> "" Then
            cboSOCIESubTransFrom.Enabled = True
            cboSOCIESubTransTo.Enabled = True
            pclsMXBRLLinkageSOCIE.gf_IntializeSOCIESubTranx(sSOCIETranxType, cboSOCIESubTransFrom, cboSOCIESubTransTo, cboSOCIEMainTransaction)
        End If
    End Sub

    Private Sub cboSOCIESubTranx_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSOCIESubTransTo.DataCompleteBinding, cboSOCIESubTransFrom.DataCompleteBinding
        ' Shared by the From and To lookups. As in the parameter handler, sender is the lookup
        ' window.
        Dim frmLookUp As DrateTix.FMerge_LookUpDGV = sender
        Dim dgv As DataGridView = frmLookUp.dgvLookUp

        ' The key column to hide follows the same type 335 split as the main transaction lookup.
        If sSOCIETranxType <> "335" Then
            dgv.Columns("Fin_SOCIE_Tranx_Sub_Code").Visible = False
        Else
            dgv.Columns("Fin_OtherSubCategoryCode").Visible = False
        End If

        dgv.Columns("RowNo").Visible = False

        dgv.Columns("Description").HeaderText = "Description"

        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub


#Region "System Function"

    ''' <summary>
    ''' Full reset: forgets sFinCode, clears the value type and then clears the whole detail area.
    ''' </summary>
    Private Sub gs_ClearForm()

        'Clear Variable
        sFinCode = ""

        'Form
        gs_ClearValueType()
        gs_ClearForm_Detail()
    End Sub

    ''' <summary>
    ''' Clears the XBRL branches and the SOCIE branches, then blanks the transaction type and the
    ''' shared sSOCIETranxType so that both stay in step.
    ''' </summary>
    Private Sub gs_ClearForm_Detail()
        'Form
        gs_ClearSection()
        gs_ClearWorksheet()
        gs_ClearSOCIEMainCat()
        gs_ClearSOCIEMainTranx()

        cboTransType.Text = ""
        sSOCIETranxType = ""

        cboValueType.Text = ""

        ' The linkage tab is selected before the tab control is hidden, so the control opens on
        ' that tab the next time a source makes it visible.
        tabXBRL.SelectTab("TabLinkage")
        tabXBRL.Visible = False

    End Sub
    ''' <summary>
    ''' Unlike the other clear methods, this one leaves its combo enabled, because the main category
    ''' has no parent selection to wait for.
    ''' </summary>
    Private Sub gs_ClearSOCIEMainCat()

        cboSOCIEMainCategory.Enabled = True
        cboSOCIEMainCategory.Text = ""

        gs_ClearSOCIESubCat()

    End Sub
    ''' <summary>
    ''' Disabled until a main category is chosen.
    ''' </summary>
    Private Sub gs_ClearSOCIESubCat()

        cboSOCIESubCategory.Enabled = False
        cboSOCIESubCategory.Text = ""

    End Sub
    ''' <summary>
    ''' Disabled here. cboTransType_TextChanged enables it for transaction types other than 178 and
    ''' 219.
    ''' </summary>
    Private Sub gs_ClearSOCIEMainTranx()

        cboSOCIEMainTransaction.Enabled = False
        cboSOCIEMainTransaction.Text = ""

        gs_ClearSOCIESubTranx()

    End Sub
    ''' <summary>
    ''' The From and To combos are always cleared and disabled as a pair.
    ''' </summary>
    Private Sub gs_ClearSOCIESubTranx()

        cboSOCIESubTransFrom.Enabled = False
        cboSOCIESubTransFrom.Text = ""

        cboSOCIESubTransTo.Enabled = False
        cboSOCIESubTransTo.Text = ""

    End Sub
    ''' <summary>
    ''' Clears the worksheet and, through gs_ClearCategory, the category and column element text
    ''' under it.
    ''' </summary>
    Private Sub gs_ClearWorksheet()

        cboXBRLWorksheet.Enabled = False
        cboXBRLWorksheet.Text = ""

        gs_ClearCategory()
    End Sub
    ''' <summary>
    ''' Clearing the category also clears the column element text that belongs to it.
    ''' </summary>
    Private Sub gs_ClearCategory()

        cboXBRLCategory.Enabled = False
        cboXBRLCategory.Text = ""

        gs_ClearColElementData()

    End Sub
    ''' <summary>
    ''' Last step of the worksheet branch. It holds the text retrieved for the chosen category.
    ''' </summary>
    Private Sub gs_ClearColElementData()

        txtColElementText.Text = ""

    End Sub
    ''' <summary>
    ''' Clears the section and, through gs_ClearItem, the item and its element data.
    ''' </summary>
    Private Sub gs_ClearSection()

        cboXBRLSection.Enabled = False
        cboXBRLSection.Text = ""

        gs_ClearItem()

    End Sub
    ''' <summary>
    ''' Last combo of the section branch. Clearing it also clears the element data retrieved for the
    ''' item.
    ''' </summary>
    Private Sub gs_ClearItem()

        cboXBRLItem.Enabled = False
        cboXBRLItem.Text = ""

        gs_ClearElementData()

    End Sub

#End Region

End Class
