' Drives a maintenance form for aggregate code records: a summary grid lists them, and a details
' tab edits the description of one record. Selecting a row stores its Fin_AggregateCode key in
' sFinCode and its index in iCurRow. Those two values drive retrieve, save, delete and up/down
' navigation. Every save runs the security check, then validation, then the save itself.
' mblnDirty, iDeleteDirty and iClickTime are shared flags that record unsaved edits, whether a
' loaded record exists, and whether a close is in progress.
Imports DrateTix
Imports FMergeBusiness.clsData
Public Class M_InvTran_AgrCode_Setup

#Region " Defines "

    Private pclsInvTranAgrCodeSetup As New clsInvTranAgrCodeSetup
    Private sFinCode As String = ""
    ''' <summary>
    ''' Set to Yes by any description edit and reset to No after each load, save, discard or
    ''' navigation.
    ''' </summary>
    Private mblnDirty As Modified
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Grid row index of the record shown in the details tab, used as the base for up/down
    ''' navigation.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Holds 1 only while the Close handler runs, so the details-tab Leave handler skips its own
    ''' save prompt.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' 1 when a record has been loaded and 0 after any clear; passed to gf_DeleteInfo when asking
    ''' to confirm a delete.
    ''' </summary>
    Private iDeleteDirty As Integer

#End Region

#Region "Form Events"
    Private Sub M_InvTran_AgrCode_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsInvTranAgrCodeSetup.gf_IntializeForm(Me.dgvSummary)
        ' Filling the grid can happen before the user edits anything, so the form starts clean;
        ' users without view rights for this form are then closed out.
        mblnDirty = Modified.No

        If Not gf_ValidateAllowViewForm("AdvInterCoSetup", UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' ClearForm empties sFinCode, so no existing record is loaded when the user starts typing
        ' a new one.
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = Modified.No
        txtDescription.Focus()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Return
        End If
        tabInfomation.SelectTab("tabpDetails")
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        ' The key and row index are both kept, so later saves and Up/Down moves work from this
        ' row.
        sFinCode = CStr(Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_AggregateCode").Value)
        Call RetrieveFormData()
        Me.txtDescription.Focus()
        mblnDirty = Modified.No
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsInvTranAgrCodeSetup
            If Not .gf_ValidateUserSecurities(True) Then
                'nothing to do
            Else
                If .gf_Validate(objError, Me.txtDescription, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, Me.txtDescription.Text, False, Me.Name) Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsInvTranAgrCodeSetup
            If Not .gf_ValidateUserSecurities(True) Then
                'nothing to do
            Else
                If .gf_Validate(objError, Me.txtDescription, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, Me.txtDescription.Text, False, Me.Name) Then
                        ClearForm()
                        .gf_IntializeForm(Me.dgvSummary)
                        mblnDirty = Modified.No
                        Me.txtDescription.Focus()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsInvTranAgrCodeSetup
            If Not .gf_ValidateUserSecurities(False) Then
                Exit Sub
            End If
            ' Only an explicit Yes continues; any other answer leaves the record and the form
            ' untouched.
            If gf_DeleteInfo(iDeleteDirty, False) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
            If .gf_DeleteRecord(sFinCode, Me.Name) Then
                ClearForm()
                .gf_IntializeForm(Me.dgvSummary)
                iDeleteDirty = 0
                mblnDirty = Modified.No
                tabInfomation.SelectTab("tabpSummary")
                txtDescription.Focus()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' Yes saves before closing, No discards the dirty state, and any other answer leaves the
        ' flags as they were.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsInvTranAgrCodeSetup
            ' Any answer other than Yes moves without saving; NavigateDown then clears the dirty
            ' flag.
            If Not gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then 'Save before navigate 
                NavigateDown()
                Me.txtDescription.Focus()
            Else
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, Me.txtDescription, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, Me.txtDescription.Text, False, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary)
                            ' Example with 5 rows and iCurRow 4: iCurRow becomes 3, and
                            ' NavigateDown then loads row 4 again and sets iCurRow back to 4.
                            If iCurRow >= Me.dgvSummary.dgvData.Rows.Count - 1 Then
                                ' On the last row, step back one so the saved row itself is reloaded.
                                iCurRow = Me.dgvSummary.dgvData.Rows.Count - 2
                            End If
                            NavigateDown()
                            Me.txtDescription.Focus()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsInvTranAgrCodeSetup
            If Not gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then 'Save before navigate 
                NavigateUp()
                Me.txtDescription.Focus()
            Else
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, Me.txtDescription, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, Me.txtDescription.Text, False, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary)
                            ' The grid is reloaded before moving; when iCurRow is 0, NavigateUp
                            ' loads nothing and the details stay cleared.
                            NavigateUp()
                            Me.txtDescription.Focus()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Prevents a second prompt while the Close button handler is already asking about unsaved
        ' changes.
        If iClickTime = 1 Then Return
        ' Reacts only when the tab control itself has focus, that is, when the user switches tabs.
        If tabInfomation.Focused Then
            With pclsInvTranAgrCodeSetup
                If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)
                    ClearForm()
                    .gf_IntializeForm(Me.dgvSummary)
                    mblnDirty = Modified.No
                    iDeleteDirty = 0
                End If
            End With
        End If
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: everything, including the current key, is reset and the grid
        ' is reloaded.
        If Me.tabInfomation.SelectedIndex = 0 Then
            With pclsInvTranAgrCodeSetup
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeForm(Me.dgvSummary)
            End With
            objError.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0
            sFinCode = ""
        Else
            Me.txtDescription.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

#End Region

#Region "Form Subroutines"
    Private Sub NavigateUp()
        Try
            ' The first row has nothing above it, so the call does nothing there.
            If iCurRow > 0 Then                         'Not First navigate Up Record
                sFinCode = CStr(Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_AggregateCode").Value)
                Call RetrieveFormData()
                mblnDirty = Modified.No
                ' The index changes only after the retrieve succeeds; if the retrieve throws,
                ' iCurRow keeps its old value.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' With 3 rows and iCurRow 2, the test 2 < 2 fails, so the last row stays loaded.
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then  'Not Last navigate Down Record
                sFinCode = CStr(Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_AggregateCode").Value)
                Call RetrieveFormData()
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub RetrieveFormData()
        pclsInvTranAgrCodeSetup.gf_RetrieveRecord(sFinCode, Me.txtDescription)
        ' Marks that a stored record is loaded, which changes the delete confirmation through
        ' iDeleteDirty.
        iDeleteDirty = 1
    End Sub

    Private Sub ClearForm()
        sFinCode = ""
        iDeleteDirty = 0
        ' Setting Text raises DataTextChanged, which marks the form dirty; this is why callers
        ' reset mblnDirty afterwards.
        Me.txtDescription.Text = ""
        objError.Clear()
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        ' Every text change counts as an edit, including changes the code makes itself, and each
        ' change also removes any validation error markers.
        mblnDirty = Modified.Yes
        objError.Clear()
    End Sub

#End Region

End Class
