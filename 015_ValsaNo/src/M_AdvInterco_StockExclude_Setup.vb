' Maintains intercompany stock-exclusion setup records on a form with a summary grid and a details
' tab. Each record is a header code and description plus one `dgCOAExclude` row per entity pair,
' which either excludes all codes or names one specific code. Rows come from two places:
' double-clicking a summary row loads them through `RetrieveFormData`, and `btnGenExclusion_Click`
' generates them from the ticked rows of `dgEntityExclude`. Saving passes three gates in order
' (user security, header fields, COA grid) before `gf_SaveRecord` runs. The handlers share
' `sInterCoCode`, `sInterCoCopyCode`, `iDeleteDirty` and `mblnDirty`, and each programmatic reset
' sets `bIsFormLoad` and then sets `mblnDirty` back to unmodified at the end.
Imports FMergeBusiness.clsData
Imports RalviRel
Imports DrateTix
Imports System.Data.DataTable
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

Public Class M_AdvInterco_StockExclude_Setup
    Inherits bsForm

    ''' <summary>
    ''' Business helper that sets up the grids and handles validation, retrieval, saving and
    ''' deletion for this form.
    ''' </summary>
    Private pclsMAdvIntercoStockExcludeSetup As New clsMAdvIntercoStockExcludeSetup
    ''' <summary>
    ''' Used here only to validate the two detail grids before saving or generating rows.
    ''' </summary>
    Private pclsTrxInterco As New FMergeBusiness.clsTrxInterco

    ''' <summary>
    ''' Consulted by gf_CloseForm when closing or leaving the details tab; text, grid and checkbox
    ''' changes set it to Modify, and every programmatic load or clear resets it afterwards.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Code of the record opened from the summary grid; passed to validation, save and delete, and
    ''' emptied by add, copy, delete and save-and-new.
    ''' </summary>
    Private sInterCoCode As String
    ''' <summary>
    ''' Source record remembered by Copy; after each save-and-new the form reloads it so further
    ''' copies can be entered, until add, delete or the summary tab clears it.
    ''' </summary>
    Private sInterCoCopyCode As String
    ''' <summary>
    ''' Passed to gf_DeleteInfo; set to 1 only when a record is opened by double-click, otherwise 0.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' True while the form fills or clears controls in code; btnGenExclusion_Click does nothing
    ''' while it is set, and it starts True so initial loading is ignored.
    ''' </summary>
    Private bIsFormLoad As Boolean = True

    Private objErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the close handler runs, so tabpDetails_Leave skips its own save prompt
    ''' during that time.
    ''' </summary>
    Private iClickTime As Integer

#Region " Control Event "

