Imports FMergeBusiness
Imports DrateTix
Imports System.ComponentModel
''' <summary>
''' Detail screen for other category records: the summary grid lists them, the details tab edits
''' one, and the toolbar saves, deletes, closes or steps to the next or previous grid row.
''' </summary>
Public Class Trx_OtherCategory

    Private pclsOtherCategory As clsOtherCategory = New clsOtherCategory
    Private sOtherCategoryCode As String        ' Declare the variable that will be used to store the category code
    ''' <summary>
    ''' Holds the code of the loaded record and is blank after add, delete or save-and-new.
    ''' Validate, save and delete all receive it, and RetrieveFormData reads it directly, so it is
    ''' always set before that call.
    ''' </summary>
    Private sFinOtherCategoryCode As String     'Declare the variable that will be used to store the category code for database use
    Private mblnDirty As clsData.Modified       'Declare the variable that used to check changes
    ''' <summary>
    ''' Set to 1 once an existing record is opened from the grid and back to 0 when the summary tab
    ''' is clicked; adding a new record leaves it unchanged. It is passed to gf_DeleteInfo.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Grid row index of the record on the details tab; NavigateUp and NavigateDown step from it.
    ''' </summary>
    Private iCurRow As Integer
    Private fMdiForm As New Form
    ''' <summary>
    ''' Set to 1 only while the Close button is handled, so tabpDetails_Leave does not ask a second
    ''' time about unsaved changes.
    ''' </summary>
    Private ClickTime As Integer
    Private ErrorProvider As New ErrorProvider

    Private Sub Trx_OtherCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim blnAllowView As Boolean
        '---------------------------------
        ' Purpose:  Ensure only main category details can be inputted
        '---------------------------------
        'Initialize Form Level Variables

        With pclsOtherCategory
            .gf_SetMaxlength(Me, "Trx_OtherCategory")
            .gf_IntializeForm(Me.dgvSummary, Me.cboType)
        End With
        mblnDirty = clsData.Modified.No

        ' The grid is already filled by this point; without view rights the form closes while
        ' still loading.
        blnAllowView = clsData.gf_ValidateAllowViewForm("OCISetup", clsData.UserGroupId)
        If blnAllowView = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        'Call when new record is selected
        'Initialized Variables
        sFinOtherCategoryCode = ""
        DeleteDirty = 0
        pclsOtherCategory.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' Clearing the controls raises TextChanged, which marks the form dirty, so the flag is
        ' reset after the clear.
        mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        'Call when double clicked on existing record        
        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinOtherCategoryCode = Me.dgvSummary.dgvData.CurrentRow.Cells(0).Value     'Get the selected category code

        RetrieveFormData(sFinOtherCategoryCode)     'Call Function that retrieve information
        'Pass value to local variables
        tabInfomation.SelectTab("tabpDetails") 'Display to DetailTabPage
        txtCode.Focus()                       'Set focus to First control on entry form
        DeleteDirty = 1
        ' Filling the controls in RetrieveFormData raises TextChanged, so the flag is reset after
        ' the fill.
        mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag

    End Sub


    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'Call when Tool Bar Delete button is clicked
        'Validate that the record is not been used by some other datasource record in the database.
        With pclsOtherCategory
            If .gf_ValidateUserSecurities(False) = True Then
                If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, "Delete", Me.cboType, sFinOtherCategoryCode) = True Then


                    ' Runs only after the security and "Delete" validation checks pass; after
                    ' deleting, the grid is reloaded and the summary tab is shown.
                    If clsData.gf_DeleteInfo(DeleteDirty) = Windows.Forms.DialogResult.Yes Then
                        'Call gf_DeleteRecord to Delete the record
                        .gf_DeleteRecord(sFinOtherCategoryCode, Me.Name)
                        'Return All values in control to empty

                        'Retrieve Record into Grid and set focus on Grid
                        .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                        .gf_ClearForm(Me)
                        sFinOtherCategoryCode = ""
                        DeleteDirty = 0
                        mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag after deletion
                        tabInfomation.SelectTab("tabpSummary")

                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'Call when Tool Bar SaveNClose button is clicked
        'Validate whether textboxes and combo are empty
        With pclsOtherCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, "save", Me.cboType, sFinOtherCategoryCode) = True Then
                    If .gf_SaveRecord(sFinOtherCategoryCode, Me.txtCode, Me.txtDescription, Me.cboType, Me.Name) Then
                        mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag after saving record
                        'Save Record
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        'Call when Tool Bar SaveNNew button is clicked
        'Validate whether textboxes and combo are empty
        With pclsOtherCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, "save", Me.cboType, sFinOtherCategoryCode) = True Then
                    .gf_SaveRecord(sFinOtherCategoryCode, Me.txtCode, Me.txtDescription, Me.cboType, Me.Name)
                    'Save Record
                    'Intialize form variables
                    .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                    .gf_ClearForm(Me)
                    sFinOtherCategoryCode = ""
                    DeleteDirty = 0
                    txtCode.Focus()
                    mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag after saving record
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'Check if form is dirty before shutting the form
        'Set ClickTime to the value 1, meant the Close bottom has been click, tabpDetails_Leave will not check if the form is closed
        ClickTime = 1

        ' On Yes the record is saved through SaveNClose, which closes only if validation passes.
        ' On any other answer the form is left to gf_CloseForm; only No clears the flag.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            ' Reset only when the user chose not to save.
            mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag
        End If
        'After handle is finished, set the value back to 0
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        'Check if form is dirty before going to next record
        Dim ansMsgBox As MsgBoxResult
        With pclsOtherCategory
            ansMsgBox = clsData.gf_NavigateRecord(mblnDirty)

            ' Yes saves before moving, and a failed security or validation check cancels the move.
            ' Any other answer moves without saving and drops the edits.
            If ansMsgBox = MsgBoxResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, "Save", Me.cboType, sFinOtherCategoryCode) = True Then
                        .gf_SaveRecord(sFinOtherCategoryCode, Me.txtCode, Me.txtDescription, Me.cboType, Me.Name)
                        'Save Record
                        .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                        .gf_ClearForm(Me)
                        sFinOtherCategoryCode = ""
                        ' The grid was just reloaded while iCurRow was kept, so the next row is
                        ' taken by position in the refreshed grid.
                        Call NavigateDown()
                    End If
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub


    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'Check if form is dirty before going to next record
        Dim ansMsgBox As MsgBoxResult
        With pclsOtherCategory
            ansMsgBox = clsData.gf_NavigateRecord(mblnDirty)

            If ansMsgBox = MsgBoxResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, "Save", Me.cboType, sFinOtherCategoryCode) = True Then
                        'Save Record
                        .gf_SaveRecord(sFinOtherCategoryCode, Me.txtCode, Me.txtDescription, Me.cboType, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                        .gf_ClearForm(Me)
                        sFinOtherCategoryCode = ""

                        Call NavigateUp()
                    End If
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        '---------------------------
        'Purpose: Allow User to navigate UP in Form but within the filter view
        '---------------------------
        Dim sPrevCode As String = sFinOtherCategoryCode
        Try
            ' Does nothing on the first row. iCurRow changes only after RetrieveFormData returns,
            ' so an exception leaves it on the old row, and the code field is put back.
            If iCurRow > 0 Then

                sFinOtherCategoryCode = Me.dgvSummary.dgvData.Rows.Item(iCurRow - 1).Cells(0).Value   'Read the new category code from the record
                RetrieveFormData(sFinOtherCategoryCode)                   'Call Function that would update whole form
                mblnDirty = clsData.Modified.No              'Reset Form Dirty Flag
                iCurRow -= 1
            End If

        Catch ex As Exception
            sFinOtherCategoryCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        '---------------------------
        'Purpose: Allow User to navigate DOWN in Form but within the filter view
        '---------------------------
        Dim sPrevCode As String = sFinOtherCategoryCode
        Try
            ' Does nothing on the last row; a failed load is reported and iCurRow and the code
            ' stay put, as in NavigateUp.
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                sFinOtherCategoryCode = Me.dgvSummary.dgvData.Rows.Item(iCurRow + 1).Cells(0).Value   'Read the new category code from the record
                RetrieveFormData(sFinOtherCategoryCode)                   'Call Function that would update whole form
                mblnDirty = clsData.Modified.No              'Reset Form Dirty Flag
                iCurRow += 1
            End If

        Catch ex As Exception
            sFinOtherCategoryCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, cboType.TextChanged
        'When any text value in the textbox is changed, the dirty flag will be set to yes
        mblnDirty = clsData.Modified.Yes
        ' Any edit removes the error markers left by the last validation.
        ErrorProvider.Clear()
    End Sub


    Private Sub RetrieveFormData(ByVal sFinMainCategoryCode As String)
        '--------------------------------------
        'Purpose:       Retrieve values from database for category Details form
        '--------------------------------------

        Dim dsOtherCategoryData As DataSet
        Dim dtOtherCategory As DataTable
        Dim rowOtherCategory As DataRow

        dsOtherCategoryData = pclsOtherCategory.gf_RetrieveRecord(sFinOtherCategoryCode)

        With dsOtherCategoryData
            If .Tables.Count > 0 Then
                dtOtherCategory = .Tables(0)
                If dtOtherCategory.Rows.Count > 0 Then
                    rowOtherCategory = dtOtherCategory.Rows(0)
                    With Me
                        .txtCode.Text = rowOtherCategory("OtherCategoryCode")
                        .txtDescription.Text = rowOtherCategory("Description")
                        ' The type lookup is matched on ParameterID; TransType goes through
                        ' clsExtended.IsDBStrNull, while Code and Description are assigned
                        ' unchecked.
                        .cboType.ReturnID(clsExtended.IsDBStrNull(rowOtherCategory("TransType")), "ParameterID")
                    End With
                    rowOtherCategory = Nothing
                End If
                dtOtherCategory = Nothing
            End If
        End With

        dsOtherCategoryData = Nothing
    End Sub


    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Returning there reloads the grid and discards the form
        ' contents, errors, dirty flag and DeleteDirty.
        If Me.tabInfomation.SelectedIndex = 0 Then
            Me.pclsOtherCategory.gf_ClearForm(Me)
            Me.pclsOtherCategory.gf_IntializeForm(Me.dgvSummary, Me.cboType)
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            DeleteDirty = 0
        Else
            Me.txtCode.Focus()
            Me.mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag
        End If

    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        'When the tab page is leaving, the form will check if there is any changes that needs to be saved
        If ClickTime = 1 Then           'Close button is clicked

        Else
            ' Yes saves through SaveNNew, which reloads the grid and clears the form only if
            ' validation passes. Any other answer clears the form without saving.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'when yes, data is inputted
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                'When No, data is not saved, therefore all the datas inside will be clear
                pclsOtherCategory.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No 'Reset Form Dirty Flag
            End If
        End If

    End Sub
End Class
