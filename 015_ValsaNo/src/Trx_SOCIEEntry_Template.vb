' A Windows Forms screen for maintaining SOCIE entry templates. Each template has a code, a
' description, a main and sub category, either a group or an entity, and four detail grids (OCI,
' SOCIE, prior-year adjustment and transfer). Loading, validation, saving, deleting and lookup
' lists are all delegated to pclsTrxSOCIEEntryTemplate and pclsTrxSOCIEEntry. Most handlers share
' three flags: bIsLoadForm is raised during programmatic fills, bCellIsChange carries a key-column
' change from CellValueChanged to the next CellEndEdit, and mblnDirty drives the save prompts.
' Double-clicking a row in the summary grid either loads that template or, in recurring mode,
' hides the form and hands the code back to the caller.
Imports FMergeBusiness
Imports DrateTix

Public Class Trx_SOCIEEntry_Template
    Inherits bsForm

#Region "Declaration"


#Region "ClassDeclaration"
    ''' <summary>
    ''' Template-level helper: form setup, clearing, validation, retrieve, save and delete all go
    ''' through this object.
    ''' </summary>
    Private pclsTrxSOCIEEntryTemplate As clsTrxSOCIEEntryTemplate = New clsTrxSOCIEEntryTemplate
    ''' <summary>
    ''' Entry-level helper: grid lookup columns, the subcategory list and the grid totals go through
    ''' this object.
    ''' </summary>
    Private pclsTrxSOCIEEntry As clsTrxSOCIEEntry = New clsTrxSOCIEEntry
    ''' <summary>
    ''' Unsaved-change state. Edit handlers set it to YesForm; load, save and clear paths set it to
    ''' NoForm. It is passed to gf_CloseForm and gf_NavigateRecord to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified
#End Region


#Region "Variable Declaration"
    Private ErrorProvider As ErrorProvider = New ErrorProvider
    ''' <summary>
    ''' Key of the template shown in the details tab, taken from the summary grid's
    ''' Fin_SOCIE_Template_Code column. An empty value means a new record; ClearForm empties it.
    ''' </summary>
    Private sFinTemplateCode As String
    ''' <summary>
    ''' Index of the shown record's row in the summary grid, used as the start point for the up and
    ''' down toolbar buttons.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Set to 1 once a record has been retrieved and back to 0 whenever the form is reset; passed
    ''' to gf_DeleteInfo before a delete.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 while the form is closing so that tabpDetails_Leave skips its save prompt. The
    ''' close button resets it to 0 after its prompt.
    ''' </summary>
    Private intClickTime As Integer
    ''' <summary>
    ''' When True the form acts as a picker: a double-click stores the chosen code in
    ''' sUseRecuringFinTemplateCode and hides the form instead of loading the record.
    ''' </summary>
    Public blnUseRecuring As Boolean = False
    ''' <summary>
    ''' Receives the picked code in recurring mode. ClearForm and FormClosed blank it; hiding the
    ''' form leaves it intact for the caller to read.
    ''' </summary>
    Public sUseRecuringFinTemplateCode As String
#End Region

#Region "Public Variable"
    ''' <summary>
    ''' True while the code fills or resets the form. Cell-change handlers then skip setting
    ''' bCellIsChange, and RowsRemoved handlers skip recomputing totals. It starts True so that
    ''' events raised before Load finishes are also ignored.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' One flag shared by all four grids. CellValueChanged raises it when a key column changes, and
    ''' the grid's next CellEndEdit consumes it to reset the dependent cells of that row.
    ''' </summary>
    Private bCellIsChange As Boolean = False
    Dim dsData As DataGridView = New DataGridView
    ''' <summary>
    ''' Filter text last read from the summary grid's label, reapplied when the user returns to the
    ''' summary tab.
    ''' </summary>
    Private lFilter As String
    Private dtTable As DataTable
#End Region

#End Region

#Region "Private Event"

    ''' <summary>
    ''' Leaves intClickTime at 1 so a Leave event raised during teardown does not prompt. It also
    ''' drops any picked code, so a caller only gets a code when the form was hidden rather than
    ''' closed.
    ''' </summary>
    Private Sub Trx_SOCIEEntry_Template_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        intClickTime = 1
        sUseRecuringFinTemplateCode = ""
    End Sub

    ''' <summary>
    ''' Builds the form with bIsLoadForm raised. Max lengths are set, lists and grids are
    ''' initialised and the grids are cleared. All four grids then stay disabled until a group or
    ''' entity and both categories are chosen.
    ''' </summary>
    Private Sub Trx_SOCIEEntry_Template_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsTrxSOCIEEntryTemplate
            bIsLoadForm = True

            Call .gf_SetMaxlength(Me, "Trx_SOCIE_Template_Main", Nothing)
            Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

        End With
        Call ClearForm()
        cboSubCat.Enabled = False
        txtCode.Focus()
        dgvOCITranx.Enabled = False
        dgvSOCIETranx.Enabled = False
        dgvPYAdj.Enabled = False
        dgvTransfer.Enabled = False
        ' Control setup above fires the text-changed handlers, which mark the form dirty;
        ' resetting to NoForm means simply opening the form is not treated as an unsaved change.
        mblnDirty = clsData.Modified.NoForm
        bIsLoadForm = False
    End Sub

    Private Sub Trx_SOCIEEntry_Template_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The view permission check runs once the form is displayed; a group without "SOCIETrans"
        ' view rights gets the form closed immediately.
        If gf_ValidateAllowViewForm("SOCIETrans", UserGroupId) = False Then
            Me.Close()
        End If
    End Sub

#Region "cboGroup"
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' Hides the key column of the group lookup and labels the description column.
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Group and entity are mutually exclusive, and the grids are enabled only while one of them is
    ''' set. The order matters. Blanking cboEntity first runs cboEntity_TextChanged, whose empty
    ''' branch re-enables cboGroup and disables the grids. The If block below then disables the
    ''' entity and re-enables the grids. Example: typing "G" gives entity "" and disabled, with the
    ''' grids enabled.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' A string compared with "" by > is true for any non-empty text, including spaces; the
        ' trimmed test below decides the enabling.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
            dgvOCITranx.Enabled = False
            dgvSOCIETranx.Enabled = False
            dgvPYAdj.Enabled = False
            dgvTransfer.Enabled = False
        Else
            cboEntity.Enabled = False
            dgvOCITranx.Enabled = True
            dgvSOCIETranx.Enabled = True
            dgvPYAdj.Enabled = True
            dgvTransfer.Enabled = True
        End If
        mblnDirty = clsData.Modified.YesForm
    End Sub
#End Region

#Region "cboEntity"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Same column setup as the group lookup, labelled for entities.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Mirror of cboGroup_TextChanged. Clearing the group first lets its handler run, and this
    ''' handler's own enabling then wins because it runs last.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            dgvOCITranx.Enabled = False
            dgvSOCIETranx.Enabled = False
            dgvPYAdj.Enabled = False
            dgvTransfer.Enabled = False
        Else
            cboGroup.Enabled = False
            dgvOCITranx.Enabled = True
            dgvSOCIETranx.Enabled = True
            dgvPYAdj.Enabled = True
            dgvTransfer.Enabled = True
        End If
        mblnDirty = clsData.Modified.YesForm
    End Sub
