' Maintains one small-balance exclusion list: a code, a description and its user-defined, default
' and system account grids, chosen from a summary grid. Grid setup, lookups, validation,
' retrieval, saving and deletion all happen in pclsMSmallBalExclList; the form only orders those
' calls and keeps the shared state. sFinCode selects the record, bIsLoadForm mutes lookup triggers
' while grids are filled, mblnDirty tracks unsaved edits, iDeleteDirty marks a loaded record and
' iCurRow is its summary row. Every reset follows one order: gf_ClearForm, bIsLoadForm True,
' gf_IntializeForm, ClearForm, bIsLoadForm False, then clear the dirty flag.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Imports System.Threading

Public Class M_SmallBal_ExclList

#Region "Internal Declaration"
    ''' <summary>
    ''' Single helper instance that every handler passes its controls to, so grid layout and record
    ''' state live in one object for the form's lifetime.
    ''' </summary>
    Private pclsMSmallBalExclList As New clsMSmallBalExclList
    ''' <summary>
    ''' Set to 1 only while the Close toolbar handler runs. tabpDetails_Leave checks it and skips
    ''' its own save prompt, so Close does not prompt twice.
    ''' </summary>
    Private iClickTime As Integer

    'para for check form is dirty
    Private sFinCode As String
    ''' <summary>
    ''' Passed to clsData.gf_CloseForm and gf_NavigateRecord to decide whether to ask about saving.
    ''' The CellValueChanged handlers set it to Yes even during programmatic fills, which is why
    ''' every load or reset sets it back to No afterwards.
    ''' </summary>
    Private mblnDirty As clsData.Modified

    ''' <summary>
    ''' 1 after a record is loaded from the summary or by navigation, 0 after a save-and-new, delete
    ''' or reset. Passed to clsData.gf_DeleteTrans with the delete confirmation.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the loaded record. Up and Down move relative to it; ClearForm
    ''' does not reset it.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Starts True so CellValueChanged events raised by the first grid setup in Load cannot set
    ''' bCellIsChange.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Shared by both editable grids: set when a COA_Code or AccDesc cell gets a non-empty value,
    ''' then consumed once by the matching CellEndEdit to run the account lookup.
    ''' </summary>
    Private bCellIsChange As Boolean = False
#End Region

