' Maintains a history of total shares issued per entity, using a summary grid tab and a details
' tab backed by clsTrxEntityTotalShareIssued. Double-clicking a grid row loads that history record
' into the details controls, and the up and down toolbar buttons step through neighbouring rows
' from the remembered row index. Save, delete and navigation handlers each run security checks and
' gf_Validate before calling the business class. Any edit to the three inputs sets the shared
' mblnDirty flag, so each handler that loads or clears data resets it afterwards. Only the
' entity's latest record can be edited or deleted.
Imports FMergeBusiness

Public Class Trx_Entity_TotalShareIssued
    Inherits bsForm

    ''' <summary>
    ''' Business object for this form; every load, validate, save and delete goes through this one
    ''' instance.
    ''' </summary>
    Private pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued()

    ''' <summary>
    ''' Keys of the record shown in the details tab, taken from grid cells 1 and 2; an empty string
    ''' means no record is selected.
    ''' </summary>
    Private sEntityHistoryCode, sFinEntityMainCode As String
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 once a record is opened from the grid and to 0 after save-and-new, then passed to
    ''' gf_DeleteInfo before a delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Grid index of the loaded row; NavigateUp and NavigateDown move relative to it.
    ''' </summary>
    Private iCurRow As Integer
    Private Double_click As Integer = 0
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Values as loaded from the database, passed to gf_Validate on save alongside the current
    ''' control values.
    ''' </summary>
    Private PrevTrxDate As Date
    Private PrevEntity As Integer
    Private PrevTotalShare As Decimal
    ''' <summary>
    ''' Set to 1 only while the Close handler runs, so tabpDetails_Leave skips its own save prompt.
    ''' </summary>
    Private ClickTime As Integer

    Private Sub Trx_Entity_TotalShareIssued_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Trx_Entity_TotalShareIssued_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mblnDirty = clsData.Modified.False
        tlbBsForm.ShowDeleteButton = False
        pclsTrxEntityTotalShareIssued.gf_SetMaxlength(Me, "Trx_Entity_History", Nothing)
        pclsTrxEntityTotalShareIssued.gf_IntializeForm(Me.dgvSummary, cboEntity)
        tlbBsForm.ShowDeleteButton = False

    End Sub

    ''' <summary>
    ''' Runs the view permission check for the "EntityProfile" key once the form is on screen, and
    ''' closes the form if it is refused.
    ''' </summary>
    Private Sub Trx_Entity_TotalShareIssued_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If clsData.gf_ValidateAllowViewForm("EntityProfile", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hides the code columns in the entity lookup grid and relabels Description, leaving only
    ''' readable columns for the user.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Type"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Moves to the details tab for a new entry with the inputs unlocked and the delete button
    ''' hidden.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        tlbBsForm.ShowDeleteButton = False
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = clsData.Modified.False
        Call EnableControl()
        cboEntity.Focus()

    End Sub

    ''' <summary>
    ''' Opens the current grid row; the guard stops CurrentRow being read on an empty grid.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sEntityHistoryCode = dgvSummary.dgvData.CurrentRow.Cells(1).Value
        sFinEntityMainCode = dgvSummary.dgvData.CurrentRow.Cells(2).Value

        Double_click = 1

        ' RetrieveFormData may re-enable cboEntity through RetrieveCheckMaxEntityCode, so the
        ' disable just below must stay after this call to keep the entity fixed for a loaded
        ' record.
        Call RetrieveFormData(sEntityHistoryCode, sFinEntityMainCode)

        Me.cboEntity.Enabled = False

        tabInfomation.SelectTab("tabpDetails")
        DeleteDirty = 1
        ' Loading the controls fires DataTextChanged, which marks the form dirty, so the flag is
        ' reset here.
        mblnDirty = clsData.Modified.False
        Double_click = 0
    End Sub

    Private Sub tabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Selecting the summary tab discards the details entry and clears both keys, so a later
        ' save gets an empty history code.
        If tabInfomation.SelectedIndex = 0 Then
            Call ClearForm()
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.False
            Call EnableControl()
            cboEntity.Focus()
            sEntityHistoryCode = ""
            sFinEntityMainCode = ""
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then
            Exit Sub
        End If

        ' Runs only when the tab control has focus, that is, when the user left the details tab
        ' through a tab header.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            End If
            mblnDirty = clsData.Modified.True
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        ' Each check must pass before the next runs: rights, user confirmation, field validation
        ' in "Delete" mode, record validation, then the delete itself; a failure at any step
        ' leaves the form unchanged.
        With pclsTrxEntityTotalShareIssued
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteInfo(DeleteDirty, False) = DialogResult.Yes Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, sEntityHistoryCode, "Delete") = True Then
                        If .gf_ValidateRecord(fMdiForm.ErrorProvider, sEntityHistoryCode, True, dtpTrxDate) = True Then
                            If .gf_DeleteRecord(sEntityHistoryCode, fMdiForm.ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, Me.Name) = True Then
                                ' After a successful delete the same initialisation as Load runs
                                ' again and the summary tab is shown.
                                .gf_IntializeForm(Me.dgvSummary, cboEntity)
                                Me.tabInfomation.SelectTab("tabpSummary")
                                mblnDirty = clsData.Modified.False
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxEntityTotalShareIssued
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, sEntityHistoryCode, PrevTrxDate, PrevEntity, PrevTotalShare) = True Then
                    .gf_SaveRecord(sEntityHistoryCode, cboEntity, txtTotalShare, dtpTrxDate, Me.Name)
                    ' Cleared before Close so the form is not flagged as modified as it closes.
                    mblnDirty = clsData.Modified.False
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsTrxEntityTotalShareIssued
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, sEntityHistoryCode, PrevTrxDate, PrevEntity, PrevTotalShare) = True Then
                    .gf_SaveRecord(sEntityHistoryCode, cboEntity, txtTotalShare, dtpTrxDate, Me.Name)
                    ' Repeats the Load initialisation so the summary grid includes the saved
                    ' record, then resets the details tab and keys for a fresh entry.
                    .gf_IntializeForm(Me.dgvSummary, cboEntity)
                    Call ClearForm()
                    cboEntity.Focus()
                    sFinEntityMainCode = ""
                    DeleteDirty = 0
                    sEntityHistoryCode = ""
                    mblnDirty = clsData.Modified.False
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' Yes saves and closes through the Save and Close path; No drops the dirty flag; any other
        ' answer changes nothing.
        Dim dlgResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgResult = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = DialogResult.No Then
            mblnDirty = clsData.Modified.False
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxEntityTotalShareIssued
            ' When gf_NavigateRecord returns Yes, the current record is saved before moving, and a
            ' failed validation blocks the move; any other answer moves without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, sEntityHistoryCode, PrevTrxDate, PrevEntity, PrevTotalShare) = True Then
                        .gf_SaveRecord(sEntityHistoryCode, cboEntity, txtTotalShare, dtpTrxDate, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, cboEntity)
                        Call ClearForm()
                        cboEntity.Focus()
                        sFinEntityMainCode = ""
                        ' The grid was just re-initialised, so iCurRow now indexes the refreshed
                        ' rows.
                        Call NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxEntityTotalShareIssued
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, sEntityHistoryCode, PrevTrxDate, PrevEntity, PrevTotalShare) = True Then
                        .gf_SaveRecord(sEntityHistoryCode, cboEntity, txtTotalShare, dtpTrxDate, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, cboEntity)
                        Call ClearForm()
                        cboEntity.Focus()
                        sFinEntityMainCode = ""
                        Call NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Dim sPrevHistoryCode As String = sEntityHistoryCode
        Dim sPrevMainCode As String = sFinEntityMainCode
        Try
            ' Moves only when a row exists above; at row 0 nothing happens.
            If iCurRow > 0 Then
                sEntityHistoryCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(1).Value
                sFinEntityMainCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(2).Value
                Double_click = 1
                RetrieveFormData(sEntityHistoryCode, sFinEntityMainCode)
                Double_click = 0
                mblnDirty = clsData.Modified.False
                ' The index advances only after a successful load, so a failure leaves it on the
                ' old row.
                iCurRow = iCurRow - 1

            End If
        Catch ex As Exception
            ' On failure the keys are restored, so they still match the record last loaded.
            sEntityHistoryCode = sPrevHistoryCode
            sFinEntityMainCode = sPrevMainCode
            Double_click = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevHistoryCode As String = sEntityHistoryCode
        Dim sPrevMainCode As String = sFinEntityMainCode
        Try
            ' With 5 rows the last index is 4, so at iCurRow 4 the condition 4 < 4 fails and the
            ' press is ignored.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sEntityHistoryCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(1).Value
                sFinEntityMainCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(2).Value
                Double_click = 1
                Call RetrieveFormData(sEntityHistoryCode, sFinEntityMainCode)
                Double_click = 0
                mblnDirty = clsData.Modified.False
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sEntityHistoryCode = sPrevHistoryCode
            sFinEntityMainCode = sPrevMainCode
            Double_click = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for all three inputs: any change, including a programmatic one, marks the
    ''' form dirty and clears shown validation errors.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalShare.TextChanged, cboEntity.TextChanged, dtpTrxDate.ValueChanged
        mblnDirty = clsData.Modified.True
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Reads the "Main" record by history code, fills the controls and the Prev values from its
    ''' first row, then decides editability from the entity's latest date.
    ''' </summary>
    Private Sub RetrieveFormData(ByRef sEntityHistoryCode As String, ByVal sFinEntityMainCode As String)
        Dim dRow As DataRow
        Dim ds As DataSet
        Dim DT As Date

        With pclsTrxEntityTotalShareIssued
            ds = .gf_RetrieveRecord(sEntityHistoryCode, "Main")

            If ds.Tables(0).Rows.Count > 0 Then
                dRow = ds.Tables(0).Rows(0)
                With dRow
                    cboEntity.Text = cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                    PrevEntity = clsExtended.IsDBStrNull(.Item("Fin_Entity_Main_Code"))
                    txtTotalShare.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("TotalShareIssued")), True)
                    PrevTotalShare = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("TotalShareIssued")), True)
                    dtpTrxDate.Text = clsExtended.IsDBStrNull(.Item("TrxDate"))
                    PrevTrxDate = clsExtended.IsDBStrNull(.Item("TrxDate"))

                    ' DT feeds the latest-record check below; if no row came back it keeps the
                    ' Date default, which is compared instead.
                    DT = clsExtended.IsDBStrNull(CDate(.Item("TrxDate")))

                End With
            End If
            Call RetrieveCheckMaxEntityCode(sFinEntityMainCode, DT)
        End With
    End Sub

    Private Sub DisableControl()
        cboEntity.Enabled = False
        dtpTrxDate.Enabled = False
        txtTotalShare.Enabled = False
    End Sub

    Private Sub EnableControl()

        cboEntity.Enabled = True
        dtpTrxDate.Enabled = True
        txtTotalShare.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets the inputs to a blank entry: no entity, a total of 0 and today's date, with the Prev
    ''' date and entity matching those values.
    ''' </summary>
    Private Sub ClearForm()
        Double_click = 1
        cboEntity.Text = ""
        Double_click = 0
        txtTotalShare.Text = 0
        dtpTrxDate.Value = Today
        PrevTrxDate = Today
        PrevEntity = 0.0

    End Sub

    ''' <summary>
    ''' Compares the record's date with the one returned by gf_CheckMaxEntityCode for the entity; on
    ''' a match, the record is the latest one, so delete is shown and inputs unlocked, otherwise
    ''' both are locked.
    ''' </summary>
    Private Sub RetrieveCheckMaxEntityCode(ByVal sFinEntityMainCode As String, ByRef DT As Date)
        Dim ds As DataSet

        ds = pclsTrxEntityTotalShareIssued.gf_CheckMaxEntityCode(sFinEntityMainCode)

        ' When no row is returned neither branch runs, and the delete button and control states
        ' stay as they were.
        If ds.Tables(0).Rows.Count > 0 Then
            ' Both sides are formatted as short dates, so records that differ only in time of day
            ' still count as the same date.
            If FormatDateTime(ds.Tables(0).Rows(0).Item("TrxDate"), DateFormat.ShortDate) = FormatDateTime(DT, DateFormat.ShortDate) Then
                tlbBsForm.ShowDeleteButton = True
                Call EnableControl()
            Else
                tlbBsForm.ShowDeleteButton = False
                Call DisableControl()
            End If
        End If
    End Sub
End Class
