' Runs a step-by-step wizard that imports a chart of accounts from an Excel workbook for a chosen
' group and entity, collects mapping formulas, maps the accounts, and then writes the mapping
' result and exchange rates back. Each step is a group box. WizardInvisible hides all of them and
' each button handler then shows one page, docked to fill. The form passes its controls to
' pclsWProcessCOA, pclsMappingFormula, pclsWProcessOBTB and pclsError, and the Boolean they return
' decides which page comes next. The steps run in a fixed order (import, formula save and mapping,
' update), and gf_DropFullTextIndex is called whenever the form closes.
Imports System
Imports System.Data.SqlClient
Imports FMergeBusiness.clsWProcessCOA
Imports FMergeBusiness.clsWProcessOBTB
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsFmergeSystem
Imports DrateTix.FMerge_DataGridViewEntry
Imports System.Threading
Imports FMergeBusiness
Imports MelbeTor
Partial Public Class W_ProcessCOA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The PL currency boxes are filled from the same entity as the main currency boxes when
    ''' cboEntity is validated, and txtPLCurRate is later passed to gf_UpdateMapResult.
    ''' </summary>
    Friend WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label

#Region "Form and Control Event"

    ''' <summary>
    ''' This runs on every close, including Cancel and closes before any import, so
    ''' gf_DropFullTextIndex is called whether or not gf_CreateFullTextIndex ran in this session;
    ''' the sleep then blocks the UI thread for half a second.
    ''' </summary>
    Private Sub W_ProcessCOA_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        pclsWProcessCOA.gf_DropFullTextIndex()
        Thread.Sleep(500)
    End Sub

    ''' <summary>
    ''' Defaults the workbook path and dialog folder to the application folder, loads the group and
    ''' entity lookups, and leaves the intro page as the only visible step.
    ''' </summary>
    Private Sub W_ProcessTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCOALocation.Text = Application.StartupPath
        OpenFileDialog.InitialDirectory = Application.StartupPath
        ' The filter has two entries and FilterIndex is one-based, so index 1 makes the .xls entry
        ' the default choice.
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True
        pclsWProcessCOA.gf_IntializeForm(cboGroup, cboEntity)

        WizardInvisible()
        With grpIntro
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With
    End Sub


    ''' <summary>
    ''' Both lookups share one column layout through cboEntityDataBinding once their grid has
    ''' finished binding.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        cboEntityDataBinding(cboGroup)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' The named columns must exist in the lookup grid; a missing name gives Nothing from the
    ''' Columns indexer, and setting a property on it throws.
    ''' </summary>
    Private Sub cboEntityDataBinding(ByRef cboLookUp As DrateTix.FMerge_LookUp)
        With cboLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The same entity feeds two calls, one filling the main rate, code and description boxes and
    ''' one filling the PL boxes, so both sets follow whichever entity was left in the box.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc)
        gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc)
    End Sub

    Private Sub rbtnEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnEntity.CheckedChanged
        SelectEntitySetting()
    End Sub

    ''' <summary>
    ''' Only an OK result replaces the path, so cancelling the dialog keeps the previous text, which
    ''' is the application folder until a file is picked.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCOALocation.Text = OpenFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' One handler serves five buttons and picks its step from the sender's Name, so each case
    ''' string must match a control Name exactly.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnNextImport.Click, btnFormulaMap.Click, btnNextImportStep1.Click, btnFinished.Click

        ' sender is typed Object, so .name is resolved late at run time; a button whose Name
        ' matches no case does nothing.
        Select Case sender.name
            Case "btnNext"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnNextImport"
                ' The form stays disabled through validation and import to block further clicks,
                ' and every exit path below sets Enabled back to True.
                Me.Enabled = False
                '1. Validate the COA location correct or not?
                If pclsWProcessCOA.gf_Validate(ErrorProvider, cboEntity, cboGroup, txtCOALocation, "ImportTB", dgvMapFormula, txtCurRate) = False Then
                    Me.Enabled = True
                    Exit Sub
                End If

                '2.  To check excel file is exists
                If gf_DetermineIfFileExists(txtCOALocation.Text, ErrorProvider, btnBrowse, "") = False Then
                    Me.Enabled = True
                    Exit Sub
                End If

                '3. Check if the current entity COA structure is identical to the entity above him, if yes, cannot modify?
                If pclsWProcessCOA.gf_COAExits(cboGroup, cboEntity) = False Then
                    Me.Enabled = True
                    Exit Sub
                End If
                ' Both this and the later three-second sleep run on the UI thread while the form
                ' is disabled, so the window does not respond during the wait.
                System.Threading.Thread.Sleep(2000)
                '1. Import Trial Balance into datawarehouse after the CFS, Contingent Liability, Commitment(off balance sheet) and Segement Information
                If pclsWProcessCOA.gf_TBExits(cboGroup, cboEntity, "MSGBOX") Then
                    WizardInvisible()
                    ' The progress page is shown before the import so that ProgressBarCOA, which
                    ' is passed to gf_ImportChartOfAccount, is the visible control while it runs.
                    With grpProgress
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With

                    ' If gf_CreateFullTextIndex fails, the import is skipped and the user returns
                    ' to the import page with the form enabled.
                    If Not pclsWProcessCOA.gf_CreateFullTextIndex() Then
                        Me.Enabled = True
                        WizardInvisible()
                        With grpImportTB
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                        Exit Sub
                    End If
                    System.Threading.Thread.Sleep(3000)
                    ' On success the formula grid is initialised with the group and entity codes
                    ' and the formula page follows; on failure the import page is shown again.
                    If pclsWProcessCOA.gf_ImportChartOfAccount(txtCOALocation, cboGroup, cboEntity, ProgressBarCOA, False) Then
                        '2. Formula Map Initialize
                        pclsMappingFormula.gf_ChartofAccountFormulaInitialize(dgvMapFormula, IsDBStrNull(cboGroup.Text("Fin_Entity_Main_Code")), IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code")))
                        Me.Enabled = True
                        WizardInvisible()
                        With grpMapFormula
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                    Else
                        Me.Enabled = True
                        WizardInvisible()
                        With grpImportTB
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                    End If
                Else
                    Me.Enabled = True
                    WizardInvisible()
                    With grpImportTB
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If

            ' Three calls must all return True in order (validation in "Formula" mode, saving the
            ' formula grid, then mapping) before the step-one page appears; once mapping has
            ' started, a False result leaves the mapping progress page on screen because nothing
            ' switches pages again.
            Case "btnFormulaMap"

                '1. Formula Validation
                If pclsWProcessCOA.gf_Validate(ErrorProvider, cboEntity, cboGroup, txtCOALocation, "Formula", dgvMapFormula, txtCurRate) = True Then
                    If pclsMappingFormula.gf_ChartOfAccountFormulaInsert(dgvMapFormula, IsDBStrNull(cboGroup.Text("Fin_Entity_Main_Code")), IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))) = True Then
                        '2. Map the chart of account
                        WizardInvisible()
                        With grbMapProgress
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With

                        If pclsWProcessCOA.gf_ChartOfAccountMapping(dgvMapResult, cboGroup, cboEntity, chkShowAll, rbtnHigh, rbtnMedium, rbtnLow, ProgressBarCOAMap) = True Then


                            WizardInvisible()
                            With grpImportStep1
                                .Visible = True
                                .Dock = DockStyle.Fill
                                .BackColor = Color.Transparent
                            End With
                        End If
                    End If
                End If

            ' The update page is shown before validation in "COAMap" mode; a failed validation
            ' goes back to the step-one page, while a failed update leaves the update page shown.
            Case "btnNextImportStep1"

                WizardInvisible()
                With grpUpdateCOA
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

                If pclsWProcessCOA.gf_Validate(ErrorProvider, cboEntity, cboGroup, txtCOALocation, "COAMap", dgvMapResult, txtCurRate) = True Then
                    '3. Update the chart of account and exchange rate
                    If pclsWProcessCOA.gf_UpdateMapResult(dgvMapResult, cboGroup, cboEntity, txtCurRate, txtPLCurRate, ProgressBarCOAUpdate, "") = True Then
                        WizardInvisible()
                        With grpFinished
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                    End If

                Else
                    WizardInvisible()
                    With grpImportStep1
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If

            ' Closing here also raises FormClosed, so the full-text index drop runs after a
            ' finished wizard as well.
            Case "btnFinished"
                Me.Close()


        End Select
    End Sub

    ''' <summary>
    ''' Cancel closes the form; the two back buttons only switch the visible page and leave
    ''' untouched any data written by earlier steps.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnImportBack.Click, btnCOAMapBack.Click
        Select Case sender.name
            Case "btnCancel"
                Me.Close()
            Case "btnImportBack"
                WizardInvisible()
                With grpIntro
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnCOAMapBack"
                WizardInvisible()
                With grpMapFormula
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
        End Select
    End Sub
    ''' <summary>
    ''' All eight step pages are hidden here before a caller shows one; a new page must be added to
    ''' this list or it would stay visible under the next one.
    ''' </summary>
    Private Sub WizardInvisible()
        Me.grpIntro.Visible = False
        Me.grpImportTB.Visible = False
        Me.grpProgress.Visible = False
        Me.grpMapFormula.Visible = False
        Me.grpImportStep1.Visible = False
        Me.grpFinished.Visible = False
        Me.grpUpdateCOA.Visible = False
        Me.grbMapProgress.Visible = False

    End Sub

    Private Sub SelectEntitySetting()
    End Sub

    ''' <summary>
    ''' Column 0 is never editable: editing is cancelled when nothing is selected or the first
    ''' selected cell is in column 0; otherwise the lookup for that column is set up with the group
    ''' and entity codes, e.g. editing column 2 prepares column 2's lookup.
    ''' </summary>
    Private Sub dgvMapFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapFormula.CellBeginEdit
        If dgvMapFormula.SelectedCells.Count > 0 Then
            If dgvMapFormula.SelectedCells(0).ColumnIndex > 0 Then
                pclsMappingFormula.gf_DatagridLookupColumn(dgvMapFormula, dgvMapFormula.SelectedCells(0).ColumnIndex, IsDBStrNull(cboGroup.Text("Fin_Entity_Main_Code")), IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code")))
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The row is taken from e, not from the selected cell. Cells 0, 2 and 4 that read as empty are
    ''' set to an empty string before the code lookup runs.
    ''' </summary>
    Private Sub dgvMapFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapFormula.CellEndEdit
        ' With no selected cell, nothing runs, not even the code lookup; only the first selected
        ' cell's error text is cleared, while the row and column for gf_GetCode_MappingFormula
        ' come from e.
        If dgvMapFormula.SelectedCells.Count > 0 Then
            dgvMapFormula.SelectedCells(0).ErrorText = ""
            If IsDBStrNull(dgvMapFormula.Rows(e.RowIndex).Cells(0).Value) = "" Then
                dgvMapFormula.Rows(e.RowIndex).Cells(0).Value = ""
            End If
            If IsDBStrNull(dgvMapFormula.Rows(e.RowIndex).Cells(2).Value) = "" Then
                dgvMapFormula.Rows(e.RowIndex).Cells(2).Value = ""
            End If
            If IsDBStrNull(dgvMapFormula.Rows(e.RowIndex).Cells(4).Value) = "" Then
                dgvMapFormula.Rows(e.RowIndex).Cells(4).Value = ""
            End If
            pclsMappingFormula.gf_GetCode_MappingFormula(dgvMapFormula, e.RowIndex, e.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell reruns the end-edit steps, so empties are normalised and the code resolved
    ''' even without an edit; after an edit the lookup can run twice for the same cell.
    ''' </summary>
    Private Sub dgvMapFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapFormula.CellLeave
        dgvMapFormula_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' The lookup column is prepared from the first selected cell, using the group code plus that
    ''' row's cells 5 and 2, so the row's own values are used here rather than cboEntity.
    ''' </summary>
    Private Sub dgvMapResult_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapResult.CellBeginEdit
        pclsWProcessCOA.gf_MapResultDatagridLookupColumn(dgvMapResult, dgvMapResult.SelectedCells(0).ColumnIndex, IsDBStrNull(cboGroup.Text("Fin_Entity_Main_Code")), IsDBStrNull(dgvMapResult.Rows(dgvMapResult.SelectedCells(0).RowIndex).Cells(5).Value), IsDBStrNull(dgvMapResult.Rows(dgvMapResult.SelectedCells(0).RowIndex).Cells(2).Value))
    End Sub

    ''' <summary>
    ''' Same pattern as the formula grid: leaving a result cell reruns its end-edit handling.
    ''' </summary>
    Private Sub dgvMapResult_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapResult.CellLeave
        dgvMapResult_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Opens a detail window for columns 7, 8 or 9 of the current row, once the row passes three
    ''' guards: a current row exists, cell 4 has a Tag, and cell 3 has a value.
    ''' </summary>
    Private Sub dgvMapResult_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapResult.CellClick
        Dim strEntity As String
        Dim Coa As String
        Dim BizSeg As String
        Dim strErrMsg As String
        ' The group code wins whenever it is set, e.g. group "" and entity "E1" gives "E1", but
        ' group "G1" gives "G1" whatever the entity is.
        If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
            strEntity = cboEntity.Text("Fin_Entity_Main_Code")
        Else
            strEntity = cboGroup.Text("Fin_Entity_Main_Code")
        End If
        If dgvMapResult.RowCount <= 0 OrElse dgvMapResult.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Coa = dgvMapResult.CurrentRow().Cells(0).Value
        If IsDBStrNull(dgvMapResult.CurrentRow.Cells(4).Tag) = "" Then
            'Not allow to update if it is unclassified or unallocated
            Exit Sub
        End If
        ' The message is built once from cell 4's value and shared by all three column cases.
        strErrMsg = "You are not allowed to amend " & dgvMapResult.CurrentRow.Cells(4).Value & " because the program detected that " & vbCrLf & _
        "it is either unclassified or unallocated."

        BizSeg = dgvMapResult.CurrentRow.Cells(4).Tag
        If IsDBStrNull(dgvMapResult.CurrentRow.Cells(3).Value) = "" Then 'Not allow to update if not remarks
            Exit Sub
        End If
        ' Each column has its own category string and detail table, e.g. column 8 checks
        ' "CustomerLocation" and opens "Trx_COAMap_Details_Country_Customer"; details open only
        ' when the check returns False and VerifyLevelFourCOA returns True, and other columns do
        ' nothing.
        Select Case e.ColumnIndex
            Case 7
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("BusinessSegment", dgvMapResult.CurrentRow.Cells(3).Value) = False Then
                    If VerifyLevelFourCOA() = True Then
                        ShowCOAMapDetails("Trx_COAMap_Details_Industries", Coa, strEntity, BizSeg, cboEntity.Text.Trim(), dgvMapResult.CurrentRow.Cells(1).Value)
                    End If
                Else
                    pclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If

            Case 8
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerLocation", dgvMapResult.CurrentRow.Cells(3).Value) = False Then
                    If VerifyLevelFourCOA() = True Then
                        ShowCOAMapDetails("Trx_COAMap_Details_Country_Customer", Coa, strEntity, BizSeg, cboEntity.Text.Trim(), dgvMapResult.CurrentRow.Cells(1).Value)
                    End If
                Else
                    pclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If

            Case 9
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerAssets", dgvMapResult.CurrentRow.Cells(3).Value) = False Then
                    If VerifyLevelFourCOA() = True Then
                        ShowCOAMapDetails("Trx_COAMap_Details_Country_Assets", Coa, strEntity, BizSeg, cboEntity.Text.Trim(), dgvMapResult.CurrentRow.Cells(1).Value)
                    End If
                Else
                    pclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only cell 0 is normalised to an empty string here, and gf_GetCode_AccountMapping receives
    ''' just the column index, not e's row.
    ''' </summary>
    Private Sub dgvMapResult_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapResult.CellEndEdit
        If dgvMapResult.SelectedCells.Count > 0 Then
            If IsDBStrNull(dgvMapResult.Rows(e.RowIndex).Cells(0).Value) = "" Then
                dgvMapResult.Rows(e.RowIndex).Cells(0).Value = ""
            End If
            pclsWProcessCOA.gf_GetCode_AccountMapping(dgvMapResult, e.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' The grid is hidden while gf_InitializeMapResult reloads it with the current chkShowAll
    ''' state, then shown again.
    ''' </summary>
    Private Sub chkShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.Click
        dgvMapResult.Visible = False
        pclsWProcessCOA.gf_InitializeMapResult(dgvMapResult, cboGroup, cboEntity, chkShowAll)
        dgvMapResult.Visible = True
    End Sub

#End Region


    ''' <summary>
    ''' Starts as True and returns False only when cell 4's value on the current row is empty, after
    ''' passing "NoLevelFourCOA" to gf_ErrorHandler; the caller has already checked that cell's Tag,
    ''' so this checks the separate Value.
    ''' </summary>
    Private Function VerifyLevelFourCOA() As Boolean
        VerifyLevelFourCOA = True
        Dim strCOA As String = IsDBStrNull(dgvMapResult.CurrentRow.Cells(4).Value)
        If strCOA = "" Then
            pclsError.gf_ErrorHandler("NoLevelFourCOA", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Return False
        End If
    End Function

End Class
