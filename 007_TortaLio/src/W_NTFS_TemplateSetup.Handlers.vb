' Drives a template-setup wizard by handing this form's grids, text boxes and DataTables to
' pclsWNTFSTemplateSetup. Load resets the fields and has the business class build the shared
' tables dtblRowOption, dtblSubCategory, dtblSubTranx, dtblNotesCell, dtblExtra and
' dtblExtraOther. Each page's ShowFromNext fills its grids from those tables. Each CloseFromNext
' sets the page's IsValidating from a business check, and a False result keeps the wizard on that
' page. The blnMustInitialize flags are passed along so the business class knows when a grid must
' be rebuilt, and most handlers discard any exception they catch.
Option Strict Off
Option Explicit On

Imports FMergeBusiness

''' <summary>
''' The screen's own start, wizard-page and grid handlers. The business work is done by
''' clsWNTFSTemplateSetup; these only hand it the controls and tables of this form.
''' </summary>
Partial Public Class W_NTFS_TemplateSetup
    Inherits System.Windows.Forms.Form

    Private Sub W_NTFS_TemplateSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' blnIsLoadForm stays True only while the tables and grids are rebuilt, and the
            ' Finally resets it even when a step throws.
            blnIsLoadForm = True
            ' Code text and Tag are both cleared so that a reload starts with no earlier template.
            txtReportCode.Text = "" : txtReportCode.Tag = ""
            txtReportName.Text = "" : txtHeader.Text = ""
            ' These fields carry the header and comments between pages, so clearing them keeps the
            ' previous template's text off the later pages.
            sHeader = "" : sCommentOne = "" : sCommentTwo = ""

            With pclsWNTFSTemplateSetup
                .gf_SetMaxlength(Me, "M_NotesV2_Setup_Main", Nothing)
                ' The tables are created before gf_IntializeForm, which is itself handed
                ' dtblRowOption.
                .gf_IntializeNTFSDataTable(dtblRowOption, dtblSubCategory, dtblSubTranx, dtblNotesCell)
                .gf_IntializeNTFSDetailForm(dtblExtra, dtblExtraOther)
                .gf_IntializeForm(dgListReport, dgFormula, dtblRowOption, dgvCategoryType, dgvSection, cboTransaction, cboCategory)
            End With

            ' All three flags are set True so the sub category, sub transaction and criteria grids
            ' are built from the fresh tables on the next visit to their pages.
            blnMustInitializeSubCat = True
            blnMustInitializeSubTranx = True
            blnMustInitializeCriteria = True
            gs_RptPreviewVisibe()
        Catch ex As Exception
        Finally
            blnIsLoadForm = False
        End Try
    End Sub

    Private Sub W_NTFS_TemplateSetup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' A user group that may not view the setup sees the screen closed straight away.
        If Not clsData.gf_ValidateAllowViewForm("NTFSSetup", clsData.UserGroupId, False) Then Me.Close()
    End Sub

    Private Sub WizardSelection_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardSelection.ShowFromNext
        ' Reuses the Load handler so the list shows the templates as they are now.
        W_NTFS_TemplateSetup_Load(Nothing, Nothing)
        ' Load clears and refills the list, so focus is set only after it returns.
        dgListReport.Focus()
    End Sub

    Private Sub WizardInformation_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInformation.ShowFromNext
        Try
            ' A template picked in process mode is loaded into the tables and grids of the next
            ' pages; a new one starts from the empty tables built on Load.
            If rbtnProcess.Checked AndAlso clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0 Then
                ' The template code is read from Tag, not from Text, and the retrievals below are
                ' keyed on it.
                Dim sFinNotesCode As String = CStr(txtReportCode.Tag)
                With pclsWNTFSTemplateSetup
                    ' The same table setup as Load runs again before the two retrievals fill the
                    ' tables.
                    .gf_IntializeNTFSDataTable(dtblRowOption, dtblSubCategory, dtblSubTranx, dtblNotesCell)
                    .gf_IntializeNTFSDetailForm(dtblExtra, dtblExtraOther)
                    ' The first overload fills the category grid and dtblSubCategory. The second
                    ' fills the section grid and the remaining tables for the same code.
                    .gf_RetrieveRecord(sFinNotesCode, dgvCategoryType, dtblSubCategory)
                    .gf_RetrieveRecord(sFinNotesCode, dgvSection, dtblSubTranx, dtblNotesCell, dtblRowOption, dtblExtra, dtblExtraOther)
                End With
                blnMustInitializeSubCat = True
                blnMustInitializeSubTranx = True
                blnMustInitializeCriteria = True
            End If
            ' The comment boxes are refilled from the fields on every visit. The fields take the
            ' boxes' text back only when the extra information page closes.
            txtCommentOne.Text = sCommentOne
            txtCommentTwo.Text = sCommentTwo
            ' These two calls run on every visit. The flags decide whether the grids are rebuilt,
            ' and Load or a retrieval sets them True.
            pclsWNTFSTemplateSetup.gf_IntializeSubCategory(dgvCategoryType, dgvSubCategory, dtblSubCategory, blnMustInitializeSubCat)
            pclsWNTFSTemplateSetup.gf_IntializeSubTranx(dgvSection, dgvSubTranx, dtblSubTranx, blnMustInitializeSubTranx)
        Catch ex As Exception
        Finally
            ' Focus is set in Finally, so it still moves after a failed retrieval.
            txtReportCode.Focus()
        End Try
    End Sub

    Private Sub WizardCriteria_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCriteria.ShowFromNext
        Try
            ' The grid is rebuilt only when the chosen sub categories or sub transactions no longer
            ' match the cells already set up.
            pclsWNTFSTemplateSetup.gf_InitializeCriteria(dtblNotesCell, dgvSubCategory, dgvSubTranx, dtblRowOption, _
                                                         dtblExtra, dtblExtraOther, dgFormula, blnMustInitializeCriteria, sHeader)
        Catch ex As Exception
        Finally
            dgFormula.Focus()
        End Try
    End Sub

    Private Sub WizardPreview_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPreview.ShowFromNext
        Try
            ' The Finally restores the default cursor even if the report refresh throws.
            Me.Cursor = Cursors.WaitCursor
            gs_RptPreviewVisibe()
            rptPreview.RefreshReport()
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub WizardSelection_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSelection.CloseFromNext
        ErrorProvider.Clear()
        ' IsValidating is set True first. Every mode except delete exits here with it still True.
        WizardSelection.IsValidating = True
        If Not rbtnDelete.Checked Then Exit Sub

        ' Delete mode stays on this page: every ticked template is removed once the user agrees,
        ' and the list is reloaded.
        Dim blnHasCheck As Boolean = False
        ' If the user answers No, blnHasCheck stays False, no error is shown, and IsValidating
        ' still ends False.
        If MsgBox(clsError.resourcesError.GetString("DeleteCommon"), vbYesNo + vbQuestion, "ObreRix") = vbYes Then
            For intRow As Integer = 0 To dgListReport.RowCount - 1
                ' Each ticked row is deleted as the loop reaches it, by its code and description
                ' together with this form's name.
                If dgListReport.Rows(intRow).Cells("Select").Value = True Then
                    blnHasCheck = True
                    pclsWNTFSTemplateSetup.gf_DeleteRecord(CStr(dgListReport.Rows(intRow).Cells("Fin_Notes_Code").Value), CStr(dgListReport.Rows(intRow).Cells("Notes_Main_Description").Value), Me.Name)
                End If
            Next
            ' With nothing ticked, the error is shown beside the delete option.
            If Not blnHasCheck Then ErrorProvider.SetError(rbtnDelete, clsError.resourcesError.GetString("InvalidDgvBlank"))
        End If
        WizardSelection.IsValidating = False
        ' The list is reloaded only when at least one row was ticked.
        If blnHasCheck Then W_NTFS_TemplateSetup_Load(Nothing, Nothing)
    End Sub

    Private Sub WizardInformation_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInformation.CloseFromNext
        ' Errors from the previous attempt are cleared before gf_Validate reports new ones through
        ' ErrorProvider.
        ErrorProvider.Clear()
        ' Template code and name must be unique within the group.
        WizardInformation.IsValidating = pclsWNTFSTemplateSetup.gf_Validate(dgListReport, txtReportCode, ErrorProvider, txtReportName)
    End Sub

    Private Sub WizardSubTranx_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubTranx.CloseFromNext
        ' Unticked sub categories or sub transactions that still have cells need the user's
        ' agreement before the grid drops them.
        WizardSubTranx.IsValidating = pclsWNTFSTemplateSetup.gf_Validate(ErrorProvider, dgvSubCategory, dgvSubTranx, dtblNotesCell)
    End Sub

    Private Sub WizardCriteria_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCriteria.CloseFromNext
        ' This overload checks the formula grid against the cell, extra and row-option tables, and
        ' its result decides whether the page can close.
        WizardCriteria.IsValidating = pclsWNTFSTemplateSetup.gf_Validate(dgFormula, dtblExtra, dtblExtraOther, dtblNotesCell, dtblRowOption)
    End Sub

    Private Sub WizardExtraInfor_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardExtraInfor.CloseFromNext
        WizardExtraInfor.IsValidating = True
        ' The boxes are copied into the fields before saving. gf_SaveRecord receives the fields,
        ' and the later pages read them.
        sHeader = IsDBStrNull(txtHeader.Text)
        sCommentOne = IsDBStrNull(txtCommentOne.Text)
        sCommentTwo = IsDBStrNull(txtCommentTwo.Text)
        ' Saving needs the setup's process right; without it the wizard stays on this page.
        If Not pclsWNTFSTemplateSetup.gf_ValidateBatchProcessUserSecurities() OrElse _
           Not pclsWNTFSTemplateSetup.gf_SaveRecord(txtReportCode, txtReportName, sHeader, sCommentOne, sCommentTwo, dtblSubCategory, dtblSubTranx, _
                                                    dtblNotesCell, dtblExtra, dtblExtraOther, dtblRowOption, Me.Name) Then
            ' OrElse means gf_SaveRecord is never called when the security check fails.
            WizardExtraInfor.IsValidating = False
        End If
    End Sub

    Private Sub dgFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgFormula.CellBeginEdit
        ' Editing is allowed only while a cell is selected. Otherwise the edit is cancelled.
        If dgFormula.SelectedCells.Count > 0 Then
            ' The cell gets the row-value drop-down, with the detail screen behind it.
            pclsWNTFSTemplateSetup.gf_DatagridLookupColumn(dgFormula, e.ColumnIndex, e.RowIndex, New M_NTFSTemplateSetupDetail, dtblExtra, dtblExtraOther, dtblNotesCell)
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub dgFormula_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellClick
        Try
            ' Clicks on the header row (index -1) or on any column other than Edit are ignored.
            If e.RowIndex < 0 OrElse e.ColumnIndex <> dgFormula.Columns("Edit").Index Then Exit Sub
            Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
            btnCell = CType(dgFormula.Item("Edit", e.RowIndex), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
            ' In rows 0 to 5 the button is disabled, so clicking it opens nothing.
            If btnCell.Enabled Then
                ' The row options are written straight into dtblRowOption.
                Dim frmRowOption As New M_NTFSTemplateSetupRowOption(e.RowIndex, CStr(dgFormula.Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value), dtblRowOption)
                ' The dialog is modal, and nothing in the grid is refreshed after it closes.
                frmRowOption.ShowDialog(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgFormula_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgFormula.RowsAdded
        Try
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(sender, DrateTix.FMerge_DataGridViewEntry)
            ' A grid with only one column is left as it is. Otherwise every row is renumbered, not
            ' just the added ones.
            If dg.ColumnCount = 1 Then Exit Sub

            For intI As Integer = 0 To dg.RowCount - 1
                ' Numbering starts at 1, so row index 0 shows 1 and index 6 shows 7.
                dg.Rows(intI).Cells("No").Value = intI + 1
                ' Only the sub transaction rows below the six heading rows have row options.
                Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
                btnCell = CType(dg.Item("Edit", intI), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                ' Index 5, the sixth row, is disabled and index 6 is enabled, so the first six
                ' rows never open row options.
                btnCell.Enabled = (intI > 5)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passing Nothing for e in the call below is fine because dgFormula_RowsAdded never reads e.
    ''' </summary>
    Private Sub dgFormula_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgFormula.RowsRemoved
        ' Renumbers every remaining row.
        Call dgFormula_RowsAdded(sender, Nothing)
    End Sub

    Private Sub dgvCategoryType_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategoryType.CellEndEdit
        ' Only edits to the Select column are acted on.
        If e.ColumnIndex <> dgvCategoryType.Columns("Select").Index Then Exit Sub
        ' The selection is validated against the lock checkbox first, and then the sub category
        ' grid is rebuilt from the result.
        pclsWNTFSTemplateSetup.gf_Validate_DGVCategory(ErrorProvider, dgvCategoryType, dgvSubCategory, e.RowIndex, dtblSubCategory, chkCategoryLockUnselect)
        pclsWNTFSTemplateSetup.gf_IntializeSubCategory(dgvCategoryType, dgvSubCategory, dtblSubCategory, blnMustInitializeSubCat)
    End Sub

    Private Sub dgvSubCategory_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubCategory.CellEndEdit
        If e.ColumnIndex <> dgvSubCategory.Columns("Select").Index Then Exit Sub
        ' Unlike a category change, a sub category change rebuilds no other grid.
        pclsWNTFSTemplateSetup.gf_Validate_DGVSubCategory(ErrorProvider, dgvSubCategory, e.RowIndex, dtblSubCategory, dtblNotesCell, chkSubCatLockUnselect)
    End Sub

    Private Sub dgvSection_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSection.CellEndEdit
        If e.ColumnIndex <> dgvSection.Columns("Select").Index Then Exit Sub
        ' This follows the category handler's order: validate the section choice, then rebuild the
        ' sub transaction grid.
        pclsWNTFSTemplateSetup.gf_Validate_DGVSection(ErrorProvider, dgvSection, dgvSubTranx, e.RowIndex, dtblSubTranx, chkSectionLockUnselect)
        pclsWNTFSTemplateSetup.gf_IntializeSubTranx(dgvSection, dgvSubTranx, dtblSubTranx, blnMustInitializeSubTranx)
    End Sub

    Private Sub dgvSubTranx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubTranx.CellEndEdit
        If e.ColumnIndex <> dgvSubTranx.Columns("Select").Index Then Exit Sub
        ' As with sub categories, only validation runs here, with dtblNotesCell and the lock
        ' checkbox.
        pclsWNTFSTemplateSetup.gf_Validate_DGVSubTranx(ErrorProvider, dgvSubTranx, e.RowIndex, dtblSubTranx, dtblNotesCell, chkSubTranxLockUnselect)
    End Sub

End Class