#End Region

#Region "CboMain"
    Private Sub cboMainCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCat.DataCompleteBinding
        ' Hides internal code, row number and category-type columns so the lookup shows only code
        ' and description.
        With cboMainCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SOCIE_MainCategoryCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Fin_SOCIE_CategoryType").Visible = False
            .Columns("Code").HeaderText = "Main Category Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "Main Category"
            .Columns("Description").Width = 150

        End With
    End Sub

    ''' <summary>
    ''' A new main category invalidates the subcategory, so the subcategory is blanked before
    ''' gf_SubCat reloads its list for cboMainCat. That blank fires cboSubCat_TextChanged, which
    ''' disables the grids until a subcategory is picked again.
    ''' </summary>
    Private Sub cboMainCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCat.TextChanged
        cboSubCat.Text = ""
        pclsTrxSOCIEEntry.gf_SubCat(cboMainCat, cboSubCat)
        If cboMainCat.Text.Trim = "" Then
            cboSubCat.Enabled = False
        Else
            cboSubCat.Enabled = True
        End If
        mblnDirty = clsData.Modified.YesForm
    End Sub
#End Region

#Region "CboSub"
    Private Sub cboSubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCat.DataCompleteBinding
        ' Hides the subcategory key column in the lookup.
        With cboSubCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SOCIE_SubCategoryCode").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboSubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubCat.TextChanged
        ' The grids open only when both categories have text. Like the group and entity handlers,
        ' this sets the same Enabled flags, so the handler that ran last decides the grids' state.
        If cboSubCat.Text.Trim <> "" And cboMainCat.Text.Trim <> "" Then
            dgvOCITranx.Enabled = True
            dgvSOCIETranx.Enabled = True
            dgvPYAdj.Enabled = True
            dgvTransfer.Enabled = True
        Else
            dgvOCITranx.Enabled = False
            dgvSOCIETranx.Enabled = False
            dgvPYAdj.Enabled = False
            dgvTransfer.Enabled = False
        End If
        mblnDirty = clsData.Modified.YesForm
    End Sub
#End Region

#Region "DataGridView"
#Region "OCITranx"
    Private Sub dgvOCITranx_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOCITranx.CellBeginEdit
        ' Passes the column being edited and the row's OCIMain cell Tag to
        ' gf_OCITranxDatagridLookupColumn before editing begins. The edit is cancelled when no
        ' cell is selected.
        If dgvOCITranx.SelectedCells.Count > 0 Then
            With pclsTrxSOCIEEntry
                .gf_OCITranxDatagridLookupColumn(dgvOCITranx, e.ColumnIndex, dgvOCITranx.Rows(e.RowIndex).Cells("OCIMain").Tag)
            End With
        Else
            e.Cancel = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Keeps each OCI row consistent, with column 0 as the main item, column 1 as the sub item and
    ''' column 2 as the amount. A changed main blanks the sub, which is editable only when the main
    ''' has a value, and locks Amount at 0. A changed sub unlocks Amount at 0. Example: main changed
    ''' from A to B gives a white, empty sub and a beige Amount of "0". The total is recomputed
    ''' after every call.
    ''' </summary>
    Private Sub dgvOCITranx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellEndEdit
        With dgvOCITranx
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 0 Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("OCISub").Value = ""
                        .Rows(e.RowIndex).Cells("OCISub").Tag = ""
                        If .Rows(e.RowIndex).Cells("OCIMain").Value <> "" Then
                            .Rows(e.RowIndex).Cells("OCISub").ReadOnly = False
                            .Rows(e.RowIndex).Cells("OCISub").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("OCISub").ReadOnly = True
                            .Rows(e.RowIndex).Cells("OCISub").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        ' Clearing the flag here means the cascade runs once per change, even
                        ' though CellLeave and CellEndEdit both route through this method.
                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 1 Then
                    If bCellIsChange = True Then

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White

                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 2 Then
                    ' The amount typed is passed through clsExtended.IsDBNumberNull and then
                    ' FormatNumber, and the result is written back, so the stored text is the
                    ' formatted value used by the totals.
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                End If
                ' Recomputed on every end-edit or leave, including when nothing changed.
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvOCITranx, "Amount", txtOCITranxTotal)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell also runs the end-edit logic, so moving away without committing an edit still
    ''' refreshes the dependent cells and the total.
    ''' </summary>
    Private Sub dgvOCITranx_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellLeave
        dgvOCITranx_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvOCITranx_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellValueChanged
        ' The column is read from the first selected cell rather than from e. During fills
        ' (bIsLoadForm True) the flag is not raised, so loaded sub items and amounts are not wiped
        ' by the cascade.
        With dgvOCITranx
            If bIsLoadForm = False Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    bCellIsChange = True
                End If
            End If
        End With
        ' Marked dirty even during fills; RetrieveFormData and the reset paths set NoForm again
        ' once they finish.
        mblnDirty = clsData.Modified.YesForm
    End Sub

    Private Sub dgvOCITranx_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvOCITranx.RowsRemoved
        ' Deleting a row changes the total, so it is recomputed. This is skipped while clearing or
        ' loading, and any exception raised here is discarded.
        Try
            If bIsLoadForm = False Then
                mblnDirty = clsData.Modified.YesForm
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvOCITranx, "Amount", txtOCITranxTotal)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "SOCIETranx"
    Private Sub dgvSOCIETranx_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSOCIETranx.CellBeginEdit
        ' Passes the row's Type and SOCIEMain cell Tags to gf_SOCIETranxDatagridLookupColumn along
        ' with the column index.
        If dgvSOCIETranx.SelectedCells.Count > 0 Then
            With pclsTrxSOCIEEntry
                .gf_SOCIETranxDatagridLookupColumn(dgvSOCIETranx, e.ColumnIndex, dgvSOCIETranx.Rows(e.RowIndex).Cells("Type").Tag, dgvSOCIETranx.Rows(e.RowIndex).Cells("SOCIEMain").Tag)
            End With
        Else
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Four-level cascade for SOCIE rows: Type (0), SOCIEMain (1), SOCIESub (2) and Amount (3).
    ''' Changing a level blanks every level below it and locks Amount at 0. The next level opens
    ''' only when the changed one has a value. Example: a new Type gives SOCIEMain blank and open,
    ''' and SOCIESub and Amount blank or 0 and locked. A new sub then opens Amount at "0".
    ''' </summary>
    Private Sub dgvSOCIETranx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSOCIETranx.CellEndEdit
        With dgvSOCIETranx
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 0 Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("SOCIEMain").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIEMain").Tag = ""
                        If .Rows(e.RowIndex).Cells("Type").Value <> "" Then
                            .Rows(e.RowIndex).Cells("SOCIEMain").ReadOnly = False
                            .Rows(e.RowIndex).Cells("SOCIEMain").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("SOCIEMain").ReadOnly = True
                            .Rows(e.RowIndex).Cells("SOCIEMain").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").Tag = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                        .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 1 Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIEMain").Value <> "" Then
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = False
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        bCellIsChange = False
                    End If
                End If
                ' A changed sub item is the last key level, so only here does Amount become
                ' editable, starting at 0.
                If e.ColumnIndex = 2 Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White

                        bCellIsChange = False
                    End If
                End If
                ' Column 3 is the amount column itself; its value is reformatted before the total
                ' is taken.
                If e.ColumnIndex = 3 Then
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                End If
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvSOCIETranx, "Amount", txtSOCIETranxTotal)
            End If
        End With
    End Sub

    Private Sub dgvSOCIETranx_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSOCIETranx.CellLeave
        dgvSOCIETranx_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvSOCIETranx_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSOCIETranx.CellValueChanged
        With dgvSOCIETranx
            If bIsLoadForm = False Then
                ' Three key columns here (Type, main, sub), one more than the other grids, so
                ' column 2 also raises the flag.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Or .SelectedCells(0).ColumnIndex = 2 Then
                    bCellIsChange = True
                End If
            End If
        End With
        mblnDirty = clsData.Modified.YesForm
    End Sub

    Private Sub dgvSOCIETranx_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvSOCIETranx.RowsRemoved
        ' Recomputes the SOCIE total after a row delete, outside fills; exceptions are discarded.
        Try
            If bIsLoadForm = False Then
                mblnDirty = clsData.Modified.YesForm
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvSOCIETranx, "Amount", txtSOCIETranxTotal)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "dgvPYAdj"
    Private Sub dgvPYAdj_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvPYAdj.CellBeginEdit
        ' Passes the row's SOCIEMain Tag to gf_PYAdjDatagridLookupColumn for the column being
        ' edited.
        If dgvPYAdj.SelectedCells.Count > 0 Then
            With pclsTrxSOCIEEntry
                .gf_PYAdjDatagridLookupColumn(dgvPYAdj, e.ColumnIndex, dgvPYAdj.Rows(e.RowIndex).Cells("SOCIEMain").Tag)
            End With
        Else
            e.Cancel = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Prior-year adjustment rows: SOCIEMain (0), SOCIESub (1), Amount (2), plus IncludeBF and
    ''' BFAmount. A changed main blanks the sub, locks Amount at 0, unticks and locks IncludeBF and
    ''' zeroes BFAmount. A changed sub unlocks Amount and IncludeBF and zeroes BFAmount.
    ''' </summary>
    Private Sub dgvPYAdj_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPYAdj.CellEndEdit
        With dgvPYAdj
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 0 Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIEMain").Value <> "" Then
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = False
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige
                        End If
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        .Rows(e.RowIndex).Cells("IncludeBF").Value = False
                        .Rows(e.RowIndex).Cells("IncludeBF").ReadOnly = True
                        .Rows(e.RowIndex).Cells("BFAmount").Value = "0"
                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 1 Then
                    If bCellIsChange = True Then

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White
                        .Rows(e.RowIndex).Cells("IncludeBF").ReadOnly = False
                        .Rows(e.RowIndex).Cells("BFAmount").Value = "0"
                        bCellIsChange = False

                    End If
                End If
                If e.ColumnIndex = 2 Then
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                End If
                ' BFAmount mirrors Amount with the sign flipped when IncludeBF is ticked;
                ' otherwise it is "0". Example: Amount 1,500 with IncludeBF ticked gives BFAmount
                ' FormatNumber(-1500); unticked gives "0". Edits to column 2 or 3 both trigger the
                ' recalculation.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    If .Rows(e.RowIndex).Cells("IncludeBF").Value = True Then
                        .Rows(e.RowIndex).Cells("BFAmount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * -1)
                    Else
                        .Rows(e.RowIndex).Cells("BFAmount").Value = "0"
                    End If
                End If
                ' Two independent totals: the sum of Amount and the sum of BFAmount, each shown in
                ' its own text box.
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
            End If
        End With
    End Sub
    Private Sub dgvPYAdj_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPYAdj.CellLeave
        dgvPYAdj_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvPYAdj_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPYAdj.CellValueChanged
        With dgvPYAdj
            If bIsLoadForm = False Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    bCellIsChange = True
                End If
            End If
        End With
        mblnDirty = clsData.Modified.YesForm
    End Sub
    Private Sub dgvPYAdj_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvPYAdj.RowsRemoved
        ' Recomputes both prior-year totals after a row delete, outside fills; exceptions are
        ' discarded.
        Try
            If bIsLoadForm = False Then
                mblnDirty = clsData.Modified.YesForm
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "dgvTransfer"
    Private Sub dgvTransfer_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTransfer.CellBeginEdit
        With dgvTransfer
            If .SelectedCells.Count > 0 Then
                ' Passes the row's SOCIEMain Tag to gf_TransferDatagridLookupColumn for the column
                ' being edited.
                pclsTrxSOCIEEntry.gf_TransferDatagridLookupColumn(dgvTransfer, e.ColumnIndex, .Rows(e.RowIndex).Cells("SOCIEMain").Tag)
            Else
                e.Cancel = True
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Transfer rows: SOCIEMain (0), SOCIESub (1), DrCOA, CrCOA and Amount (4). A changed main
    ''' blanks the sub, which is editable only if the main has a value, and blanks and locks both
    ''' accounts and Amount. A changed sub blanks both accounts, and they and Amount become editable
    ''' together only when the sub has a value.
    ''' </summary>
    Private Sub dgvTransfer_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransfer.CellEndEdit
        With dgvTransfer
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 0 Then
                    If bCellIsChange = True Then

                        .Rows(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIEMain").Value <> "" Then
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = False
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("DrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("DrCOA").Tag = ""
                        .Rows(e.RowIndex).Cells("DrCOA").ReadOnly = True
                        .Rows(e.RowIndex).Cells("DrCOA").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("CrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("CrCOA").Tag = ""
                        .Rows(e.RowIndex).Cells("CrCOA").ReadOnly = True
                        .Rows(e.RowIndex).Cells("CrCOA").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 1 Then
                    If bCellIsChange = True Then

                        .Rows(e.RowIndex).Cells("DrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("DrCOA").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIESub").Value <> "" Then
                            .Rows(e.RowIndex).Cells("DrCOA").ReadOnly = False
                            .Rows(e.RowIndex).Cells("DrCOA").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("DrCOA").ReadOnly = True
                            .Rows(e.RowIndex).Cells("DrCOA").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("CrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("CrCOA").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIESub").Value <> "" Then
                            .Rows(e.RowIndex).Cells("CrCOA").ReadOnly = False
                            .Rows(e.RowIndex).Cells("CrCOA").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("CrCOA").ReadOnly = True
                            .Rows(e.RowIndex).Cells("CrCOA").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        If .Rows(e.RowIndex).Cells("SOCIESub").Value <> "" Then
                            .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                            .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        End If
                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 4 Then
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                End If
                ' Transfers use gs_Compute_Net, which also receives the header subcategory combo,
                ' instead of the simple column sum used by the other grids.
                pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransfer, cboSubCat, "Amount")
            End If
        End With
    End Sub
    Private Sub dgvTransfer_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransfer.CellLeave
        dgvTransfer_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvTransfer_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransfer.CellValueChanged
        With dgvTransfer
            If bIsLoadForm = False Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    bCellIsChange = True
                End If
            End If
        End With
        mblnDirty = clsData.Modified.YesForm
    End Sub
    Private Sub dgvTransfer_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTransfer.RowsRemoved
        ' Recomputes the transfer net after a row delete, outside fills; exceptions are discarded.
        Try
            If bIsLoadForm = False Then
                mblnDirty = clsData.Modified.YesForm
                pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransfer, cboSubCat, "Amount")
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region


#Region "dgvSummary"
    ''' <summary>
    ''' Starts a new template. The key, the delete flag and the picked code are blanked. The form is
    ''' reset with bIsLoadForm raised so cell events do not cascade, and the details tab opens. The
    ''' form ends as YesForm, so leaving an untouched new form still prompts.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        sFinTemplateCode = ""
        iDeleteDirty = 0
        sUseRecuringFinTemplateCode = ""
        bIsLoadForm = True

        With pclsTrxSOCIEEntryTemplate
            Call .gf_ClearForm(Me)
            Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)
        End With

        tabInfomation.SelectTab("tabpDetails")
        Call ClearForm()
        bIsLoadForm = False
        txtCode.Focus()
        mblnDirty = clsData.Modified.YesForm
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' ClearForm blanks sUseRecuringFinTemplateCode, so in recurring mode the code must be
        ' assigned after this call.
        Call ClearForm()

        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        ' Row index and filter are remembered for up/down navigation and for re-filtering when the
        ' summary tab is shown again.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text
        sFinTemplateCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_SOCIE_Template_Code").Value
        ' In picker mode the form is only hidden, so the caller can still read
        ' sUseRecuringFinTemplateCode; FormClosed would have blanked it.
        If blnUseRecuring = True Then
            sUseRecuringFinTemplateCode = sFinTemplateCode
            Me.Hide()
            Exit Sub
        Else
            If RetrieveFormData() = True Then
                tabInfomation.SelectTab("tabpDetails")
            Else
                Exit Sub
            End If
        End If
    End Sub

#End Region

#Region "toolbar"
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Returning to it discards the detail form without a prompt
        ' and reapplies the saved filter. Either "" or the ".........." label text means no
        ' filter.
        If tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True

            tabSOCIE.SelectedIndex = 0
            iDeleteDirty = 0
            With pclsTrxSOCIEEntryTemplate
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

            End With
            Call ClearForm()
            bIsLoadForm = False
            mblnDirty = clsData.Modified.NoForm
            If lFilter = "" Or lFilter = ".........." Then Exit Sub
            dtTable = dgvSummary.dgvData.DataSource
            Dim intI As Integer
            ' Tries the filter on each column from index 1 to Count-2; the first and last columns
            ' are never tested. For string columns the filter is "<column> Like '%text%'", with '
            ' doubled and [, * and % bracketed for DataView LIKE. Example: "ab'c" on column
            ' Description gives "Description Like '%ab''c%'". The first column with MaxLength > 0
            ' whose view has rows keeps the filter and ends the loop.
            For intI = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(intI).DataType.Equals(GetType(String)) Then
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(intI).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                If dtTable.Columns(intI).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
            Next
            ' When no column matched, the loop leaves intI at Count-1, so the filter is removed
            ' and all rows show.
            If intI > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
        Else
            ' Switching to the details tab takes the current filter text and starts the form
            ' clean.
            mblnDirty = clsData.Modified.NoForm
            txtCode.Focus()
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Always clears error marks and returns the inner tabs to the first page. The save prompt
        ' follows only when the form is not closing and the main tab strip has focus, which means
        ' the user clicked another top tab.
        ErrorProvider.Clear()
        tabSOCIE.SelectedIndex = 0
        If intClickTime = 1 Then Exit Sub
        If tabInfomation.Focused = False Then Exit Sub
        With pclsTrxSOCIEEntryTemplate
            ' Yes saves through Save and New. Any other answer throws away the edits and resets
            ' the form.
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsLoadForm = True

                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

                Call ClearForm()
                iDeleteDirty = 0
                bIsLoadForm = False
                mblnDirty = clsData.Modified.NoForm
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxSOCIEEntryTemplate
            ' gf_DeleteInfo receives iDeleteDirty, which is 1 only after a record was retrieved.
            ' The permission check passes False here and True on the save paths. After a
            ' successful delete the form is reset exactly as after Save and New.
            If gf_DeleteInfo(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("SOCIETrans", False) = False Then Exit Sub
                If .gf_Validate(sFinTemplateCode) = False Then Exit Sub
                If .gf_DeleteRecord(sFinTemplateCode, True, Me.Name) = True Then
                    bIsLoadForm = True
                    Call .gf_ClearForm(Me)
                    Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

                    Call ClearForm()
                    tabInfomation.SelectTab("tabpDetails")
                    txtCode.Focus()
                    bIsLoadForm = False
                    iDeleteDirty = 0
                    mblnDirty = clsData.Modified.NoForm
                End If

            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxSOCIEEntryTemplate
            ' The save chain used by every save path. First the permission check, then the header
            ' check (code, description, key), then the detail check (categories, grids, group or
            ' entity), then the save. Any failing step stops the chain with the form unchanged.
            If .gf_ValidateUserSecurities("SOCIETrans", True) = False Then Exit Sub
            If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinTemplateCode) = True Then
                If .gf_Validate(ErrorProvider, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, tabSOCIE, cboGroup, cboEntity, dgvTransfer, sFinTemplateCode) = True Then
                    If .gf_SaveRecord(sFinTemplateCode, txtCode, txtDescription, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer, Me.Name) = True Then
                        ' The data is stored before closing, so the state is set to clean first.
                        mblnDirty = clsData.Modified.NoForm
                        Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same save chain as Save and Close. On success the form is reset for a fresh entry and stays
    ''' open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsTrxSOCIEEntryTemplate
            If .gf_ValidateUserSecurities("SOCIETrans", True) = False Then Exit Sub
            If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinTemplateCode) = True Then
                If .gf_Validate(ErrorProvider, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, tabSOCIE, cboGroup, cboEntity, dgvTransfer, sFinTemplateCode) = True Then
                    If .gf_SaveRecord(sFinTemplateCode, txtCode, txtDescription, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer, Me.Name) = True Then
                        bIsLoadForm = True
                        Call .gf_ClearForm(Me)
                        Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

                        tabInfomation.SelectTab("tabpDetails")
                        Call ClearForm()
                        txtCode.Focus()
                        bIsLoadForm = False
                        mblnDirty = clsData.Modified.NoForm
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' intClickTime stays 1 while the prompt and any save run, so the Leave event of the
        ' details tab raised during closing does not prompt a second time. Yes saves and closes,
        ' No marks the form clean, and any other answer leaves the edits as they are.
        intClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = Windows.Forms.DialogResult.No Then mblnDirty = clsData.Modified.NoForm
        intClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxSOCIEEntryTemplate
            ' When gf_NavigateRecord answers Yes, the record is saved through the usual chain and
            ' the form reset before moving, and a failed check cancels the move. Any other answer
            ' moves at once without saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("SOCIETrans", True) = False Then Exit Sub
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinTemplateCode) = True Then
                    If .gf_Validate(ErrorProvider, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, tabSOCIE, cboGroup, cboEntity, dgvTransfer, sFinTemplateCode) = True Then
                        If .gf_SaveRecord(sFinTemplateCode, txtCode, txtDescription, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer, Me.Name) = True Then
                            bIsLoadForm = True
                            Call .gf_ClearForm(Me)
                            Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

                            tabInfomation.SelectTab("tabpDetails")
                            Call ClearForm()

                            bIsLoadForm = False
                            NavigateUp()
                        End If
                    End If
                End If

            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxSOCIEEntryTemplate
            ' Downward counterpart of the up button, with the same save-before-move rule.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("SOCIETrans", True) = False Then Exit Sub
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinTemplateCode) = True Then
                    If .gf_Validate(ErrorProvider, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, tabSOCIE, cboGroup, cboEntity, dgvTransfer, sFinTemplateCode) = True Then
                        If .gf_SaveRecord(sFinTemplateCode, txtCode, txtDescription, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer, Me.Name) = True Then
                            bIsLoadForm = True
                            Call .gf_ClearForm(Me)
                            Call .gf_IntializeForm(dgvSummary, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer)

                            Call ClearForm()
                            tabInfomation.SelectTab("tabpDetails")
                            bIsLoadForm = False
                            NavigateDown()
                        End If
                    End If
                End If

            Else
                NavigateDown()
            End If
        End With
    End Sub