#Region "Event"
    ''' <summary>
    ''' Clears the close-in-progress flag so it does not outlive the form.
    ''' </summary>
    Private Sub M_SmallBal_ExclList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Grids are initialised before ClearForm, and the dirty flag is cleared after both, because
    ''' the fills raise CellValueChanged. The view-permission check runs last. Any exception here is
    ''' swallowed without a message.
    ''' </summary>
    Private Sub M_SmallBal_ExclList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'for user-defined list
            pclsMSmallBalExclList.gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

            'Clear form
            ClearForm()

            'set dirty = no
            mblnDirty = clsData.Modified.No

            'set frditializeform = false
            bIsLoadForm = False

            Dim blnIsAllowViewForm As Boolean = False
            blnIsAllowViewForm = clsData.gf_ValidateAllowViewForm("SmallBalElimination", clsData.UserGroupId, False)
            ' Without view permission the form closes from inside its own Load.
            If blnIsAllowViewForm = False Then
                Me.Close()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Editing is cancelled unless some cell is selected. The third argument tells the helper which
    ''' grid it works on: 0 here, 1 for dgvDefault.
    ''' </summary>
    Private Sub dgvUserDefine_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvUserDefine.CellBeginEdit
        Try
            With dgvUserDefine
                If .SelectedCells.Count > 0 Then
                    pclsMSmallBalExclList.gf_DetailDatagridLookupColumn(dgvUserDefine, e.ColumnIndex, 0)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup runs only when the edited column is COA_Code or AccDesc and a non-empty value was
    ''' entered. The flag is cleared afterwards, so the later CellLeave call does not repeat the
    ''' lookup.
    ''' </summary>
    Private Sub dgvUserDefine_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserDefine.CellEndEdit
        With dgvUserDefine
            If .SelectedCells.Count > 0 Then
                ' Clears any validation error text left on the first selected cell by gf_Validate.
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                    If bCellIsChange = True Then
                        pclsMSmallBalExclList.gf_GetChartOfAccDesc(dgvUserDefine, e.ColumnIndex)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvUserDefine_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserDefine.CellLeave
        ' Reuses the end-edit logic so a pending lookup also runs when focus leaves the cell.
        ' After CellEndEdit has consumed bCellIsChange, this call does nothing.
        dgvUserDefine_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvUserDefine_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserDefine.CellValueChanged
        ' Set before the bIsLoadForm check, so programmatic fills mark the form dirty too.
        mblnDirty = clsData.Modified.Yes

        With dgvUserDefine
            If bIsLoadForm = False Then
                ' RowIndex -1 is the header row.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                        ' A cell cleared to an empty value does not trigger a description lookup.
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same gate as the user-defined grid, but passes 1 so the helper builds lookups for the
    ''' default grid.
    ''' </summary>
    Private Sub dgvDefault_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDefault.CellBeginEdit
        Try
            With dgvDefault
                If .SelectedCells.Count > 0 Then
                    pclsMSmallBalExclList.gf_DetailDatagridLookupColumn(dgvDefault, e.ColumnIndex, 1)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as dgvUserDefine_CellEndEdit, but the lookup fills the default grid.
    ''' </summary>
    Private Sub dgvDefault_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDefault.CellEndEdit
        With dgvDefault
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                    If bCellIsChange = True Then
                        pclsMSmallBalExclList.gf_GetChartOfAccDesc(dgvDefault, e.ColumnIndex)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the end-edit logic again on leave; the shared flag keeps the lookup from running twice.
    ''' </summary>
    Private Sub dgvDefault_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDefault.CellLeave
        dgvDefault_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Mirrors dgvUserDefine_CellValueChanged; both grids share one bCellIsChange flag.
    ''' </summary>
    Private Sub dgvDefault_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDefault.CellValueChanged
        mblnDirty = clsData.Modified.Yes

        With dgvDefault
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Add starts a blank record: the standard reset empties sFinCode through ClearForm, so the
    ''' next save receives an empty code. The Details tab is shown with the caret in txtCode.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsMSmallBalExclList
            .gf_ClearForm(Me)

            bIsLoadForm = True
            .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)
        End With

        ClearForm()

        bIsLoadForm = False

        txtCode.Focus()

        mblnDirty = clsData.Modified.No

        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the double-clicked summary row. bIsLoadForm wraps the retrieval so the fill cannot
    ''' queue lookups. iDeleteDirty 1 marks a loaded record, and the dirty flag is cleared after the
    ''' fill has set it.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary has no current row to read, so nothing loads.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        'get code from grid when doubleclick
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_SmallBalExclList_Code").Value

        'load value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False

        tabInfomation.SelectTab("tabpDetails")

        txtCode.Focus()

        iDeleteDirty = 1
        mblnDirty = clsData.Modified.No
    End Sub

#End Region

#Region "Feature"

    ''' <summary>
    ''' Empties the record key and text fields, shows the user-defined sub-tab, then rebuilds only
    ''' the default and system grids through the two-argument overload. Callers wrap it in
    ''' bIsLoadForm True/False so the grid refill cannot trigger lookups.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        txtCode.Text = ""
        txtDescription.Text = ""
        tabExclList.SelectTab("TabUserDefine")

        With pclsMSmallBalExclList
            .gf_Initializeform(dgvDefault, dgvSystem)
        End With
    End Sub

    ''' <summary>
    ''' Runs in order: delete permission, confirmation (given iDeleteDirty), an existence check on
    ''' sFinCode, then the delete. Failing any step leaves the form untouched. After a successful
    ''' delete the form is reset and returns to the Summary tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMSmallBalExclList
            If .gf_ValidateUserSecurities(False) = True Then

                If clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then
                    'Check is existence of the record
                    If .gf_Validate(sFinCode) = False Then
                        Exit Sub
                    End If

                    'DELETE RECORD
                    If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                        'Reinitialize Form
                        .gf_ClearForm(Me)

                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

                        'Clear form
                        ClearForm()
                        bIsLoadForm = False

                        mblnDirty = clsData.Modified.No
                        iDeleteDirty = 0

                        'Set Focus
                        txtCode.Focus()

                        'Default to Summaryview tab
                        tabInfomation.SelectTab("tabpSummary")
                    End If

                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks save permission, then validation, which marks faulty fields, labels and the sub-tab
    ''' through ErrorProvider. The form closes only after a successful save, with the dirty flag
    ''' cleared just before.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMSmallBalExclList
            If .gf_ValidateUserSecurities(True) = True Then

                If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, dgvUserDefine, lblUserDefine, dgvDefault _
                , lblDefaultList, tabExclList) = False Then
                    Exit Sub
                End If

                If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvUserDefine, dgvDefault, Me.Name) = True Then
                    mblnDirty = clsData.Modified.No
                    Me.Close()
                End If


            End If
        End With
    End Sub

    ''' <summary>
    ''' Also called from tabpDetails_Leave. Exceptions are reported, and a failed save leaves the
    ''' form as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsMSmallBalExclList
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, dgvUserDefine, lblUserDefine, dgvDefault _
                   , lblDefaultList, tabExclList) = False Then
                        Exit Sub
                    End If

                    'INSERT NEW Record
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvUserDefine, dgvDefault, Me.Name) = True Then
                        .gf_ClearForm(Me)

                        ' The form now holds a blank record, so delete no longer refers to a
                        ' loaded one.
                        iDeleteDirty = 0

                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

                        ClearForm()
                        bIsLoadForm = False

                        'Set Focus
                        txtCode.Focus()

                        ''Reset dirty
                        mblnDirty = clsData.Modified.No

                        tabInfomation.SelectTab("tabpDetails")

                        ''Reset dirty
                        mblnDirty = clsData.Modified.No
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' gf_CloseForm gets both the form and the dirty flag; Yes goes through the normal
    ''' save-and-close path.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1

        ' Yes saves and closes. Only No clears the dirty flag.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            'Set dirty to false
            mblnDirty = clsData.Modified.No
        End If

        ' Reached on every answer. On Cancel, or when the Yes path fails validation or saving, the
        ' form stays open and the flag is cleared.
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' A Yes from gf_NavigateRecord saves first and moves only if validation and saving succeed;
    ''' any other answer moves at once without saving. The move uses iCurRow, which the reset keeps.
    ''' Example: with row 3 loaded, a successful save then loads row 2.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'prompt user ask for saving current record
        If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
            With pclsMSmallBalExclList
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, dgvUserDefine, lblUserDefine, dgvDefault _
                 , lblDefaultList, tabExclList) = False Then
                        Exit Sub
                    End If

                    'INSERT NEW Record
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvUserDefine, dgvDefault, Me.Name) = True Then
                        .gf_ClearForm(Me)

                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

                        ClearForm()
                        bIsLoadForm = False

                        'Set Focus
                        txtCode.Focus()

                        'Default to details tab
                        tabInfomation.SelectTab("tabpDetails")

                        ' Moves after the reset, so the neighbouring record is loaded into freshly
                        ' initialised grids.
                        NavigateUp()
                    End If
                End If
            End With
        Else
            NavigateUp()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Up but toward the next row, and the Details tab is not reselected here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        'prompt user ask for saving current record
        If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
            With pclsMSmallBalExclList
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, dgvUserDefine, lblUserDefine, dgvDefault _
                 , lblDefaultList, tabExclList) = False Then
                        Exit Sub
                    End If

                    'INSERT NEW Record
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvUserDefine, dgvDefault, Me.Name) = True Then
                        .gf_ClearForm(Me)

                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

                        ClearForm()
                        bIsLoadForm = False

                        'Set Focus
                        txtCode.Focus()

                        NavigateDown()
                    End If
                End If
            End With
        Else
            NavigateDown()
        End If
    End Sub


    Private Sub NavigateUp()

        Try
            ' Row 0 has no row above it, so Up on the first row does nothing and keeps the current
            ' record.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SmallBalExclList_Code").Value

                'load value
                bIsLoadForm = True
                ' RetrieveFormData catches its own exceptions, so this call does not throw out of
                ' NavigateUp.
                RetrieveFormData()
                bIsLoadForm = False

                iDeleteDirty = 1
                mblnDirty = clsData.Modified.No

                ' Moved only after the load, so a failed load still updates the row. Any exception
                ' is reported before this line, leaving the row unchanged.
                iCurRow = iCurRow - 1
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()

        Try
            ' The last index is Rows.Count - 1. Example: with 5 rows and iCurRow 4, 4 < 4 is false
            ' and nothing loads.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SmallBalExclList_Code").Value

                'load value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False

                iDeleteDirty = 1
                mblnDirty = clsData.Modified.No

                ' Advanced after the load, mirroring NavigateUp.
                iCurRow = iCurRow + 1
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking the Summary tab (index 0) resets the form without a prompt, clears error marks and
    ''' forgets the loaded record. Any other tab only focuses txtCode and clears the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        If tabInfomation.SelectedIndex = 0 Then
            With pclsMSmallBalExclList
                .gf_ClearForm(Me)

                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

                'Clear form
                ClearForm()
                bIsLoadForm = False
            End With

            ErrorProvider.Clear()

            mblnDirty = clsData.Modified.No

            iDeleteDirty = 0
        Else
            'Default to Code textbox
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        ' Error marks are cleared on every leave, even when a close is in progress.
        ErrorProvider.Clear()

        ' During the Close toolbar action, Close has already handled the save question.
        If iClickTime = 1 Then Exit Sub

        ' Prompts only when the tab strip itself has focus. gf_CloseForm is called here with the
        ' dirty flag alone. Yes saves through SaveNNew, and a failed validation there leaves the
        ' details as entered. Any other answer discards the edits with the standard reset.
        If tabInfomation.Focused = True Then
            With pclsMSmallBalExclList
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)

                    bIsLoadForm = True
                    .gf_IntializeForm(dgvSummary, dgvUserDefine, dgvDefault, dgvSystem)

                    'Clear form
                    ClearForm()
                    bIsLoadForm = False

                    mblnDirty = clsData.Modified.No

                    iDeleteDirty = 0
                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' Exceptions are reported, so a failed retrieve leaves whatever the controls held before.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            With pclsMSmallBalExclList
                ' The helper fills the text boxes and all three grids for sFinCode. Callers set
                ' bIsLoadForm around this so the fills cannot queue lookups.
                .gf_RetrieveRecord(sFinCode, txtCode, txtDescription, dgvUserDefine, dgvDefault, dgvSystem)

                ' Each loaded record opens on the user-defined sub-tab.
                tabExclList.SelectTab("TabUserDefine")
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requires batch-process permission. The form is disabled and shows a wait cursor while a
    ''' background thread runs BackgroundProcessBar and this thread reloads the default grid through
    ''' gf_InitializeDGVDefaultData, followed by a one-second pause. IsBackground keeps that thread
    ''' from holding the process open.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        'Declare Thread
        Dim th As Thread

        With pclsMSmallBalExclList
            If .gf_ValidateBatchProcessUserSecurities = True Then

                'Disable all control in the area of splash form
                Me.Enabled = False
                Me.BringToFront()
                Me.Refresh()

                'Destroy thread if any
                th = Nothing

                'Call the threading on loading of form
                th = New Thread(AddressOf BackgroundProcessBar)

                'Set Mouse Icon to Hour glass
                Me.Cursor = Cursors.WaitCursor

                th.Priority = ThreadPriority.Highest
                th.IsBackground = True

                'Start background process
                th.Start()

                Try
                    'Reset to default
                    .gf_InitializeDGVDefaultData(dgvDefault)

                    'Sleep 1 Second
                    System.Threading.Thread.Sleep(1000)

                    'Enable all control in the area of splash form
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()


                Catch ex As Exception
                    ' If an abort was requested on this thread, ResetAbort cancels it so the
                    ' recovery steps below can still run instead of the abort being raised again.
                    If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                        System.Threading.Thread.ResetAbort()
                    End If

                    'Sleep 1 Second
                    System.Threading.Thread.Sleep(1000)

                    ' Stops the splash loading indicator before the error is reported.
                    SplashFrom.LoadingCircle1.Active = False
                    'Enable all control in the area of splash form
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()
                    gclsError.gf_ErrorHandler(ex)

                Finally
                    'Set Mouse Icon to Default
                    Me.Cursor = Cursors.Default
                    ' Pending window messages are processed before the indicator is stopped and
                    ' the form re-enabled. The finally block does this on every path, so the form
                    ' is usable again even after an error.
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    'Enable all control in the area of splash form
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()

                End Try
            End If

        End With

    End Sub

#End Region

End Class