#Region " Form  Event "

    ''' <summary>
    ''' Grids are initialised before the view permission is checked, and the form closes itself when
    ''' viewing is not allowed.
    ''' </summary>
    Private Sub M_AdvInterco_StockExclude_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsMAdvIntercoStockExcludeSetup.gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)

            bIsFormLoad = False
            mblnDirty = Modified.UnModify

            If Not gf_ValidateAllowViewForm("AdvInterCoSetup", UserGroupId, False) Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " Toolbar Event "

    ''' <summary>
    ''' Deletes only after the security check and a Yes from the confirmation; once the record is
    ''' deleted, the grids are rebuilt, all record state is reset and the summary tab is shown.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMAdvIntercoStockExcludeSetup
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

                    If .gf_DeleteRecord(sInterCoCode, True, Me.Name) Then
                        bIsFormLoad = True
                        .gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)
                        ClearForm()

                        bIsFormLoad = False
                        sInterCoCode = ""
                        sInterCoCopyCode = ""
                        iDeleteDirty = 0
                        mblnDirty = Modified.UnModify
                        TabEntityCOASelection.SelectTab("TabEntityExclude")
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Shows a wait cursor and starts a background thread running BackgroundProcessBar, then saves
    ''' and closes only if security, header and COA grid validation all pass.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        'Validation
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim Cursortime As New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursortime.Priority = Threading.ThreadPriority.Highest
        Cursortime.IsBackground = True
        Cursortime.Start()


        With pclsMAdvIntercoStockExcludeSetup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, Me.txtCode, Me.txtIntercoDesc, sInterCoCode, Me.TabEntityCOASelection, Me.dgCOAExclude, Me.btnGenExclusion) Then
                    If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, Me.dgCOAExclude) Then
                        .gf_SaveRecord(sInterCoCode, Me.txtCode, Me.txtIntercoDesc, Me.dgCOAExclude, Me.Name)
                        mblnDirty = Modified.UnModify
                        Me.Close()
                    Else
                        ' On a COA grid error the COA tab is brought forward so the error icons
                        ' can be seen.
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If
                End If
            End If
        End With
        ' Runs whether or not the save happened; DoEvents lets the UI repaint around stopping the
        ' loading indicator.
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Uses the same three validation gates as save-and-close, but after saving it resets the form
    ''' for another entry instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        'Validation
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim Cursortime As New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursortime.Priority = Threading.ThreadPriority.Highest
        Cursortime.IsBackground = True
        Cursortime.Start()

        With pclsMAdvIntercoStockExcludeSetup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, Me.txtCode, Me.txtIntercoDesc, sInterCoCode, Me.TabEntityCOASelection, Me.dgCOAExclude, Me.btnGenExclusion) Then
                    If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, Me.dgCOAExclude) Then
                        .gf_SaveRecord(sInterCoCode, Me.txtCode, Me.txtIntercoDesc, dgCOAExclude, Me.Name)

                        ' The flag is held around the reset so the generate handler ignores the
                        ' grid events it raises.
                        bIsFormLoad = True

                        .gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)
                        ClearForm()
                        bIsFormLoad = False
                        sInterCoCode = ""
                        iDeleteDirty = 0

                        ' In copy mode the copy source is loaded again and only the description is
                        ' blanked, so each new entry starts from the source's header code and
                        ' rows.
                        If sInterCoCopyCode <> "" Then
                            RetrieveFormData(sInterCoCopyCode)

                            Me.txtIntercoDesc.Text = ""
                            iDeleteDirty = 0
                        End If

                        Me.txtIntercoDesc.Focus()
                        TabEntityCOASelection.SelectTab("TabEntityExclude")
                        ' Reset last because the reload and the text changes above have marked the
                        ' form as modified.
                        mblnDirty = Modified.UnModify
                    Else
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If
                End If
            End If
        End With
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' gf_CloseForm asks about unsaved changes: Yes saves and closes, No drops the dirty flag;
    ''' iClickTime is raised for the duration so the details-tab Leave handler does not prompt a
    ''' second time.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.UnModify
        End If
        iClickTime = 0

    End Sub
    ''' <summary>
    ''' Needs batch-process permission and an opened record. It keeps the loaded grid rows but
    ''' empties the code and description and clears sInterCoCode, so the next save is made with no
    ''' opened record.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click

        Dim ret As Windows.Forms.DialogResult
        If pclsMAdvIntercoStockExcludeSetup.gf_ValidateBatchProcessUserSecurities Then
            If sInterCoCode <> "" Then

                ret = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                If ret = Windows.Forms.DialogResult.Yes Then
                    sInterCoCopyCode = sInterCoCode
                    sInterCoCode = ""
                    iDeleteDirty = 0

                    Me.txtCode.Text = ""
                    Me.txtIntercoDesc.Text = ""
                    mblnDirty = Modified.UnModify

                    Me.txtCode.Focus()
                End If

            End If
        End If

    End Sub

#End Region

#Region " Tab Event "

    ''' <summary>
    ''' Index 0 is the summary tab: selecting it rebuilds the grids, clears errors and forgets any
    ''' copy source; any other tab just focuses the code box.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            bIsFormLoad = True

            ClearForm()
            pclsMAdvIntercoStockExcludeSetup.gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)
            objErrorProvider.Clear()

            mblnDirty = Modified.UnModify
            iDeleteDirty = 0

            bIsFormLoad = False
            sInterCoCopyCode = ""

            TabEntityCOASelection.SelectTab("TabEntityExclude")
        Else
            bIsFormLoad = True

            bIsFormLoad = False

            Me.txtCode.Focus()

            mblnDirty = Modified.UnModify
            TabEntityCOASelection.SelectTab("TabEntityExclude")
        End If
    End Sub
    ''' <summary>
    ''' Fires when focus leaves the details tab; it acts only when the tab strip itself has focus,
    ''' offering save-and-new for pending changes and otherwise discarding them.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        'Modify the event and check weather the button is clicked or not
        If iClickTime = 1 Then 'Checking whether the close button is clicked or not.It is assigned to 1 in tlbBsForm_ToolBarbtnClose_Click
            Exit Sub
        End If
        If tabInfomation.Focused = True Then
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsFormLoad = True

                ClearForm()

                bIsFormLoad = False
                mblnDirty = Modified.UnModify
            End If
        End If
    End Sub

#End Region

#Region " Datagrid Event "

    ''' <summary>
    ''' A grid with a single column has not yet been set up by gf_IntializeForm, so no styling is
    ''' applied; otherwise the two entity columns are shaded beige.
    ''' </summary>
    Private Sub dgCOAExclude_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgCOAExclude.RowsAdded
        Try
            With dgCOAExclude

                If .ColumnCount = 1 Then Exit Sub

                .Rows(e.RowIndex).Cells("EntityI").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("EntityII").Style.BackColor = Color.Beige

            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The helper prepares the lookup for the selected cell; with no selected cell the edit is
    ''' cancelled.
    ''' </summary>
    Private Sub dgCOAExcludeBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOAExclude.CellBeginEdit
        Try
            If dgCOAExclude.SelectedCells.Count > 0 Then
                pclsMAdvIntercoStockExcludeSetup.gf_COA_ExcludeDatagridLookupColumn(dgCOAExclude, dgCOAExclude.SelectedCells(0).ColumnIndex, dgCOAExclude.SelectedCells(0).RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Column 4 is the exclude-all flag. When it is ticked, the code (2) and description (3) cells
    ''' are locked, greyed, and emptied of value and tag, so the row carries no specific code; when
    ''' it is clear, they are editable and white.
    ''' </summary>
    Private Sub dgCOAExclude_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellEndEdit

        With dgCOAExclude
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""

                ' Only the code and description columns look up the chart-of-account description
                ' through the helper.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    pclsMAdvIntercoStockExcludeSetup.gf_GetChartOfAccDesc(dgCOAExclude, e.ColumnIndex)
                End If

                If .Item(4, e.RowIndex).Value = True Then
                    .Item(2, e.RowIndex).ReadOnly = True
                    .Item(3, e.RowIndex).ReadOnly = True

                    .Item(2, e.RowIndex).Style.BackColor = Color.LightGray
                    .Item(3, e.RowIndex).Style.BackColor = Color.LightGray
                    .Item(2, e.RowIndex).Value = ""
                    .Item(2, e.RowIndex).Tag = ""
                    .Item(3, e.RowIndex).Value = ""
                    .Item(3, e.RowIndex).Tag = ""
                Else
                    .Item(2, e.RowIndex).ReadOnly = False
                    .Item(3, e.RowIndex).ReadOnly = False

                    .Item(2, e.RowIndex).Style.BackColor = Color.White
                    .Item(3, e.RowIndex).Style.BackColor = Color.White
                End If

            End If
        End With

    End Sub
    ''' <summary>
    ''' Reuses the end-edit logic each time a cell loses focus, so the lock state keeps following
    ''' column 4 even when no edit was committed.
    ''' </summary>
    Private Sub dgCOAExclude_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellLeave
        Call dgCOAExclude_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Ticking or unticking entities counts as an unsaved change.
    ''' </summary>
    Private Sub dgEntityExclude_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEntityExclude.CellValueChanged
        mblnDirty = Modified.Modify
    End Sub

#End Region

#Region " Datagridview Event "

    ''' <summary>
    ''' Starts a blank entry: the record, copy and delete state are cleared, and the dirty flag is
    ''' reset last because ClearForm unticks entity rows, which marks the form modified.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sInterCoCode = ""
        iDeleteDirty = 0
        sInterCoCopyCode = ""
        bIsFormLoad = True

        ClearForm()
        tabInfomation.SelectTab("tabpDetails")

        TabEntityCOASelection.SelectTab("TabEntityExclude")

        bIsFormLoad = False

        Me.txtCode.Focus()

        mblnDirty = Modified.UnModify
    End Sub
    ''' <summary>
    ''' Reads the record code from the current summary row, loads it with the flag set, and marks
    ''' the record as deletable (iDeleteDirty = 1).
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        sInterCoCode = dgvSummary.dgvData.CurrentRow.Cells.Item("Fin_AdvInterco_StockExclude_Code").Value

        bIsFormLoad = True

        RetrieveFormData(sInterCoCode)

        bIsFormLoad = False

        Me.txtIntercoDesc.Focus()
        iDeleteDirty = 1
        tabInfomation.SelectTab("tabpSummary")
        tabInfomation.SelectTab("tabpDetails")
        ' Reset after loading, because filling the text boxes fires DataTextChanged.
        mblnDirty = Modified.UnModify
    End Sub

#End Region

#Region " Component Control Event "

    ''' <summary>
    ''' Any typing in the code or description clears the error icons left by a failed validation.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtIntercoDesc.TextChanged
        mblnDirty = Modified.Modify
        objErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Drops keystrokes whose character code is in the listed set, so those characters cannot be
    ''' typed into the code or description.
    ''' </summary>
    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress, txtIntercoDesc.KeyPress

        Try
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 _
                Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 _
                Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then

                e.Handled = True
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#End Region

#Region " User Define "

    ''' <summary>
    ''' The helper clears the form's controls; COA rows are removed, while entity rows stay and are
    ''' only unticked, and each untick raises CellValueChanged, so callers reset mblnDirty
    ''' afterwards.
    ''' </summary>
    Private Sub ClearForm()
        pclsMAdvIntercoStockExcludeSetup.gf_ClearForm(Me)
        dgCOAExclude.Rows.Clear()
        Dim iRow As Integer


        For iRow = 0 To dgEntityExclude.RowCount - 1
            dgEntityExclude.Rows(iRow).Cells("Select").Value = False
        Next

    End Sub
    ''' <summary>
    ''' Runs two retrievals for the same code: "Main" supplies the header, of which only the first
    ''' row is used, and "DetailsCOAExclude" supplies the grid rows; the parameter hides the field,
    ''' so the field is never changed here.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sInterCoCode As String)

        Dim dtbRecord As New DataSet
        Dim dtbDataTable As DataTable
        Dim drvDataRow As DataRow

        dtbRecord = pclsMAdvIntercoStockExcludeSetup.gf_RetrieveRecord(sInterCoCode, "Main")

        ' The form is cleared between the two queries, so the grid is empty before details rows
        ' are added.
        Call ClearForm()

        If dtbRecord.Tables.Count > 0 Then
            dtbDataTable = dtbRecord.Tables(0)

            If dtbDataTable.Rows.Count > 0 Then
                ' The detail grids are re-initialised only when a header row exists.
                pclsMAdvIntercoStockExcludeSetup.gf_IntializeForm(Me.dgCOAExclude, Me.dgEntityExclude)

                drvDataRow = dtbDataTable.Rows(0)


                Me.txtCode.Text = Trim(IsDBStrNull(drvDataRow.Item("Code")))
                Me.txtIntercoDesc.Text = Trim(IsDBStrNull(drvDataRow.Item("Description")))

                drvDataRow = Nothing

            End If
            dtbDataTable = Nothing
        End If

        dtbRecord.Dispose()

        dtbRecord = pclsMAdvIntercoStockExcludeSetup.gf_RetrieveRecord(sInterCoCode, "DetailsCOAExclude")

        If dtbRecord.Tables.Count > 0 Then
            dtbDataTable = dtbRecord.Tables(0)
            Dim drvDatarow1 As DataGridViewRow

            If dtbDataTable.Rows.Count > 0 Then

                ' Appends one blank row per detail record; because ClearForm emptied the grid,
                ' indexes 0 to Count - 1 are exactly these new rows, e.g. 3 records fill rows 0, 1
                ' and 2.
                dgCOAExclude.Rows.Add(dtbDataTable.Rows.Count)

                For iRow As Integer = 0 To dtbDataTable.Rows.Count - 1
                    drvDatarow1 = dgCOAExclude.Rows(iRow)
                    drvDataRow = dtbDataTable.Rows(iRow)
                    drvDatarow1.Cells(0).Value = drvDataRow.Item("DescEntityI")
                    drvDatarow1.Cells(1).Value = drvDataRow.Item("DescEntityII")
                    drvDatarow1.Cells(2).Value = IsDBStrNull(drvDataRow.Item("InventoryCode"))
                    drvDatarow1.Cells(3).Value = IsDBStrNull(drvDataRow.Item("Inventory"))

                    ' Tags carry the keys behind the displayed text: entity codes on cells 0 and
                    ' 1, and the stock code on both cells 2 and 3.
                    drvDatarow1.Cells(0).Tag = drvDataRow.Item("EntityCodeI")
                    drvDatarow1.Cells(1).Tag = drvDataRow.Item("EntityCodeII")
                    drvDatarow1.Cells(2).Tag = IsDBNumberNull(drvDataRow.Item("Fin_Adv_StockCode"))
                    drvDatarow1.Cells(3).Tag = IsDBNumberNull(drvDataRow.Item("Fin_Adv_StockCode"))

                    drvDatarow1.Cells(0).Style.BackColor = Color.Beige
                    drvDatarow1.Cells(1).Style.BackColor = Color.Beige

                    ' ExcludeAllCode sets column 4 and the same lock-and-grey state that
                    ' dgCOAExclude_CellEndEdit applies.
                    If drvDataRow.Item("ExcludeAllCode") = True Then
                        drvDatarow1.Cells(4).Value = True
                        drvDatarow1.Cells(2).ReadOnly = True
                        drvDatarow1.Cells(2).Style.BackColor = Color.LightGray
                        drvDatarow1.Cells(3).ReadOnly = True
                        drvDatarow1.Cells(3).Style.BackColor = Color.LightGray
                    Else
                        drvDatarow1.Cells(4).Value = False
                        drvDatarow1.Cells(2).ReadOnly = False
                        drvDatarow1.Cells(2).Style.BackColor = Color.White
                        drvDatarow1.Cells(3).ReadOnly = False
                        drvDatarow1.Cells(3).Style.BackColor = Color.White
                    End If

                    drvDataRow = Nothing
                Next
            End If

            dtbDataTable = Nothing
        End If
        dtbRecord = Nothing
    End Sub