#End Region

#End Region

#Region "Private Sub"
    ''' <summary>
    ''' Resets only the four grids, the template key and the picked code, then shows the first inner
    ''' tab. Header text boxes and combos are not touched here.
    ''' </summary>
    Private Sub ClearForm()
        sFinTemplateCode = ""
        sUseRecuringFinTemplateCode = ""
        If dgvOCITranx.Rows.Count > 0 Then
            dgvOCITranx.Rows.Clear()
            dgvOCITranx.Refresh()
        End If
        If dgvSOCIETranx.Rows.Count > 0 Then
            dgvSOCIETranx.Rows.Clear()
            dgvSOCIETranx.Refresh()
        End If
        If dgvPYAdj.Rows.Count > 0 Then
            dgvPYAdj.Rows.Clear()
            dgvPYAdj.Refresh()
        End If
        If dgvTransfer.Rows.Count > 0 Then
            dgvTransfer.Rows.Clear()
            dgvTransfer.Refresh()
        End If
        tabSOCIE.SelectTab("tabpOCITranx")
    End Sub

    Private Sub NavigateUp()
        Try
            ' Does nothing at the first row. The old key is kept so a failed retrieval restores
            ' it; iCurRow and the dirty state change only after a successful load. Example:
            ' iCurRow 3 loads row 2's code and, on success, sets iCurRow to 2.
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinTemplateCode
                sFinTemplateCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SOCIE_Template_Code").Value
                sUseRecuringFinTemplateCode = ""
                If RetrieveFormData() = False Then
                    sFinTemplateCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.NoForm
                iCurRow = iCurRow - 1
                tabSOCIE.SelectTab("tabpOCITranx")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' The upper bound is the summary grid's last row index. Like NavigateUp, iCurRow
            ' advances only after the next row's record loads.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                Dim sPrevCode As String = sFinTemplateCode
                sFinTemplateCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SOCIE_Template_Code").Value
                sUseRecuringFinTemplateCode = ""
                If RetrieveFormData() = False Then
                    sFinTemplateCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.NoForm
                iCurRow = iCurRow + 1
                tabSOCIE.SelectTab("tabpOCITranx")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the whole form for sFinTemplateCode through gf_RetrieveRecord with bIsLoadForm raised,
    ''' so the cell-change handlers do not cascade-clear loaded values. Success sets iDeleteDirty to
    ''' 1, marks the form clean and shows the details tab. Every path, including an exception,
    ''' lowers bIsLoadForm and reports False on failure.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            bIsLoadForm = True
            With pclsTrxSOCIEEntryTemplate
                If .gf_RetrieveRecord(sFinTemplateCode, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, txtCode, txtDescription, cboGroup, _
                                  cboEntity, dgvTransfer) = True Then
                    txtCode.Focus()
                    iDeleteDirty = 1
                    mblnDirty = clsData.Modified.NoForm
                    tabInfomation.SelectTab("tabpDetails")
                    bIsLoadForm = False
                    Return True
                Else
                    bIsLoadForm = False
                    Return False
                End If
            End With
        Catch ex As Exception
            bIsLoadForm = False
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Any edit to the code or description marks the form dirty and removes validation marks left
    ''' by a failed save.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = clsData.Modified.YesForm
        ErrorProvider.Clear()
    End Sub
#End Region

End Class
