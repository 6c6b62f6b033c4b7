' Maintains segment transaction descriptions: a summary grid lists the records and a details tab
' edits one record's code, description, header and account type. The business object
' pclsMAdditionalSegmentDescription does the loading, validation, saving and deleting. The form
' only tracks state: the key of the loaded record (empty means new), the grid row it came from, a
' dirty flag, and a delete flag. Save, delete and navigation all run the same chain of security
' check, validation and save or delete. Only when that succeeds is the grid reloaded, the form
' cleared and the state reset.
Imports FMergeBusiness
Public Class M_AdditionalSegmentDescription
    ''' <summary>
    ''' Business object behind every load, validate, save and delete call on this form.
    ''' </summary>
    Private pclsMAdditionalSegmentDescription As New clsMAdditionalSegmentDescription
    ''' <summary>
    ''' Set to Yes by any edit. Cleared after each load, save or discard so that close, navigation
    ''' and tab-leave only prompt when the user changed something.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Private mdiMain instance; this form uses only its ErrorProvider, and it is disposed together
    ''' with the form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' 1 while a record retrieved from the grid is shown, 0 for a new or cleared form; passed to
    ''' gf_DeleteInfo when Delete is pressed.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the Close button is handled, so that tabpDetails_Leave skips its own
    ''' save prompt during that time.
    ''' </summary>
    Private ClickTime As Integer
    ''' <summary>
    ''' Grid row of the record shown in details, the starting point for Up/Down navigation.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Key of the record in the details tab. RetrieveFormData, save and delete all read it, and an
    ''' empty value is what the save call receives for a new record.
    ''' </summary>
    Private sFinSegmentInfoTranDescCode As String

    Private Sub M_AdditionalSegmentDescription_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_AdditionalSegmentDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This table name is passed to gf_SetMaxlength along with the form.
        Dim strTableName As String = "M_SegmentInfo_TranDesc"
        pclsMAdditionalSegmentDescription.gf_SetMaxlength(Me, strTableName)
        pclsMAdditionalSegmentDescription.gf_IntializeForm(dgvSummary, cboHeader, cboTypeOfAccount)
        mblnDirty = False
    End Sub

#Region "shown"
    Private Sub M_AdditionalSegmentDescription_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        ' Permission is checked for the "SegmentSetup" area and the user's group; without it the
        ' form closes again right after being shown.
        If clsData.gf_ValidateAllowViewForm("SegmentSetup", clsData.UserGroupId) = False Then
            Me.Close()
        End If
    End Sub