#Region " Generate Exclusion "
    ''' <summary>
    ''' Turns ticked entity rows into COA exclusion rows; it does nothing during programmatic resets
    ''' or without batch-process permission, and the entity grid must pass validation first.
    ''' </summary>
    Private Sub btnGenExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenExclusion.Click
        Dim dtbEntityExcludeGrp As DataTable
        Dim drvDatarow1 As DataGridViewRow

        If bIsFormLoad Then Exit Sub

        If Not pclsMAdvIntercoStockExcludeSetup.gf_ValidateBatchProcessUserSecurities Then Exit Sub

        If pclsTrxInterco.gf_ValidateDgDetail_dgEntityExclude(objErrorProvider, Me.dgEntityExclude, Me.btnGenExclusion) Then
            dtbEntityExcludeGrp = New DataTable
            ' The helper fills the passed DataTable with one row for each generated entity
            ' pairing.
            pclsMAdvIntercoStockExcludeSetup.gf_GenerateEntityExclusion(Me.dgEntityExclude, Me.dgCOAExclude, dtbEntityExcludeGrp)

            If dtbEntityExcludeGrp.Rows.Count > 0 Then
                dgCOAExclude.Rows.Add(dtbEntityExcludeGrp.Rows.Count)

                For iRow As Integer = 0 To dtbEntityExcludeGrp.Rows.Count - 1
                    drvDatarow1 = dgCOAExclude.Rows(iRow)
                    drvDatarow1.Cells(0).Value = dtbEntityExcludeGrp.Rows(iRow).Item("EntityDesc")
                    drvDatarow1.Cells(1).Value = dtbEntityExcludeGrp.Rows(iRow).Item("EntityDescII")

                    ' Each entity tag joins the code and reference with a bar, e.g. code E1 with
                    ' reference No gives "E1|No".
                    drvDatarow1.Cells(0).Tag = dtbEntityExcludeGrp.Rows(iRow).Item("EntityCode") & "|" & dtbEntityExcludeGrp.Rows(iRow).Item("EntityReference")
                    drvDatarow1.Cells(1).Tag = dtbEntityExcludeGrp.Rows(iRow).Item("EntityCodeII") & "|" & dtbEntityExcludeGrp.Rows(iRow).Item("EntityReferenceII")

                    drvDatarow1.Cells(0).Style.BackColor = Color.Beige
                    drvDatarow1.Cells(1).Style.BackColor = Color.Beige

                    ' OrElse tests for DBNull before the string comparison, because comparing
                    ' DBNull with "" would throw; a missing account code makes the row
                    ' exclude-all.
                    If dtbEntityExcludeGrp.Rows(iRow).Item("AccCode") Is DBNull.Value OrElse dtbEntityExcludeGrp.Rows(iRow).Item("AccCode") = "" Then
                        drvDatarow1.Cells(4).Value = True
                        drvDatarow1.Cells(2).Value = ""
                        drvDatarow1.Cells(3).Value = ""
                        drvDatarow1.Cells(2).ReadOnly = True
                        drvDatarow1.Cells(2).Style.BackColor = Color.LightGray
                        drvDatarow1.Cells(3).ReadOnly = True
                        drvDatarow1.Cells(3).Style.BackColor = Color.LightGray
                    Else
                        drvDatarow1.Cells(4).Value = False
                        drvDatarow1.Cells(2).Value = dtbEntityExcludeGrp.Rows(iRow).Item("AccCode")
                        drvDatarow1.Cells(3).Value = dtbEntityExcludeGrp.Rows(iRow).Item("AccDesc")

                        drvDatarow1.Cells(2).Tag = dtbEntityExcludeGrp.Rows(iRow).Item("FinCOACode")
                        drvDatarow1.Cells(3).Tag = dtbEntityExcludeGrp.Rows(iRow).Item("FinCOACode")
                    End If
                Next
            End If

            dtbEntityExcludeGrp = Nothing

            ' Afterwards both select-all boxes and every Select cell are cleared, so the next
            ' generation starts with nothing ticked.
            chkSelectAll.Checked = False
            chkSelectAllActual.Checked = False
            With dgEntityExclude
                For iRow As Integer = 0 To .RowCount - 1
                    .Rows(iRow).Cells("Select").Value = False
                Next
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Copies the checkbox state to every entity row's Select cell and marks the form modified.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Try
            For iRow As Integer = 0 To dgEntityExclude.Rows.Count - 1
                dgEntityExclude.Rows(iRow).Cells("Select").Value = chkSelectAll.Checked
            Next
            mblnDirty = Modified.Modify
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Affects only rows whose EntityReference is "No", so unticking it leaves the other rows'
    ''' selections as they were.
    ''' </summary>
    Private Sub chkSelectAllActual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAllActual.CheckedChanged
        Try
            For iRow As Integer = 0 To dgEntityExclude.Rows.Count - 1
                If dgEntityExclude.Rows(iRow).Cells("EntityReference").Value = "No" Then
                    dgEntityExclude.Rows(iRow).Cells("Select").Value = chkSelectAllActual.Checked
                End If
            Next
            mblnDirty = Modified.Modify
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
