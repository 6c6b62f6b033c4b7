' Windows Forms screen for maintaining intercompany offset exclusion records. A summary grid lists
' the saved records, and the details tab edits a code, a description and a grid of excluded entity
' pairs with their chart-of-account codes. That grid is filled either from a stored record or by
' generating pairs from the entities ticked in the entity grid. Several fields carry state between
' the handlers: sInterCoCode holds the loaded record's code and is empty for a new one,
' sInterCoCopyCode holds the source of a copy, mblnDirty tracks unsaved edits, and bIsFormLoad
' marks programmatic resets. Saving always runs in the same order: user security check, header
' validation, COA grid validation, then gf_SaveRecord.
Imports FMergeBusiness
Imports DrateTix

Public Class M_Interco_OffSetExclude_Setup
    ''' <summary>
    ''' Business object that initializes, validates, clears, retrieves, saves and deletes for this
    ''' form; every handler goes through this single instance.
    ''' </summary>
    Private pclsMIntercoOffSetExcludeSetup As New clsMIntercoOffSetExcludeSetup
    ''' <summary>
    ''' Used only for the grid validations of the COA exclusion grid and the entity selection grid.
    ''' </summary>
    Private pclsTrxInterco As New clsTrxInterco

    ''' <summary>
    ''' Set to Dirty by text edits, entity grid edits and the select-all boxes, and set back to
    ''' UnModified after every load, save, copy or reset; gf_CloseForm reads it to decide whether to
    ''' ask about saving.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' sInterCoCode is passed to validate, save and delete, so an empty value means the details
    ''' describe a record not yet stored. sInterCoCopyCode is set only by Copy, and Save &amp; New
    ''' reloads that record afterwards.
    ''' </summary>
    Private sInterCoCode, sInterCoCopyCode As String
    ''' <summary>
    ''' Set to 1 only when a record is opened from the summary grid and to 0 on every reset; it is
    ''' handed to gf_DeleteInfo before a delete is confirmed.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' True while the form is being filled or cleared by code, and btnGenExclusion_Click returns at
    ''' once while it is set; it starts True so nothing generates before Load finishes.
    ''' </summary>
    Private bIsFormLoad As Boolean = True
    Private objErrorProvider As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Set to 1 only for the duration of the Close handler so that tabpDetails_Leave does not
    ''' prompt a second time.
    ''' </summary>
    Private iClickTime As Integer

    ''' <summary>
    ''' Initializes all three grids and then checks whether the user group may view the form,
    ''' closing it when not; any exception during load is swallowed.
    ''' </summary>
    Private Sub M_Interco_OffSetExclude_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim rtn As Boolean

            With pclsMIntercoOffSetExcludeSetup
                .gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)
            End With

            ' Cleared only after the grids exist, so generation stays blocked while columns are
            ' being built.
            bIsFormLoad = False
            mblnDirty = clsData.Modified.UnModified
            rtn = clsData.gf_ValidateAllowViewForm("InterCoSetup", clsData.UserGroupId, False)
            If rtn = False Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded record after the security check and the user's confirmation, then returns
    ''' the form to an empty state on the summary tab; nothing changes if either check or the delete
    ''' fails.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim rtn As Boolean
        With pclsMIntercoOffSetExcludeSetup
            rtn = False
            If .gf_ValidateUserSecurities(rtn) = True Then
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    rtn = .gf_DeleteRecord(sInterCoCode, True, Me.Name)
                    If rtn = True Then
                        ' Guarding the reinitialize-and-clear with bIsFormLoad keeps events raised
                        ' during the reset from running generation.
                        bIsFormLoad = True
                        .gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)
                        ClearForm()
                        bIsFormLoad = False

                        sInterCoCode = ""
                        sInterCoCopyCode = ""
                        iDeleteDirty = 0
                        mblnDirty = clsData.Modified.UnModified
                        TabEntityCOASelection.SelectTab("TabEntityExclude")
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save &amp; Close starts BackgroundProcessBar on a background thread so the UI thread can
    ''' keep validating and saving; IsBackground keeps that thread from holding the process open
    ''' after the form closes.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Me.Cursor = Cursors.WaitCursor

        Dim thdProcessBar As System.Threading.Thread = Nothing
        thdProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thdProcessBar.Priority = Threading.ThreadPriority.Highest
        thdProcessBar.IsBackground = True
        thdProcessBar.Start()


        Dim rtn As Boolean
        With pclsMIntercoOffSetExcludeSetup
            rtn = True
            If .gf_ValidateUserSecurities(rtn) = True Then
                ' Header validation; when it fails the form stays open with the error provider
                ' marks and nothing is saved.
                rtn = .gf_Validate(objErrorProvider, txtCode, txtIntercoDesc, sInterCoCode, TabEntityCOASelection, Me.dgCOAExclude, Me.btnGenExclusion)

                If rtn = True Then
                    ' When the COA rows fail validation, the COA tab is brought forward so the
                    ' user sees the marked cells.
                    rtn = pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, Me.dgCOAExclude)
                    If rtn = True Then
                        .gf_SaveRecord(sInterCoCode, txtCode, txtIntercoDesc, Me.dgCOAExclude, Me.Name)

                        ' Reset before Close so the close path does not ask to save what was just
                        ' saved.
                        mblnDirty = clsData.Modified.UnModified
                        Me.Close()
                    Else
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If
                End If
            End If
        End With

        ' Reached on every path, including failed validation, so the cursor and the loading circle
        ' are always restored.
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Save &amp; New runs the same validation chain as Save &amp; Close, but after saving it
    ''' resets the form for another entry instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Me.Cursor = Cursors.WaitCursor

        Dim thdProcessBar As System.Threading.Thread = Nothing
        thdProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thdProcessBar.Priority = Threading.ThreadPriority.Highest
        thdProcessBar.IsBackground = True
        thdProcessBar.Start()


        Dim rtn As Boolean
        With pclsMIntercoOffSetExcludeSetup
            rtn = True
            If .gf_ValidateUserSecurities(rtn) = True Then

                rtn = .gf_Validate(objErrorProvider, txtCode, txtIntercoDesc, sInterCoCode, TabEntityCOASelection, Me.dgCOAExclude, Me.btnGenExclusion)

                If rtn = True Then

                    rtn = pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, Me.dgCOAExclude)
                    If rtn = True Then
                        .gf_SaveRecord(sInterCoCode, txtCode, txtIntercoDesc, Me.dgCOAExclude, Me.Name)

                        bIsFormLoad = True
                        .gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude)
                        ClearForm()
                        bIsFormLoad = False

                        sInterCoCode = ""
                        iDeleteDirty = 0
                        ' After a copy has been saved, the source record is reloaded as the
                        ' template for the next entry, and only its description is cleared.
                        If sInterCoCopyCode <> "" Then
                            RetrieveFormData(sInterCoCopyCode)

                            txtIntercoDesc.Text = ""
                            iDeleteDirty = 0
                        End If
                        txtIntercoDesc.Focus()

                        TabEntityCOASelection.SelectTab("TabEntityExclude")
                        ' Reset last because RetrieveFormData and clearing the description raise
                        ' TextChanged, which would otherwise leave the form marked Dirty.
                        mblnDirty = clsData.Modified.UnModified

                    Else
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If
                End If
            End If
        End With
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' gf_CloseForm decides by mblnDirty; Yes saves through the Save &amp; Close handler, No
    ''' discards by clearing the flag, and any other answer leaves the state as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Reset only when the user chose not to save.
            mblnDirty = clsData.Modified.UnModified
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Copy works only when a stored record is loaded and the user agrees. It keeps the grids,
    ''' blanks code and description, and remembers the source code, so the next save is made with an
    ''' empty sInterCoCode.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        If pclsMIntercoOffSetExcludeSetup.gf_ValidateBatchProcessUserSecurities = True Then
            Dim rtn As Windows.Forms.DialogResult

            If sInterCoCode <> "" Then
                rtn = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                If rtn = Windows.Forms.DialogResult.Yes Then
                    sInterCoCopyCode = sInterCoCode
                    sInterCoCode = ""
                    iDeleteDirty = 0
                    txtCode.Text = ""
                    txtIntercoDesc.Text = ""

                    ' Clearing the two text boxes fires DataTextChanged, so the flag is reset
                    ' after them.
                    mblnDirty = clsData.Modified.UnModified
                    txtCode.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting the summary tab (index 0) discards the details completely, including any pending
    ''' copy source; selecting the details tab only focuses the code box and clears the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            bIsFormLoad = True
            ClearForm()
            pclsMIntercoOffSetExcludeSetup.gf_IntializeForm(Me.dgvSummary, Me.dgCOAExclude, Me.dgEntityExclude) 'Reload dgCOAExclude columns for checkall purpose 
            objErrorProvider.Clear()
            mblnDirty = clsData.Modified.UnModified
            iDeleteDirty = 0
            bIsFormLoad = False

            sInterCoCopyCode = ""
            TabEntityCOASelection.SelectTab("TabEntityExclude")
        Else
            bIsFormLoad = True
            bIsFormLoad = False
            txtCode.Focus()
            mblnDirty = clsData.Modified.UnModified
            TabEntityCOASelection.SelectTab("TabEntityExclude")
        End If
    End Sub

    ''' <summary>
    ''' Fires when focus leaves the details tab. When the tab strip itself has focus, the user is
    ''' prompted to save; Yes goes through Save &amp; New, and any other answer clears the form
    ''' without saving.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then 'Leave is triggered by oItemd_ItemClick and it is executed before oItem_itemclick event. The purpose is to avoid tabpDetails_Leave is executed twice.
            Exit Sub
        End If

        ' When focus went anywhere other than the tab strip, nothing is done.
        If Not tabInfomation.Focused Then
        Else
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsFormLoad = True
                ClearForm()
                bIsFormLoad = False
                mblnDirty = clsData.Modified.UnModified
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shades the two entity columns of the row at e.RowIndex. A grid with a single column is not
    ''' yet set up with the named columns, so it is skipped. Callers that add several rows at once
    ''' shade each row themselves.
    ''' </summary>
    Private Sub dgCOAExclude_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgCOAExclude.RowsAdded
        Try
            With Me.dgCOAExclude
                If .ColumnCount = 1 Then Exit Sub
                .Rows(e.RowIndex).Cells("EntityI").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("EntityII").Style.BackColor = Color.Beige
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prepares the lookup for the first selected cell before editing starts; with no selected cell
    ''' the edit is cancelled, and errors are shown in a message box.
    ''' </summary>
    Private Sub dgCOAExcludeBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOAExclude.CellBeginEdit
        Try
            If dgCOAExclude.SelectedCells.Count > 0 Then
                pclsMIntercoOffSetExcludeSetup.gf_COA_ExcludeDatagridLookupColumn(Me.dgCOAExclude, Me.dgCOAExclude.SelectedCells(0).ColumnIndex, Me.dgCOAExclude.SelectedCells(0).RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Column 4 is the exclude-all checkbox and columns 2 and 3 hold the COA code and its
    ''' description. Editing column 2 or 3 fetches the account description. A ticked column 4
    ''' blanks, greys and locks both COA cells and empties their Tags, which carry Fin_COA_Code; an
    ''' unticked one unlocks them.
    ''' </summary>
    Private Sub dgCOAExclude_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellEndEdit
        With dgCOAExclude
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    pclsMIntercoOffSetExcludeSetup.gf_GetChartOfAccDesc(Me.dgCOAExclude, e.ColumnIndex)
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
    ''' Runs the end-edit logic again when a cell is left, so locking and descriptions also follow
    ''' changes that raised no CellEndEdit.
    ''' </summary>
    Private Sub dgCOAExclude_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellLeave
        dgCOAExclude_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Any change in the entity selection grid counts as an unsaved edit.
    ''' </summary>
    Private Sub dgEntityExclude_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEntityExclude.CellValueChanged
        mblnDirty = clsData.Modified.Dirty
    End Sub

    ''' <summary>
    ''' Starts a blank entry on the details tab and clears both the loaded code and any copy source.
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

        txtCode.Focus()
        mblnDirty = clsData.Modified.UnModified

    End Sub

    ''' <summary>
    ''' Opens the record in the current summary row; an empty summary grid is ignored.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        sInterCoCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Interco_OffSetExclude_Code").Value
        bIsFormLoad = True
        RetrieveFormData(sInterCoCode)
        bIsFormLoad = False

        txtIntercoDesc.Focus()
        ' Marks the details as a stored record for the delete confirmation.
        iDeleteDirty = 1

        'Refresh button/menu setting by switching tabInformation.
        tabInfomation.SelectTab("tabpSummary")
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = clsData.Modified.UnModified
    End Sub

    ''' <summary>
    ''' Loads one record in two calls, "Main" for the header and "DetailsCOAExclude" for the grid
    ''' rows. The parameter shadows the field of the same name, so the field is not changed here.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sInterCoCode As String)
        Dim dsDisp As New DataSet
        Dim dtDisp As DataTable
        Dim dr As DataRow
        Dim iCtr As Integer

        dsDisp = pclsMIntercoOffSetExcludeSetup.gf_RetrieveRecord(sInterCoCode, "Main")
        Dim drRow As DataGridViewRow
        ClearForm()

        With dsDisp
            If .Tables.Count > 0 Then
                dtDisp = .Tables(0)

                If dtDisp.Rows.Count > 0 Then
                    ' Grids are reinitialized only when a header row was found; the summary grid
                    ' is left as is.
                    pclsMIntercoOffSetExcludeSetup.gf_IntializeForm(Me.dgCOAExclude, Me.dgEntityExclude)

                    dr = dtDisp.Rows(0)
                    txtCode.Text = Trim(clsExtended.IsDBStrNull(dr("Code")))

                    txtIntercoDesc.Text = Trim(clsExtended.IsDBStrNull(dr("Description")))
                    dr = Nothing
                End If
                dtDisp = Nothing
            End If
        End With
        dsDisp.Dispose()

        dsDisp = pclsMIntercoOffSetExcludeSetup.gf_RetrieveRecord(sInterCoCode, "DetailsCOAExclude")
        With dsDisp
            If .Tables.Count > 0 Then
                dtDisp = .Tables(0)

                If dtDisp.Rows.Count > 0 Then
                    Dim drRowDt As DataRow

                    ' ClearForm has already emptied the grid, so the blank rows added here are at
                    ' indexes 0 to n-1, and row iCtr lines up with data row iCtr.
                    dgCOAExclude.Rows.Add(dtDisp.Rows.Count)

                    For iCtr = 0 To dtDisp.Rows.Count - 1
                        drRow = dgCOAExclude.Rows(iCtr)
                        drRowDt = dtDisp.Rows(iCtr)

                        drRow.Cells(0).Value = drRowDt("DescEntityI")
                        drRow.Cells(1).Value = drRowDt("DescEntityII")
                        drRow.Cells(2).Value = clsExtended.IsDBStrNull(drRowDt("COA_Code"))
                        drRow.Cells(3).Value = clsExtended.IsDBStrNull(drRowDt("Level4"))

                        ' Entity Tags here hold only the entity code, while generated rows store
                        ' "code|reference"; both COA Tags get the same Fin_COA_Code.
                        drRow.Cells(0).Tag = drRowDt("EntityCodeI")
                        drRow.Cells(1).Tag = drRowDt("EntityCodeII")
                        drRow.Cells(2).Tag = clsExtended.IsDBNumberNull(drRowDt("Fin_COA_Code"))
                        drRow.Cells(3).Tag = clsExtended.IsDBNumberNull(drRowDt("Fin_COA_Code"))

                        drRow.Cells(0).Style.BackColor = Color.Beige
                        drRow.Cells(1).Style.BackColor = Color.Beige
                        ' Applies the same lock-and-grey rule as dgCOAExclude_CellEndEdit, based
                        ' on the stored ExcludeAllCode flag.
                        If drRowDt("ExcludeAllCode") = True Then
                            drRow.Cells(4).Value = True
                            drRow.Cells(2).ReadOnly = True
                            drRow.Cells(2).Style.BackColor = Color.LightGray
                            drRow.Cells(3).ReadOnly = True
                            drRow.Cells(3).Style.BackColor = Color.LightGray
                        Else
                            drRow.Cells(4).Value = False
                            drRow.Cells(2).ReadOnly = False
                            drRow.Cells(2).Style.BackColor = Color.White
                            drRow.Cells(3).ReadOnly = False
                            drRow.Cells(3).Style.BackColor = Color.White
                        End If

                        drRowDt = Nothing
                    Next
                End If
                dtDisp = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any edit of code or description marks the form dirty and removes earlier validation marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtIntercoDesc.TextChanged
        mblnDirty = clsData.Modified.Dirty

        objErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Swallows the eleven listed character codes by marking the key handled, so those characters
    ''' never reach either text box; all other keys pass.
    ''' </summary>
    Private Sub txtBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress, txtIntercoDesc.KeyPress
        Try
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' gf_ClearForm resets the form's controls; the COA grid is then emptied, and in the entity
    ''' grid only the Select ticks are cleared while the rows themselves remain.
    ''' </summary>
    Private Sub ClearForm()
        Dim i As Integer

        With pclsMIntercoOffSetExcludeSetup
            .gf_ClearForm(Me)

            Me.dgCOAExclude.Rows.Clear()
            For i = 0 To Me.dgEntityExclude.RowCount - 1
                Me.dgEntityExclude.Rows(i).Cells("Select").Value = False
            Next
        End With
    End Sub

    ''' <summary>
    ''' Builds COA exclusion rows from the ticked entities. It is skipped during programmatic
    ''' resets, needs batch-process rights, and needs a valid entity selection;
    ''' gf_GenerateEntityExclusion fills dt from the two grids.
    ''' </summary>
    Private Sub btnGenExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenExclusion.Click
        Dim i As Integer
        Dim drRow As DataGridViewRow

        If bIsFormLoad = True Then
            Exit Sub
        End If

        If pclsMIntercoOffSetExcludeSetup.gf_ValidateBatchProcessUserSecurities = True Then
            If pclsTrxInterco.gf_ValidateDgDetail_dgEntityExclude(objErrorProvider, Me.dgEntityExclude, Me.btnGenExclusion) = True Then
                Dim dt As New DataTable
                pclsMIntercoOffSetExcludeSetup.gf_GenerateEntityExclusion(Me.dgEntityExclude, Me.dgCOAExclude, dt)

                With dt
                    If .Rows.Count > 0 Then
                        Me.dgCOAExclude.Rows.Add(.Rows.Count)

                        For i = 0 To .Rows.Count - 1
                            drRow = Me.dgCOAExclude.Rows(i)

                            drRow.Cells(0).Value = .Rows(i).Item("EntityDesc")
                            drRow.Cells(1).Value = .Rows(i).Item("EntityDescII")
                            ' Tag joins code and reference with a pipe, e.g. code E1 and reference
                            ' No give "E1|No".
                            drRow.Cells(0).Tag = .Rows(i).Item("EntityCode") & "|" & .Rows(i).Item("EntityReference")
                            drRow.Cells(1).Tag = .Rows(i).Item("EntityCodeII") & "|" & .Rows(i).Item("EntityReferenceII")

                            drRow.Cells(0).Style.BackColor = Color.Beige
                            drRow.Cells(1).Style.BackColor = Color.Beige

                            ' A null or empty AccCode means the whole entity pair is excluded: the
                            ' checkbox is ticked and the COA cells are blank and locked; otherwise
                            ' the account code, description and FinCOACode are filled in.
                            If .Rows(i).Item("AccCode") Is DBNull.Value OrElse CStr(.Rows(i).Item("AccCode")) = "" Then
                                drRow.Cells(4).Value = True
                                drRow.Cells(2).Value = ""
                                drRow.Cells(3).Value = ""
                                drRow.Cells(2).ReadOnly = True
                                drRow.Cells(2).Style.BackColor = Color.LightGray
                                drRow.Cells(3).ReadOnly = True
                                drRow.Cells(3).Style.BackColor = Color.LightGray
                            Else
                                drRow.Cells(4).Value = False
                                drRow.Cells(2).Value = .Rows(i).Item("AccCode")
                                drRow.Cells(3).Value = .Rows(i).Item("AccDesc")
                                drRow.Cells(2).Tag = .Rows(i).Item("FinCOACode")
                                drRow.Cells(3).Tag = .Rows(i).Item("FinCOACode")
                            End If

                        Next
                    End If
                End With

                ' After generation, both select-all boxes and every Select tick are cleared for
                ' the next selection. Unticking chkSelectAll when it was ticked also raises its
                ' CheckedChanged handler.
                chkSelectAll.Checked = False
                chkSelectAllActual.Checked = False
                With dgEntityExclude
                    For i = 0 To .RowCount - 1
                        .Rows(i).Cells("Select").Value = False
                    Next
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the box state to every row's Select cell and marks the form dirty.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Try

            Dim i As Integer
            With Me.dgEntityExclude
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Select").Value = chkSelectAll.Checked
                Next
            End With
            mblnDirty = clsData.Modified.Dirty

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only rows whose EntityReference cell reads "No" follow this box; the other rows keep their
    ''' Select value.
    ''' </summary>
    Private Sub chkSelectAllActual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAllActual.CheckedChanged

        Try
            Dim i As Integer
            With Me.dgEntityExclude
                For i = 0 To .Rows.Count - 1
                    If .Rows.Item(i).Cells("EntityReference").Value = "No" Then
                        .Rows(i).Cells("Select").Value = chkSelectAllActual.Checked
                    End If
                Next
            End With

            mblnDirty = clsData.Modified.Dirty

        Catch ex As Exception

        End Try

    End Sub

End Class