#End Region

    Private Sub cboHeader_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboHeader.DataCompleteBinding
        ' Hides the internal key column of the header lookup, leaving the readable header code to
        ' pick from.
        With cboHeader.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SegmentInfoHeaderCode").Visible = False
            .Columns("HeaderCode").HeaderText = "Header Code"
            .Columns("HeaderCode").Width = 135
        End With
    End Sub

    Private Sub cboTypeOfAccount_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTypeOfAccount.DataCompleteBinding
        With cboTypeOfAccount.frmLookUpDGV.dgvLookUp
            .Columns("Fin_AccountTypeCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("AccountTypeCode").HeaderText = "Accounts Type Code"
            .Columns("AccountTypeCode").Width = 135
        End With
    End Sub

    ''' <summary>
    ''' Starts a new record: the empty key and DeleteDirty of 0 mark the details as unsaved.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinSegmentInfoTranDescCode = ""
        DeleteDirty = 0
        pclsMAdditionalSegmentDescription.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        mblnDirty = False
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        ' Remembered so Up/Down can step to the neighbouring grid rows from here.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        ' The first grid cell holds the record key used for retrieval.
        sFinSegmentInfoTranDescCode = CStr(dgvSummary.dgvData.CurrentRow.Cells(0).Value)
        If RetrieveFormData(sFinSegmentInfoTranDescCode) Then
            tabInfomation.SelectTab("tabpDetails")
            txtCode.Focus()
            DeleteDirty = 1
            ' Filling the controls raises DataTextChanged, so the dirty flag is reset only after
            ' loading.
            mblnDirty = False
        Else
            DeleteDirty = 0
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMAdditionalSegmentDescription
            If .gf_ValidateUserSecurities Then
                If clsData.gf_DeleteInfo(DeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    ' Order matters: security, user confirmation, then validation, and only then
                    ' the actual delete.
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, cboHeader, cboTypeOfAccount, "Delete", sFinSegmentInfoTranDescCode) Then
                        If .gf_DeleteRecord(sFinSegmentInfoTranDescCode, Me.Name) Then
                            ' After a delete, the grid is reloaded and the form is reset to an
                            ' empty new record on the summary tab.
                            .gf_IntializeForm(dgvSummary, cboHeader, cboTypeOfAccount)
                            .gf_ClearForm(Me)
                            sFinSegmentInfoTranDescCode = ""
                            DeleteDirty = 0
                            mblnDirty = False
                            tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMAdditionalSegmentDescription
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, cboHeader, cboTypeOfAccount, "Save", sFinSegmentInfoTranDescCode) Then
                    If .gf_SaveRecord(sFinSegmentInfoTranDescCode, txtCode, txtDescription, cboHeader, cboTypeOfAccount, Me.Name) Then
                        mblnDirty = False
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMAdditionalSegmentDescription
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, cboHeader, cboTypeOfAccount, "Save", sFinSegmentInfoTranDescCode) Then
                    ' On success the grid is refreshed and the form is cleared for the next entry,
                    ' while focus stays on the details tab.
                    If .gf_SaveRecord(sFinSegmentInfoTranDescCode, txtCode, txtDescription, cboHeader, cboTypeOfAccount, Me.Name) Then
                        .gf_IntializeForm(dgvSummary, cboHeader, cboTypeOfAccount)
                        .gf_ClearForm(Me)
                        mblnDirty = False
                        sFinSegmentInfoTranDescCode = ""
                        DeleteDirty = 0
                        txtCode.Focus()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1

        ' Yes saves and closes through the Save & Close path; No discards the edits by clearing
        ' the flag. Any other answer changes nothing.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = False
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMAdditionalSegmentDescription
            ' Yes means save first, and navigation only happens once the save succeeds; any other
            ' answer moves on at once and drops the unsaved edits.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, cboHeader, cboTypeOfAccount, "Save", sFinSegmentInfoTranDescCode) Then
                        If .gf_SaveRecord(sFinSegmentInfoTranDescCode, txtCode, txtDescription, cboHeader, cboTypeOfAccount, Me.Name) Then
                            ' The grid is reloaded before NavigateDown, so the next row is read
                            ' from the refreshed data using the old iCurRow.
                            .gf_IntializeForm(dgvSummary, cboHeader, cboTypeOfAccount)
                            .gf_ClearForm(Me)
                            sFinSegmentInfoTranDescCode = ""
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMAdditionalSegmentDescription
            ' Same save-then-move rule as the Down button, only stepping back one row.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, cboHeader, cboTypeOfAccount, "Save", sFinSegmentInfoTranDescCode) Then
                        If .gf_SaveRecord(sFinSegmentInfoTranDescCode, txtCode, txtDescription, cboHeader, cboTypeOfAccount, Me.Name) Then
                            .gf_IntializeForm(dgvSummary, cboHeader, cboTypeOfAccount)
                            .gf_ClearForm(Me)
                            sFinSegmentInfoTranDescCode = ""
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        ' Kept so a failed move restores the key of the record still shown.
        Dim sPrevCode As String = sFinSegmentInfoTranDescCode
        Try
            ' At row 0 there is nothing above, so nothing happens.
            If iCurRow > 0 Then
                sFinSegmentInfoTranDescCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value)
                RetrieveFormData(sFinSegmentInfoTranDescCode)
                mblnDirty = False
                ' Any exception is reported, so iCurRow keeps its old value if reading the row or
                ' loading it fails.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinSegmentInfoTranDescCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinSegmentInfoTranDescCode
        Try
            ' The last row cannot move down: with 5 rows and iCurRow 4, 4 < 4 is false, so nothing
            ' happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinSegmentInfoTranDescCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value)
                RetrieveFormData(sFinSegmentInfoTranDescCode)
                mblnDirty = False
                ' Moved only after the load succeeded, as in NavigateUp.
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinSegmentInfoTranDescCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all four editable controls. Any change, including one made by code while loading a
    ''' record, marks the form dirty and clears shown validation errors.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtCode.TextChanged, cboHeader.TextChanged, cboTypeOfAccount.TextChanged
        mblnDirty = clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close button is handled, so the user is not asked twice.
        If ClickTime = 1 Then
            Exit Sub
        End If

        If tabInfomation.Focused Then
            ' Leaving the details tab by a tab click offers to save through Save & New; any other
            ' answer clears the form and drops the changes.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsMAdditionalSegmentDescription.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' The first tab resets the form to a blank state with no deletable record; any other tab
        ' focuses the code box and clears the dirty flag.
        If tabInfomation.SelectedIndex = 0 Then
            pclsMAdditionalSegmentDescription.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            DeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = False
        End If
    End Sub


    ''' <summary>
    ''' Fills the details controls from the record whose key is in sFinSegmentInfoTranDescCode, so
    ''' callers set that field first. Returns True only when the first returned table has at least
    ''' one row, and only its first row is used. False leaves the controls as they were.
    ''' </summary>
    Private Function RetrieveFormData(ByVal sFinMainCategoryCode As String) As Boolean


        Dim oDs As Data.DataSet
        Dim oDt As Data.DataTable
        Dim oDr As Data.DataRow

        oDs = pclsMAdditionalSegmentDescription.gf_RetrieveRecord(sFinSegmentInfoTranDescCode)

        With oDs
            If .Tables.Count > 0 Then
                oDt = .Tables(0)

                If oDt.Rows.Count > 0 Then
                    oDr = oDt.Rows(0)

                    txtCode.Text = CStr(oDr("TranDescCode"))
                    txtDescription.Text = CStr(oDr("Description"))
                    ' The stored header key is turned into the matching display value of the
                    ' lookup combo via ReturnID.
                    cboHeader.Text = cboHeader.ReturnID(CStr(oDr("Fin_SegmentInfoHeaderCode")), "Fin_SegmentInfoHeaderCode")
                    ' Only the account type passes through IsDBStrNull before the lookup.
                    cboTypeOfAccount.Text = cboTypeOfAccount.ReturnID(clsExtended.IsDBStrNull(oDr("Fin_AccountTypeCode")), "Fin_AccountTypeCode")
                    oDr = Nothing
                    RetrieveFormData = True
                Else
                    RetrieveFormData = False
                End If
                oDt = Nothing
            Else
                RetrieveFormData = False
            End If
        End With
        oDs = Nothing
    End Function

End Class
